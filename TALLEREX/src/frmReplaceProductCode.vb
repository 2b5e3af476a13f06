''' <summary>
''' Lists product codes with their descriptions in a grid and returns the one the user picks.
''' ShowReplacementPicker loads products inside an accounts session, closes it, asks for search text
''' and hands it to PickReplacementFor. That method filters the products by code or description and
''' fills a new form through ShowProductsFor and then LoadProductRows before calling ShowDialog. A
''' double-click on a cell or the OK button stores the first column's code and closes with OK, and
''' GetSelectedProductCode reads that code back. The ChangingRows flag stops the RowsAdded handler
''' from refitting the grid once for every row during a bulk load.
''' </summary>
Public Class FrmReplaceProductCode

    ''' <summary>
    ''' This is true only while LoadProductRows adds rows, so the grid height is fitted once after
    ''' the loop instead of once per row.
    ''' </summary>
    Private _ChangingRows As Boolean = False

    Private Property ChangingRows() As Boolean
        Get
            Return _ChangingRows
        End Get
        Set(ByVal value As Boolean)
            _ChangingRows = value
        End Set
    End Property

    ''' <summary>
    ''' This is set only when the user confirms a row, so it stays Nothing if the dialog closes any
    ''' other way.
    ''' </summary>
    Private _ProductCode As String = Nothing
    Friend Function GetSelectedProductCode() As String
        Return _ProductCode
    End Function

#Region " Event Handlers "

    ''' <summary>Reads the products from the accounts, asks for a code and lets the user pick its replacement.</summary>
    Friend Shared Function ShowReplacementPicker() As String
        ' The session is open only around the first product load, and Finally closes it even when
        ' that load throws.
        SageAccountsSession.OpenSession(Constants.AccountFilter.None, False, 0, 0, False, False)
        Try
            ProductFunctions.ProductCode.getProductCodes(Constants.AccountFilter.__MainProducts, True, True, Constants.OpenStatus.All, False, False, Nothing)
        Finally
            SageAccountsSession.CloseSession(False, True, False)
        End Try
        ' The prompt is the name of the ReplaceProductCode operation, and the entered text becomes
        ' the filter.
        Return PickReplacementFor(InputBox(AdvantageCommonCode.Licencing.Operation.getOperationById(AdvantageCommonCode.Licencing.OperationId.ReplaceProductCode).name))
    End Function

    ''' <summary>Lists the held products whose code or description holds the text (all of them when none does); the pick, or Nothing.</summary>
    Friend Shared Function PickReplacementFor(ByVal productCodeName As String) As String
        Dim products As New Dictionary(Of String, ProductFunctions.ProductCode)
        For Each product In ProductFunctions.ProductCode.getProductCodes(Constants.AccountFilter.__MainProducts, False, True, Constants.OpenStatus.All, False, False, Nothing)
            ' Assigning by key rather than calling Add means a duplicate STOCK_CODE keeps the last
            ' product read instead of throwing.
            products(product.STOCK_CODE) = product
        Next
        ' Nothing becomes an empty filter, and IndexOf of an empty string returns 0, so every
        ' product matches. With "ab", code "XAB1" or description "Tab clip" both match, since case
        ' is ignored.
        Dim text As String = If(productCodeName, String.Empty)
        Dim codes = products.Keys.Where(Function(c) c.IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0 OrElse products(c).Description.IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0).ToList()
        ' When nothing matches, every product is shown, so the list is empty only if no products
        ' were loaded.
        If codes.Count = 0 Then codes = products.Keys.ToList()
        Using picker As New FrmReplaceProductCode
            picker.ShowProductsFor(text, codes, products)
            If picker.ShowDialog() = DialogResult.OK Then Return picker.GetSelectedProductCode()
        End Using
        Return Nothing
    End Function

    Friend Sub ShowProductsFor(ProductCodeName As String, _
                               ByRef ProductCodeList As List(Of String), _
                               ByRef ProductCodeDictionary As Dictionary(Of String, ProductFunctions.ProductCode))
        'Change the looking requirements
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' This appends to the label's existing text, so the text "bolt" adds the words for "bolt"
        ' in quotes.
        PromptLabel.Text &= " for """ & ProductCodeName & """"
        LoadProductRows(ProductCodeList, ProductCodeDictionary)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Rows are appended, not replaced, and each code must be a key of the dictionary or the
    ''' description lookup throws.
    ''' </summary>
    Friend Sub LoadProductRows(ByRef ProductCodeList As List(Of String), _
                               ByRef ProductCodeDictionary As Dictionary(Of String, ProductFunctions.ProductCode))

        'Fill the rows out with product code information
        Dim dgv As DataGridView = ProductGrid
        GridHelper.StyleGrid(dgv, False)
        ProductGrid = dgv
        ChangingRows = True
        ProductGrid.SuspendLayout()
        For Each PC As String In ProductCodeList
            'Add to the datagridview
            Dim dgvr As New DataGridViewRow()
            dgvr.Cells.Add(GridHelper.CreateTextCell(PC))
            dgvr.Cells.Add(GridHelper.CreateTextCell(ProductCodeDictionary(PC).DESCRIPTION))
            ProductGrid.Rows.Add(dgvr)
        Next
        ChangingRows = False
        ProductGrid.ResumeLayout()

        dgv = ProductGrid
        ' This single fit makes up for the RowsAdded handler skipping every row added in the loop.
        GridHelper.FitGridHeight(dgv, 0)
        ProductGrid = dgv

        'Make it visible
        ProductGrid.Visible = True
    End Sub

    Private Sub dgProducts_RowsAdded(sender As Object, e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles ProductGrid.RowsAdded
        If Not ChangingRows Then
            Dim dg As DataGridView = DirectCast(sender, DataGridView)
            GridHelper.FitGridHeight(dg, 0)
            sender = dg
        End If
    End Sub

    ''' <summary>
    ''' Unlike RowsAdded, removal refits the height with no ChangingRows check.
    ''' </summary>
    Private Sub dgProducts_RowsRemoved(sender As Object, e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles ProductGrid.RowsRemoved
        Dim dg As DataGridView = DirectCast(sender, DataGridView)
        GridHelper.FitGridHeight(dg, 0)
        sender = dg
    End Sub

    Private Sub DGProducts_CellMouseDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles ProductGrid.CellMouseDoubleClick

        ' Header cells report index -1, so double-clicking a header selects nothing.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            'Get the product code
            _ProductCode = CType(ProductGrid.Rows(e.RowIndex).Cells(0).Value, String)

            'Celebrate
            DialogResult = DialogResult.OK

            Me.Close()
        End If

    End Sub

    Private Sub BtnOk_Click(sender As Object, e As System.EventArgs) Handles btnOk.Click
        'If there's nothing selected, then it's easy to select that
        If ProductGrid.SelectedRows.Count = 0 Then
            MessageBox.Show("Please select a Product Code first", "No Product Code selected", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        'Get the product code
        Dim SelectedRow As Integer = 0
        _ProductCode = CType(ProductGrid.SelectedRows(SelectedRow).Cells(0).Value, String)

        'Celebrate
        DialogResult = DialogResult.OK

        ' Closing after setting DialogResult to OK makes ShowDialog return OK, so
        ' PickReplacementFor reads the stored code.
        Me.Close()
    End Sub

#End Region

End Class
