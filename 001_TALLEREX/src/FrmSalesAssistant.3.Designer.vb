Partial Public Class FrmSalesAssistant
    Inherits AdvantageControls.FrmAdvantageBaseForm

#Region " Windows Form Designer generated code "

    Friend WithEvents TextColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn52 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn62 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents ContextMenu9 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu10 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel13 As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents ToolTip22 As System.Windows.Forms.ToolTip
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents TextColumn28 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn29 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn34 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage35 As System.Windows.Forms.TabPage
    Friend WithEvents Panel36 As System.Windows.Forms.Panel
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents TableLayout39 As AdvantageControls.AdvantageTableLayoutPanel
    Friend WithEvents Grid40 As System.Windows.Forms.DataGridView
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Button42 As System.Windows.Forms.Button
    Friend WithEvents Button43 As System.Windows.Forms.Button
    Friend WithEvents Button44 As System.Windows.Forms.Button
    Friend WithEvents Button45 As System.Windows.Forms.Button
    Friend WithEvents ContextMenu46 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu47 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu48 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu49 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Panel50 As System.Windows.Forms.Panel
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents ComboBox52 As System.Windows.Forms.ComboBox
    Friend WithEvents Calendar53 As System.Windows.Forms.MonthCalendar
    Friend WithEvents TableLayout54 As AdvantageControls.AdvantageTableLayoutPanel
    Friend WithEvents Panel55 As System.Windows.Forms.Panel
    Friend WithEvents Grid56 As System.Windows.Forms.DataGridView
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Panel58 As System.Windows.Forms.Panel
    Friend WithEvents Panel59 As System.Windows.Forms.Panel
    Friend WithEvents Button60 As System.Windows.Forms.Button
    Friend WithEvents Panel61 As System.Windows.Forms.Panel
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents ComboBox63 As System.Windows.Forms.ComboBox
    Friend WithEvents TextColumn64 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn65 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn66 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn

#End Region

End Class
