' Loads memorised purchase order headers into a one-column grid and lets the user open, recall or
' delete one of them. Rows are added in the order of poList, and the handlers rely on that to map
' a grid row index back to a list entry. Recall and delete both go through
' GetSelectedPurchaseOrder, which throws RecoverableException unless exactly one row is selected;
' the button handlers swallow it, so the click does nothing.
Imports AdvantageControls
Imports AdvantageCommonCode
Imports PurchaseOrderFunctions
Imports LedgerDocumentFunctions

Public Class FrmRecallMemorisedPO

    ''' <summary>
    ''' Filled once on load and shrunk by delete; each entry's position must match its grid row.
    ''' </summary>
    Private poList As List(Of PurchaseOrder)      'List of PO headers
    Private selectedMemorisedPO As Dictionary(Of String, Object)

    Private Sub FrmRecallMemorisedPO_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        poList = PurchaseOrderModule.GetPurchaseOrderList().poList

        'In case we end up in a bad way and there are no POs
        If Me.poList.Count = 0 Then
            ' The form is told to close, but refreshPO still runs and adds no rows for the empty
            ' list.
            MessageBox.Show(My.Resources.FrmRecallPO_NoM9PurchaseOrders, My.Resources.Common_Sorry, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End If

        refreshPO()
    End Sub

    Private Sub refreshPO()
        GridHelper.StyleGrid(Me.OrdersGrid, False)

        Try

            If Me.poList IsNot Nothing Then
                For Each memPO As PurchaseOrder In Me.poList
                    ' Each PO becomes one row whose only cell is its memorised name.
                    Dim row As New DataGridViewRow()      'On this occasion, a line is a row containing all the fields
                    row.Cells.Add(GridHelper.CreateTextCell(memPO.memorisedName))
                    OrdersGrid.Rows.Add(row)

                Next
            End If
        Catch rex As RecoverableException
            ' The error is only logged; rows added before the exception stay in the grid.
            Logger.WriteLog(Logger.LogLevel.ERROR, My.Resources.FrmRecallPO_LoadingMemorisedError, 0, 0, 0)
        End Try
    End Sub

    Private Sub OrdersGrid_CellMouseDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles OrdersGrid.CellMouseDoubleClick

        ' Header clicks report an index of -1 and are ignored.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim options As New DocumentPrintOptions()
            options.EmailBeforeDocLoads = False
            options.PrintBeforeDocLoads = False
            options.OpenDetailAfterDocLoads = True

            PurchaseOrderModule.EditLedgerDocument(Me.poList(e.RowIndex), options)
        End If
    End Sub

    Private Sub RecallButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RecallButton.Click
        Try
            Dim po As PurchaseOrder = GetSelectedPurchaseOrder()

            ' The memorised name is blanked before the PO goes to the current editor.
            po.memorisedName = String.Empty

            PurchaseOrderModule._currentEditor.CancelDocument(po, False)

            Me.Close()
        Catch rex As RecoverableException
        End Try
    End Sub

    Private Sub DeleteButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteButton.Click
        Try
            Dim po As PurchaseOrder = GetSelectedPurchaseOrder()

            ' Answering No leaves the list and grid untouched.
            Dim UserSelection As DialogResult = MessageBox.Show("Warning - Are you sure you want to delete '" + po.memorisedName + "' - This cannot be undone?", "Delete Memorised PO", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If UserSelection = DialogResult.No Then
                Exit Sub
            End If

            PurchaseOrderModule.CancelPurchaseOrder(po)
            ' The entry is removed from the list so that the following refresh no longer shows it.
            Me.poList.Remove(po)

            refreshPO()

        Catch rex As RecoverableException
        End Try
    End Sub

    Private Function GetSelectedPurchaseOrder() As PurchaseOrder
        Dim selection As DataGridViewSelectedRowCollection = OrdersGrid.SelectedRows

        'If we want to enbale SHIFT keys this will have to change
        If selection.Count <> 1 Then
            Throw New RecoverableException()
        End If

        ' The row index is used directly as the poList index.
        Dim idx As Integer = selection.Item(0).Index

        Return Me.poList.Item(idx)
    End Function


End Class
