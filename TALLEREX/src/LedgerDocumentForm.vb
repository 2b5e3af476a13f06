' Builds a form around one ledger document: the constructor sets the type to invoice with no
' parent, runs the designer setup, then stores the given document alongside a second one made from
' it by CommonHelpers.DeepClone. The many private fields start as Nothing, False or -1. Dispose
' releases the designer's container before the base form cleans up.
#Region " Imports "

Imports TALLEREX.LedgerDocumentFunctions

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public NotInheritable Class LedgerDocumentForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

#Region " Class Variables "

    Private CurrentDocumentState As DocumentContext = Nothing
    Private _openedFiles As New System.Collections.Generic.List(Of String)
    Private _documentSaved As Boolean = False
    Private _allowBlankAsZero As Boolean = False
    Friend _currentDocument As LedgerDocument = Nothing
    Friend _linkedDocument As LedgerDocument = Nothing
    Private _selectionStates As System.Collections.Generic.Dictionary(Of String, Boolean) = Nothing
    Private _documentType As SageDocumentType
    Private _currentDocument2 As LedgerDocument
    Private _activeGrid As System.Windows.Forms.DataGridView = Nothing
    Private _buttonSummary As System.Windows.Forms.Button = Nothing
    Private _isSummaryVisible As Boolean = False
    Private _actionButton2 As System.Windows.Forms.Button = Nothing
    Private _deliverAllVisible As Boolean = False
    Private _noteTextBox As System.Windows.Forms.TextBox = Nothing
    Private _orderCompleteCheckBox As System.Windows.Forms.CheckBox = Nothing
    Private _isConfirmed As Boolean = False
    Private _buttonConfirm As System.Windows.Forms.Button = Nothing
    Private _addToDeliveryButton As System.Windows.Forms.Button = Nothing
    Private _deliveryLayout As AdvantageControls.AdvantageTableLayoutPanel = Nothing
    Private _deliveryGrid As System.Windows.Forms.DataGridView = Nothing
    Private _attachButton As System.Windows.Forms.Button = Nothing
    Private _attachmentLayout As AdvantageControls.AdvantageTableLayoutPanel = Nothing
    Private _attachmentGrid As System.Windows.Forms.DataGridView = Nothing
    ''' <summary>
    ''' Both indexes start at -1, below the first valid grid index of 0.
    ''' </summary>
    Private _lastColumnIndex As Integer = -1
    Private _lastRowIndex As Integer = -1

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Type and parent are set before InitializeComponent, so they are in place before any designer
    ''' control exists.
    ''' </summary>
    Friend Sub New(ByVal argTransaction As LedgerDocument)

        SetDocumentType(SageDocumentType.INVOICE)
        SetParentDocument(Nothing)

        ' Initialise form variables
        InitializeComponent()
        JoinDesignerControls()

        ' Set current transaction
        _currentDocument = argTransaction
        ' _currentDocument keeps the very instance passed in, while _linkedDocument holds whatever
        ' DeepClone returns for that same argument.
        _linkedDocument = CommonHelpers.DeepClone(Of LedgerDocument)(argTransaction)

    End Sub

#End Region

#Region " Methods "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is touched only on an explicit dispose, not from finalization, and is
            ' skipped when it was never created.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class
