''' <summary>
''' The bulk-invoicing form's joins: its constructor, the controls the designer creates but no part
''' declared, the other names the parts give the designer's controls, and the handlers attached.
''' </summary>
Partial Public Class FrmBulkInvoicing

    Friend WithEvents SitePrintButton As Button
    Friend WithEvents SummaryRefreshButton As Button
    Friend WithEvents DateRangePanel As Panel
    Friend WithEvents ArchiveStatusLabel As Label
    Friend WithEvents ArchiveTotalLabel As Label
    Friend WithEvents OtherColumn As DataGridViewTextBoxColumn
    Friend WithEvents ConfirmButton As Button
    Friend WithEvents ResetButton As Button

    ''' <summary>
    ''' InitializeComponent must run first because it creates the controls; before that they are
    ''' Nothing, and AddHandler on them would throw. Each designer control gets its handler here, so
    ''' the handlers in the other parts are connected to events only through this list.
    ''' </summary>
    Friend Sub New()
        InitializeComponent()
        ' RefreshButton2 is set to the same button as SummaryRefreshButton, so code using either
        ' name works on one control.
        RefreshButton2 = SummaryRefreshButton
        AddHandler InvoiceGrid.CellContentClick, AddressOf OnSiteCellClick
        AddHandler InvoiceGrid.SelectionChanged, AddressOf UpdateButtonStates
        ' The handler names need not match the control names: ClearButton's click runs
        ' OnAddSiteClick and PrintButton's click runs OnDeleteSiteClick.
        AddHandler ClearButton.Click, AddressOf OnAddSiteClick
        AddHandler PrintButton.Click, AddressOf OnDeleteSiteClick
        AddHandler LineItemGrid.CellContentClick, AddressOf OnRouteCellClick
        AddHandler NextButton.Click, AddressOf OnNewRouteClick
        AddHandler RouteFilterBox.SelectedIndexChanged, AddressOf OnRouteFilterChanged
        AddHandler DatePicker.ValueChanged, AddressOf OnMonthChanged
        AddHandler AddSiteButton.Click, AddressOf OnCreateInvoicesClick
        ' ConfirmButton is the same control that tbSave returns, and its click runs
        ' OnClearRouteClick.
        AddHandler ConfirmButton.Click, AddressOf OnClearRouteClick
        AddHandler RefreshButton.Click, AddressOf OnReloadClick
        AddHandler RemoveButton.Click, AddressOf OnResetInvoicesClick
        AddHandler ResetButton.Click, AddressOf OnSettingsClick
        AddHandler MoveUpButton.Click, AddressOf OnGenerateAllClick
        AddHandler EditSiteButton.Click, AddressOf OnCreateForMonthClick
        AddHandler PreviewGrid.CellDoubleClick, AddressOf OnGridCellDoubleClick
        ' PreviewGrid.CellMouseDown gets two handlers, and both run on every mouse down. They do
        ' not overlap: OnGridCellMouseDown acts only on row 0, and OnColumnHeaderMouseDown acts
        ' only on the header row (-1) past column 0.
        AddHandler PreviewGrid.CellMouseDown, AddressOf OnGridCellMouseDown
        AddHandler PreviewGrid.CellMouseDown, AddressOf OnColumnHeaderMouseDown
        AddHandler SiteFilterBox.SelectedIndexChanged, AddressOf OnRunTypeChanged
        AddHandler AddRouteButton.Click, AddressOf OnRunButtonClick
        ' OnTabSelecting takes its sender as a TabControl, which fits because only MainTabControl
        ' raises this event for it.
        AddHandler MainTabControl.Selecting, AddressOf OnTabSelecting
        AddHandler FormClosing, AddressOf OnClosingWithUnsavedSchedule
    End Sub

    ''' <summary>
    ''' This is the same picker whose ValueChanged runs OnMonthChanged.
    ''' </summary>
    Private ReadOnly Property dtpMonth As DateTimePicker
        Get
            Return DatePicker
        End Get
    End Property
    Private ReadOnly Property tbSave As Button
        Get
            Return ConfirmButton
        End Get
    End Property
    Private ReadOnly Property GetRouteFilterBox As ComboBox
        Get
            Return RouteFilterBox
        End Get
    End Property
    Private ReadOnly Property GetRefColumn As DataGridViewColumn
        Get
            Return RefColumn
        End Get
    End Property
    Private ReadOnly Property colHead30 As DataGridViewColumn
        Get
            Return OtherColumn
        End Get
    End Property
    Private ReadOnly Property GetAddressColumn As DataGridViewColumn
        Get
            Return AddressColumn
        End Get
    End Property
    Private ReadOnly Property GetStartDatePicker As DateTimePicker
        Get
            Return StartDatePicker
        End Get
    End Property
    Private ReadOnly Property GetEndDatePicker As DateTimePicker
        Get
            Return EndDatePicker
        End Get
    End Property
    Private ReadOnly Property GetSiteFilterBox As ComboBox
        Get
            Return SiteFilterBox
        End Get
    End Property
    Private ReadOnly Property GetAddRouteButton As Button
        Get
            Return AddRouteButton
        End Get
    End Property
    ''' <summary>
    ''' OnRunTypeChanged writes the collection-method header into ReportLabel through this property.
    ''' </summary>
    Private ReadOnly Property GetHeaderLabel As Label
        Get
            Return ReportLabel
        End Get
    End Property
    Private ReadOnly Property GetDueLabel As Label
        Get
            Return DueLabel
        End Get
    End Property
    Private ReadOnly Property GetInvoiceDatePicker As DateTimePicker
        Get
            Return InvoiceDatePicker
        End Get
    End Property
    ''' <summary>
    ''' It is shown together with ReportDatePicker, and only for methods 2 and 3.
    ''' </summary>
    Private ReadOnly Property GetMonthLabel As Label
        Get
            Return RouteNameLabel
        End Get
    End Property
    Private ReadOnly Property GetReportDatePicker As DateTimePicker
        Get
            Return ReportDatePicker
        End Get
    End Property
    ''' <summary>
    ''' It is shown together with RouteSelectBox, and only for method 4.
    ''' </summary>
    Private ReadOnly Property GetTotalLabel As Label
        Get
            Return ArchiveTotalLabel
        End Get
    End Property
    ''' <summary>
    ''' For method 4, OnRunButtonClick requires a selected item here and casts it to a Route for
    ''' WriteReport.
    ''' </summary>
    Private ReadOnly Property GetRouteSelectBox As ComboBox
        Get
            Return RouteSelectBox
        End Get
    End Property
    ''' <summary>
    ''' It is shown together with DueDatePicker, and only for method 4.
    ''' </summary>
    Private ReadOnly Property GetStatusLabel As Label
        Get
            Return ArchiveStatusLabel
        End Get
    End Property
    Private ReadOnly Property GetDueDatePicker As DateTimePicker
        Get
            Return DueDatePicker
        End Get
    End Property

End Class
