Partial Public Class FrmSalesAssistant
    Inherits AdvantageControls.FrmAdvantageBaseForm

#Region " Windows Form Designer generated code "

    Friend WithEvents TextColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn52 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn62 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetButton7 As System.Windows.Forms.Button
    Friend WithEvents GetButton8 As System.Windows.Forms.Button
    Friend WithEvents GetContextMenu9 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents GetContextMenu10 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents GetButton11 As System.Windows.Forms.Button
    Friend WithEvents GetLabel12 As System.Windows.Forms.Label
    Friend WithEvents GetLinkLabel13 As System.Windows.Forms.LinkLabel
    Friend WithEvents GetPanel14 As System.Windows.Forms.Panel
    Friend WithEvents GetLabel15 As System.Windows.Forms.Label
    Friend WithEvents SetLabel16 As System.Windows.Forms.Label
    Friend WithEvents GetLabel17 As System.Windows.Forms.Label
    Friend WithEvents GetLabel18 As System.Windows.Forms.Label
    Friend WithEvents GetTextColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetButton21 As System.Windows.Forms.Button
    Friend WithEvents SetToolTip22 As System.Windows.Forms.ToolTip
    Friend WithEvents GetButton23 As System.Windows.Forms.Button
    Friend WithEvents GetButton24 As System.Windows.Forms.Button
    Friend WithEvents GetButton25 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents GetButton27 As System.Windows.Forms.Button
    Friend WithEvents GetTextColumn28 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn29 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SetTextColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn34 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTabPage35 As System.Windows.Forms.TabPage
    Friend WithEvents GetPanel36 As System.Windows.Forms.Panel
    Friend WithEvents GetButton37 As System.Windows.Forms.Button
    Friend WithEvents GetButton38 As System.Windows.Forms.Button
    Friend WithEvents GetTableLayout39 As AdvantageControls.AdvantageTableLayoutPanel
    Friend WithEvents SetGrid40 As System.Windows.Forms.DataGridView
    Friend WithEvents SetLabel41 As System.Windows.Forms.Label
    Friend WithEvents GetButton42 As System.Windows.Forms.Button
    Friend WithEvents GetButton43 As System.Windows.Forms.Button
    Friend WithEvents GetButton44 As System.Windows.Forms.Button
    Friend WithEvents GetButton45 As System.Windows.Forms.Button
    Friend WithEvents GetContextMenu46 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu47 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents GetContextMenu48 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents GetContextMenu49 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents GetPanel50 As System.Windows.Forms.Panel
    Friend WithEvents GetLabel51 As System.Windows.Forms.Label
    Friend WithEvents GetComboBox52 As System.Windows.Forms.ComboBox
    Friend WithEvents GetCalendar53 As System.Windows.Forms.MonthCalendar
    Friend WithEvents GetTableLayout54 As AdvantageControls.AdvantageTableLayoutPanel
    Friend WithEvents GetPanel55 As System.Windows.Forms.Panel
    Friend WithEvents SetGrid56 As System.Windows.Forms.DataGridView
    Friend WithEvents GetLabel57 As System.Windows.Forms.Label
    Friend WithEvents GetPanel58 As System.Windows.Forms.Panel
    Friend WithEvents Panel59 As System.Windows.Forms.Panel
    Friend WithEvents GetButton60 As System.Windows.Forms.Button
    Friend WithEvents GetPanel61 As System.Windows.Forms.Panel
    Friend WithEvents GetLabel62 As System.Windows.Forms.Label
    Friend WithEvents GetComboBox63 As System.Windows.Forms.ComboBox
    Friend WithEvents GetTextColumn64 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn65 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GetTextColumn66 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn

#End Region

End Class
