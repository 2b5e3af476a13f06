Partial Class BomExplorerForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Friend WithEvents MainTabControl As TabControl
    Friend WithEvents OverviewTab As TabPage
    Friend WithEvents DetailsTab As TabPage
    Friend WithEvents HeaderPanel As Panel
    Friend WithEvents EmptyLabel As Label
    Friend WithEvents EmptyCaption As Label
    Friend WithEvents CreatedLabel As Label
    Friend WithEvents TypeValueLabel As Label
    Friend WithEvents VersionLabel As Label
    Friend WithEvents LocationLabel As Label
    Friend WithEvents CommentLabel As Label
    Friend WithEvents TitleLabel As Label
    Friend WithEvents SubtitleLabel As Label
    Friend WithEvents PathLabel As Label
    Friend WithEvents StockCaption As Label
    Friend WithEvents TotalLabel As Label
    Friend WithEvents SizeLabel As Label
    Friend WithEvents DateLabel As Label
    Friend WithEvents StatusLabel As Label
    Friend WithEvents LocationCaption As Label
    Friend WithEvents CheckButton As Button
    Friend WithEvents CancelButton As Button
    Friend WithEvents BrowseButton As Button
    Friend WithEvents SearchBox As AdvantageControls.WaterMarkTextBox
    Friend WithEvents FilterBox As AdvantageControls.WaterMarkTextBox
    Friend WithEvents TypeLabel As Label
    Friend WithEvents NameLabel As Label
    Friend WithEvents LogoPicture As PictureBox
    Friend WithEvents FooterPanel As Panel
    Friend WithEvents FooterLabel As Label
    Friend WithEvents HelpTips As ToolTip
    Friend WithEvents HintLabel As Label
    Friend WithEvents ModifiedLabel As Label
    Friend WithEvents RefreshButton As Button
    Friend WithEvents TitleBar As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents ItemsGrid As DataGridView
    Friend WithEvents RowsGrid As DataGridView
    Friend WithEvents StatusBar As StatusStrip
    Friend WithEvents ProgressBar As ToolStripProgressBar
    Friend WithEvents StatusText As ToolStripStatusLabel
    Friend WithEvents ToolStripHost As ToolStripContainer
    Friend WithEvents LogTab As TabPage
    Friend WithEvents WarningLabel As Label
    Friend WithEvents SaveButton As Button
    Friend WithEvents DetailsGroup As GroupBox
    Friend WithEvents NameBox As TextBox
    Friend WithEvents PathBox As TextBox
    Friend WithEvents CountCaption As Label
    Friend WithEvents PathCaption As Label
    Friend WithEvents FiltersTab As TabPage
    Friend WithEvents LayoutPanel As AdvantageControls.AdvantageTableLayoutPanel
    Friend WithEvents DetailsGrid As DataGridView
    Friend WithEvents NameCaption As Label
    Friend WithEvents LogLabel As Label
    Friend WithEvents SortAscRadio As RadioButton
    Friend WithEvents SortDescRadio As RadioButton
    Friend WithEvents DeleteButton As Button
    Friend WithEvents NameColumn As DataGridViewTextBoxColumn
    Friend WithEvents ValueColumn As DataGridViewTextBoxColumn
    Friend WithEvents PreviewPanel As Panel
    Friend WithEvents CloseButton As Button
    Friend WithEvents FilterPanel As Panel
    Friend WithEvents OptionsGroup As GroupBox
    Friend WithEvents ApplyButton As Button
    Friend WithEvents ResetButton As Button
    Friend WithEvents SearchInput As TextBox
    Friend WithEvents SortCombo As ComboBox
    ' The code parts name the designer's BOM grid dgOnboard.
    Friend ReadOnly Property dgOnboard As DataGridView
        Get
            Return ItemsGrid
        End Get
    End Property
End Class
