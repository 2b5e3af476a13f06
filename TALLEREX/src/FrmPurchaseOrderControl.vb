' Designer-generated partial declaration of a Windows Forms form built on
' AdvantageControls.FrmAdvantageBaseForm, holding the form's controls and its view state. The
' control fields cover a tab control with its pages, several DataGridView grids and their column
' objects, and the buttons, labels, panels, combo boxes, group boxes, radio buttons and tooltips
' around them. Below them sit Boolean load and state flags, a page counter, and a sort column and
' direction that begin with fixed defaults. The constructor runs InitializeComponent, and Dispose
' releases the component container before passing disposal on to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmPurchaseOrderControl
    Inherits AdvantageControls.FrmAdvantageBaseForm

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The tab control is the top-level container for the tab page fields declared here; those
    ''' pages carry the suffixes 1 to 5 and 12, so a suffix is not a count of pages.
    ''' </summary>
    Private _mainTabControl As System.Windows.Forms.TabControl
    Private _tabPage1 As System.Windows.Forms.TabPage
    Private _tabPage2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Six grid fields are declared, with suffixes 1 to 5 and 11, and the column fields further
    ''' down are not grouped next to their grid, so check where each column is attached before
    ''' moving or renaming one.
    ''' </summary>
    Private _dataGridView1 As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' _toolTip1, _toolTip2 and _toolTip3 are three separate ToolTip components; text assigned
    ''' through one of them is shown only by that component.
    ''' </summary>
    Private _toolTip1 As System.Windows.Forms.ToolTip
    Private _button1 As System.Windows.Forms.Button
    Private _dataGridView2 As System.Windows.Forms.DataGridView
    Private _toolTip2 As System.Windows.Forms.ToolTip
    Private _toolTip3 As System.Windows.Forms.ToolTip
    Private _tabPage3 As System.Windows.Forms.TabPage
    Private _label1 As System.Windows.Forms.Label
    Private _progressBar1 As System.Windows.Forms.ProgressBar
    Private _label2 As System.Windows.Forms.Label
    Private _tabPage4 As System.Windows.Forms.TabPage
    Private _label3 As System.Windows.Forms.Label
    Private _comboBox1 As System.Windows.Forms.ComboBox
    Private _dataGridView3 As System.Windows.Forms.DataGridView
    Private _button2 As System.Windows.Forms.Button
    Private _button3 As System.Windows.Forms.Button
    Private _button4 As System.Windows.Forms.Button
    Private _label4 As System.Windows.Forms.Label
    Private _panel1 As System.Windows.Forms.Panel
    Private _label5 As System.Windows.Forms.Label
    Private _label6 As System.Windows.Forms.Label
    Private _button5 As System.Windows.Forms.Button
    Private _panel2 As System.Windows.Forms.Panel
    Private _label7 As System.Windows.Forms.Label
    Private _button6 As System.Windows.Forms.Button
    Private _label8 As System.Windows.Forms.Label
    Private _label9 As System.Windows.Forms.Label
    Private _label10 As System.Windows.Forms.Label
    Private _panel3 As System.Windows.Forms.Panel
    Private _panel4 As System.Windows.Forms.Panel
    Private _button7 As System.Windows.Forms.Button
    Private _panel5 As System.Windows.Forms.Panel
    Private _button8 As System.Windows.Forms.Button
    Private _button9 As System.Windows.Forms.Button
    Private _panel6 As System.Windows.Forms.Panel
    Private _label11 As System.Windows.Forms.Label
    Private _button10 As System.Windows.Forms.Button
    Private _dataGridView4 As System.Windows.Forms.DataGridView
    Private _dataGridView5 As System.Windows.Forms.DataGridView
    Private _label12 As System.Windows.Forms.Label
    Private _label13 As System.Windows.Forms.Label
    Private _button11 As System.Windows.Forms.Button
    ''' <summary>
    ''' These table layout panels come from the AdvantageControls library, the same library that
    ''' supplies the base form, rather than from System.Windows.Forms.
    ''' </summary>
    Private _tableLayoutPanel1 As AdvantageControls.AdvantageTableLayoutPanel
    Private _tableLayoutPanel2 As AdvantageControls.AdvantageTableLayoutPanel
    Private _tableLayoutPanel3 As AdvantageControls.AdvantageTableLayoutPanel
    Private _button12 As System.Windows.Forms.Button
    Private _button13 As System.Windows.Forms.Button
    Private _button14 As System.Windows.Forms.Button
    Private _button15 As System.Windows.Forms.Button
    Private _button16 As System.Windows.Forms.Button
    Private _tabPage5 As System.Windows.Forms.TabPage
    Private _tableLayoutPanel4 As AdvantageControls.AdvantageTableLayoutPanel
    Private _button34 As System.Windows.Forms.Button
    Private _button35 As System.Windows.Forms.Button
    Private _tabPage12 As System.Windows.Forms.TabPage
    Private _tableLayoutPanel8 As AdvantageControls.AdvantageTableLayoutPanel
    Private _label25 As System.Windows.Forms.Label
    Private _dataGridView11 As System.Windows.Forms.DataGridView
    Private _panel15 As System.Windows.Forms.Panel
    Private _button36 As System.Windows.Forms.Button
    Private _comboBox4 As System.Windows.Forms.ComboBox
    Private _label26 As System.Windows.Forms.Label
    Private _button37 As System.Windows.Forms.Button
    Private _button38 As System.Windows.Forms.Button
    Private _textBox1 As System.Windows.Forms.TextBox
    Private _button39 As System.Windows.Forms.Button
    Private _comboBox5 As System.Windows.Forms.ComboBox
    Private _groupBox1 As System.Windows.Forms.GroupBox
    Private _button40 As System.Windows.Forms.Button
    Private _panel16 As System.Windows.Forms.Panel
    Private _groupBox2 As System.Windows.Forms.GroupBox
    Private _radioButton1 As System.Windows.Forms.RadioButton
    Private _radioButton2 As System.Windows.Forms.RadioButton
    Private _panel17 As System.Windows.Forms.Panel
    Private _button41 As System.Windows.Forms.Button
    ''' <summary>
    ''' The column fields _textColumn10 to _textColumn50 and _imageColumn1 to _imageColumn3 carry
    ''' only numeric suffixes, and the image columns interrupt the text sequence after 11, 24 and
    ''' 47, so a number does not give a column's position in any grid.
    ''' </summary>
    Private _textColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _imageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Private _textColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn23 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn24 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _imageColumn2 As System.Windows.Forms.DataGridViewImageColumn
    Private _textColumn25 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn26 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn27 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn28 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn29 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn34 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn35 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn36 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn37 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn38 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn39 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn40 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn41 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn42 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn43 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn44 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn45 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn46 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn47 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _imageColumn3 As System.Windows.Forms.DataGridViewImageColumn
    Private _textColumn48 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn49 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private _textColumn50 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Unlike the numbered columns above, this set is named by content (status, supplier, totals,
    ''' order and delivery dates, stock code, quantity) and shares the suffix 2, as do the button
    ''' panel and two buttons that follow.
    ''' </summary>
    Private ColumnStatus2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColumnAwaitingGroup2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColumnAccountRef2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColumnSupplierName2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColumnDescription2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColumnNetTotal2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColumnTaxTotal2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColumnGrossTotal2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColumnOrderNumber2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColumnOrderDate2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColumnDeliveryDate2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColumnStockCode2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColumnQuantity2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private ButtonPanel3 As System.Windows.Forms.Panel
    Private PrimaryButton2 As System.Windows.Forms.Button
    Private SecondaryButton2 As System.Windows.Forms.Button

#Region "Variables"

    ''' <summary>
    ''' All six Boolean flags in this group start False, so a new form instance begins with none of
    ''' them set.
    ''' </summary>
    Private _initialised As Boolean = False

    Private _budgetTabLoaded As Boolean = False

    Private _deliveryTabLoaded As Boolean = False

    Private _invoiceTabLoaded As Boolean = False

    Private _stateFlag5 As Boolean = False

    Private _isLoaded As Boolean = False

#Region "Paging Variables"
    ''' <summary>
    ''' Starts at 0 on each new form instance.
    ''' </summary>
    Private _currentPage As Integer = 0
#End Region

#Region "Sorting Directives"

    ''' <summary>
    ''' Visual Basic runs instance field initialisers at the start of the constructor, after the
    ''' base form's constructor and before the constructor body, so GetDefaultSortColumn executes
    ''' before InitializeComponent; anything it reads that InitializeComponent assigns is still
    ''' unset at that moment.
    ''' </summary>
    Private _sortColumn As System.Windows.Forms.DataGridViewColumn = GetDefaultSortColumn()
    ''' <summary>
    ''' Starts as Descending; together with _sortColumn it forms the starting sort state of a new
    ''' form instance.
    ''' </summary>
    Private _sortOrder As System.Windows.Forms.SortOrder = System.Windows.Forms.SortOrder.Descending
#End Region

    ''' <summary>
    ''' These flags start False except _stateFlag12 and _skipNextRefresh, which start True; code
    ''' that resets every flag to False would therefore change the starting state of those two.
    ''' </summary>
    Private _isSearchActive As Boolean = False
    Private _refreshPending As Boolean = False
    Private _hasFilterBeenSet As Boolean = False
    Private _stateFlag10 As Boolean = False
    Private _stateFlag11 As Boolean = False
    Private _stateFlag12 As Boolean = True
    Private _skipNextRefresh As Boolean = True

#End Region

    ''' <summary>
    ''' InitializeComponent is the only call in the body, so any setup beyond the field defaults
    ''' above comes from it or from the base form.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even if disposing the component container
        ' throws, so the base form's own cleanup still takes place.
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects may already have been finalized, so the container is disposed only on an
            ' explicit Dispose; the Nothing check covers a form whose container was never created.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' The same disposing value is passed on, so the base form makes the same choice
            ' between explicit and finalizer cleanup.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
