''' <summary>
''' Holds the selection settings for a report: four optional lists of codes or references, each
''' paired with its own enabled flag, plus a record number and reference, a sort field and order,
''' and two date ranges. Every property is a plain pass-through to its backing field, with no
''' validation and no link between a flag and its list. The constructor puts every setting in a
''' known empty state, so a new instance filters nothing until a caller sets both a list and its
''' flag.
''' </summary>
Friend NotInheritable Class ReportCriteria

#Region " Variables "
    ' Account ref filter.
    Private _accountRefFilterEnabled As Boolean
    ''' <summary>
    ''' The list is held by reference; this field is Nothing until a caller assigns a list.
    ''' </summary>
    Private _accountRefFilter As List(Of String)
    ' Bank code filter.
    Private _bankCodeFilterEnabled As Boolean
    Private _bankCodeFilter As List(Of String)
    ' Invoice ref filter.
    Private _invoiceRefFilterEnabled As Boolean
    Private _invoiceRefFilter As List(Of String)
    ' Nominal code filter.
    Private _nominalCodeFilterEnabled As Boolean
    Private _nominalCodeFilter As List(Of String)

    ' Record.
    Private _recordNumber As Integer
    ''' <summary>
    ''' The record settings are stored values only; nothing in this class reads or checks them.
    ''' </summary>
    Private _recordReference As String

    ' Sort.
    Private _sortOrder As Integer
    ''' <summary>
    ''' No allowed sort fields or order values are defined in this class; any string or integer is
    ''' accepted.
    ''' </summary>
    Private _sortField As String

    ' Dates.
    Private _startDate As Date
    ''' <summary>
    ''' Each date starts as Date.MinValue. Start and end, and due from and to, are independent
    ''' fields, and nothing enforces their order.
    ''' </summary>
    Private _endDate As Date
    Private _dueFrom As Date
    Private _dueTo As Date
#End Region ' Variables
#Region " Properties "
#Region " Account Ref "
    ''' <summary>
    ''' Whether the account ref filter is used.
    ''' </summary>
    Friend Property AccountRefFilterEnabled() As Boolean
        Get
            Return _accountRefFilterEnabled
        End Get
        Set(ByVal Value As Boolean)
            _accountRefFilterEnabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Account refs to filter.
    ''' </summary>
    Friend Property AccountRefFilter() As List(Of String)
        Get
            ' The getter returns the stored list itself, so items a caller adds or removes through
            ' it change these criteria directly.
            Return _accountRefFilter
        End Get
        Set(ByVal Value As List(Of String))
            _accountRefFilter = Value
        End Set
    End Property
#End Region ' Account Ref
#Region " Bank Code "
    ''' <summary>
    ''' Whether the bank code filter is used.
    ''' </summary>
    Friend Property BankCodeFilterEnabled() As Boolean
        Get
            Return _bankCodeFilterEnabled
        End Get
        Set(ByVal Value As Boolean)
            _bankCodeFilterEnabled = Value
        End Set
    End Property
    ''' <summary>
    ''' Bank codes to filter.
    ''' </summary>
    Friend Property BankCodeFilter() As List(Of String)
        Get
            Return _bankCodeFilter
        End Get
        Set(ByVal Value As List(Of String))
            _bankCodeFilter = Value
        End Set
    End Property
#End Region ' Bank Code
#Region " Invoice Ref "
    ''' <summary>
    ''' Whether the invoice ref filter is used.
    ''' </summary>
    Friend Property InvoiceRefFilterEnabled() As Boolean
        Get
            Return _invoiceRefFilterEnabled
        End Get
        Set(ByVal Value As Boolean)
            _invoiceRefFilterEnabled = Value
        End Set
    End Property
    ''' <summary>
    ''' Invoice refs to filter.
    ''' </summary>
    Friend Property InvoiceRefFilter() As List(Of String)
        Get
            Return _invoiceRefFilter
        End Get
        Set(ByVal Value As List(Of String))
            _invoiceRefFilter = Value
        End Set
    End Property
