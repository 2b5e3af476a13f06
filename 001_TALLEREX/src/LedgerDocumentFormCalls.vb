Imports TALLEREX.LedgerDocumentFunctions

''' <summary>
''' The members of the ledger document editor that the purchase-order control calls. The editor's
''' own parts (LedgerDocumentForm*.vb) are not yet in the build; until they are, this plain window
''' holds the document it is given and lists its lines, so creating or opening an order stops here.
''' When the editor's parts come in, this file leaves the build.
''' </summary>
Partial Public NotInheritable Class LedgerDocumentForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Friend _currentDocument As LedgerDocument = Nothing
    Private CurrentDocumentState As DocumentContext = Nothing
    ''' <summary>The order as it would be written, set by queryPoToWrite.</summary>
    Friend aPO As PurchaseOrderFunctions.PurchaseOrder = Nothing
    Private ReadOnly linesGrid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False}

    Friend Sub New(ByVal argTransaction As LedgerDocument)
        _currentDocument = argTransaction
        Text = "Purchase order"
        Size = New Size(800, 400)
        linesGrid.Columns.Add("Product", "Product")
        linesGrid.Columns.Add("Description", "Description")
        linesGrid.Columns.Add("Quantity", "Quantity")
        linesGrid.Columns.Add("Net", "Net")
        Controls.Add(linesGrid)
    End Sub

    Friend Sub LoadDocument(qpx As DocumentContext)
        CurrentDocumentState = qpx
    End Sub

    Friend Sub PopulateFromDocument(ByVal document As LedgerDocument, skipLineItems As Boolean)
        _currentDocument = document
        Dim po = TryCast(document, PurchaseOrderFunctions.PurchaseOrder)
        Text = "Purchase order " & If(po IsNot Nothing AndAlso po.id <> 0, po.id.ToString(), String.Empty) & " " & document.ACCOUNT_REF
        linesGrid.Rows.Clear()
        If skipLineItems OrElse document.lineItems Is Nothing Then Return
        For Each item In document.lineItems
            linesGrid.Rows.Add(item.STOCK_CODE, item.DESCRIPTION, item.QTY_ORDER, item.NET_AMOUNT)
        Next
    End Sub

    ''' <summary>Takes the document being edited as the order to write.</summary>
    Friend Sub queryPoToWrite()
        aPO = CType(_currentDocument, PurchaseOrderFunctions.PurchaseOrder)
    End Sub

    ''' <summary>Puts the document in place of the one being edited.</summary>
    Friend Sub CancelDocument(document As LedgerDocument, skipLineItems As Boolean)
        PopulateFromDocument(document, skipLineItems)
    End Sub

End Class
