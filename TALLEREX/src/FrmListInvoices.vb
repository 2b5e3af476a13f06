''' <summary>
''' The invoices of an account: one row per invoice (its first split). A double-click opens the
''' transaction in the program the "TransactionApplication" setting names.
''' </summary>
Public Class FrmListInvoices
    Inherits Form

    Friend CountLabel As New Label With {.Location = New Point(12, 12), .AutoSize = True}
    Friend WithEvents InvoicesGrid As New DataGridView With {.Location = New Point(12, 36), .Size = New Size(560, 300), .AllowUserToAddRows = False, .ReadOnly = True, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .Location = New Point(12, 346), .AutoSize = True, .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' Kept from showInvoices so the double-click can pass the account on.
    ''' </summary>
    Private accountType As TALLEREX.Constants.AuditAction
    Private accountRef As String = String.Empty

    Public Sub New()
        Me.Text = "Invoices"
        Me.ClientSize = New Size(590, 380)
        For Each heading In {"Transaction", "Details", "Net", "Tax"}
            InvoicesGrid.Columns.Add(heading & "Column", heading)
        Next
        Me.Controls.AddRange(New Control() {CountLabel, InvoicesGrid, CloseButton})
        Me.CancelButton = CloseButton
    End Sub

    Friend Sub showInvoices(ByVal type As TALLEREX.Constants.AuditAction, ByVal account As String, ByVal invoices As List(Of SplitData))
        accountType = type
        accountRef = account
        Me.Text = "Invoices of " & account
        InvoicesGrid.Rows.Clear()
        ' Nothing entries are skipped, so the count only covers rows that are shown.
        For Each invoice In invoices.Where(Function(i) i IsNot Nothing)
            Dim row = InvoicesGrid.Rows(InvoicesGrid.Rows.Add(invoice.TRAN_NUMBER, invoice.details, invoice.netAmount, invoice.taxAmount))
            ' The Tag keeps the SplitData so the double-click can open this exact transaction.
            row.Tag = invoice
        Next
        ' AllowUserToAddRows is False, so every row is an invoice. For example, three invoices
        ' plus one Nothing gives "3 invoice(s)".
        CountLabel.Text = InvoicesGrid.Rows.Count & " invoice(s)"
    End Sub

    Private Sub InvoicesGrid_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles InvoicesGrid.CellMouseDoubleClick
        ' A RowIndex of -1 is the header row, which has no invoice.
        If e.RowIndex < 0 Then Return
        Try
            ' The type and account come from the latest showInvoices call.
            ShowHelpers.OpenTransactionDocument(accountType, accountRef, CType(InvoicesGrid.Rows(e.RowIndex).Tag, SplitData))
        Catch ex As Exception
            ' Failures to open the transaction are shown in a message rather than thrown.
            MessageBox.Show(ex.Message, Me.Text)
        End Try
    End Sub

End Class