#End Region ' Invoice Ref
#Region " Nominal Code "
    ''' <summary>
    ''' Whether the nominal code filter is used.
    ''' </summary>
    Friend Property NominalCodeFilterEnabled() As Boolean
        Get
            Return _nominalCodeFilterEnabled
        End Get
        Set(ByVal Value As Boolean)
            _nominalCodeFilterEnabled = Value
        End Set
    End Property
    ''' <summary>
    ''' Nominal codes to filter.
    ''' </summary>
    Friend Property NominalCodeFilter() As List(Of String)
        Get
            Return _nominalCodeFilter
        End Get
        Set(ByVal Value As List(Of String))
            _nominalCodeFilter = Value
        End Set
    End Property
#End Region ' Nominal Code
#Region " Record "
    ''' <summary>
    ''' There is no range check; the constructor sets 0.
    ''' </summary>
    Friend Property RecordNumber() As Integer
        Get
            Return _recordNumber
        End Get
        Set(ByVal Value As Integer)
            _recordNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' The constructor sets an empty string rather than Nothing, so string comparisons on a new
    ''' instance do not meet a null.
    ''' </summary>
    Friend Property RecordReference() As String
        Get
            Return _recordReference
        End Get
        Set(ByVal Value As String)
            _recordReference = Value
        End Set
    End Property
#End Region ' Record
#Region " Sort "
    ''' <summary>
    ''' Any integer is stored as given; the constructor sets 0.
    ''' </summary>
    Friend Property SortOrder() As Integer
        Get
            Return _sortOrder
        End Get
        Set(ByVal Value As Integer)
            _sortOrder = Value
        End Set
    End Property

    Friend Property SortField() As String
        Get
            Return _sortField
        End Get
        Set(ByVal Value As String)
            _sortField = Value
        End Set
    End Property
#End Region ' Sort
#Region " Dates "
    ''' <summary>
    ''' Whatever date is set is returned unchanged; no check against EndDate is made here.
    ''' </summary>
    Friend Property StartDate() As Date
        Get
            Return _startDate
        End Get
        Set(ByVal Value As Date)
            _startDate = Value
        End Set
    End Property

    Friend Property EndDate() As Date
        Get
            Return _endDate
        End Get
        Set(ByVal Value As Date)
            _endDate = Value
        End Set
    End Property

    Friend Property DueFrom() As Date
        Get
            Return _dueFrom
        End Get
        Set(ByVal Value As Date)
            _dueFrom = Value
        End Set
    End Property

    Friend Property DueTo() As Date
        Get
            Return _dueTo
        End Get
        Set(ByVal Value As Date)
            _dueTo = Value
        End Set
    End Property
#End Region ' Dates
#End Region ' Properties
#Region " Constructor "
    ''' <summary>
    ''' Creates element for storing filter orders.
    ''' </summary>
    Public Sub New()

        ' Account ref.
        AccountRefFilterEnabled = False
        ' Each list starts as Nothing, not as an empty list, so a caller must assign a new list
        ' before adding items and must allow for Nothing when reading one.
        AccountRefFilter = Nothing
        ' Bank code.
        BankCodeFilterEnabled = False
        BankCodeFilter = Nothing
        ' Invoice ref.
        InvoiceRefFilterEnabled = False
        InvoiceRefFilter = Nothing
        ' Nominal code.
        NominalCodeFilterEnabled = False
        NominalCodeFilter = Nothing

        ' Record.
        RecordNumber = 0
        ' The string settings start empty rather than Nothing.
        RecordReference = String.Empty
        ' Sort.
        SortOrder = 0
        SortField = String.Empty
        ' Dates.
        StartDate = CDate(Nothing)
        EndDate = CDate(Nothing)
        DueFrom = CDate(Nothing)
        DueTo = CDate(Nothing)
    End Sub

#End Region ' Constructor
End Class
