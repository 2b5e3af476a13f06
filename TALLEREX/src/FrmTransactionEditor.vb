''' <summary>
''' The transaction editor: the transaction headers of an account (or of all accounts) with a
''' reference, and the check of each header's totals against its splits, with their repair.
''' </summary>
Public Class FrmTransactionEditor
    Inherits Form

    Friend AccountLabel As New Label With {.Text = "Account", .Location = New Point(12, 15), .AutoSize = True}
    Friend AccountBox As New TextBox With {.Location = New Point(90, 12), .Size = New Size(120, 20)}
    Friend ReferenceLabel As New Label With {.Text = "Reference", .Location = New Point(220, 15), .AutoSize = True}
    Friend ReferenceBox As New TextBox With {.Location = New Point(290, 12), .Size = New Size(120, 20)}
    Friend ContainsCheck As New CheckBox With {.Text = "Contains", .Location = New Point(420, 12), .AutoSize = True}
    Friend WithEvents LoadButton As New Button With {.Text = "Load", .Location = New Point(500, 10), .AutoSize = True}
    Friend HeadersGrid As New DataGridView With {.Location = New Point(12, 44), .Size = New Size(600, 300), .AllowUserToAddRows = False, .ReadOnly = True, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
    Friend WithEvents CheckButton As New Button With {.Text = "Check totals", .Location = New Point(12, 354), .AutoSize = True}
    Friend WithEvents RepairButton As New Button With {.Text = "Repair totals", .Location = New Point(120, 354), .AutoSize = True}
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .Location = New Point(230, 354), .AutoSize = True, .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' The headers last shown. displayHeaders replaces this with the caller's own list object, and
    ''' each row's Tag also holds its header.
    ''' </summary>
    Private headers As New List(Of HeaderData)

    Public Sub New()
        Me.Text = "Transaction editor"
        Me.ClientSize = New Size(630, 390)
        ' Each column is named heading & "Column", so "Totals" becomes "TotalsColumn", the name
        ' CheckTotals writes to. Renaming a heading breaks that lookup.
        For Each heading In {"Number", "Type", "Account", "Reference", "Date", "Net", "Tax", "Paid", "Totals"}
            HeadersGrid.Columns.Add(heading & "Column", heading)
        Next
        Me.Controls.AddRange(New Control() {AccountLabel, AccountBox, ReferenceLabel, ReferenceBox, ContainsCheck, LoadButton, HeadersGrid, CheckButton, RepairButton, CloseButton})
        Me.CancelButton = CloseButton
    End Sub

    Friend ReadOnly Property custCode As String
        Get
            ' Surrounding blanks are dropped, so "  C01 " reads as "C01", and an empty box gives
            ' an empty string.
            Return AccountBox.Text.Trim()
        End Get
    End Property

    Friend ReadOnly Property transactionReference As String
        Get
            Return ReferenceBox.Text.Trim()
        End Get
    End Property

    Friend ReadOnly Property onlyTransactionsThatContainReference As Boolean
        Get
            Return ContainsCheck.Checked
        End Get
    End Property

    ''' <summary>
    ''' The list and the grid are cleared together. Call this before displayHeaders, which only
    ''' appends rows.
    ''' </summary>
    Friend Sub clearHeaderList()
        headers.Clear()
        HeadersGrid.Rows.Clear()
    End Sub

    Friend Sub displayHeaders(ByVal list As List(Of HeaderData))
        headers = list
        For Each header In list
            ' Rows.Add returns the new row's index, which is used to set its Tag to the header so
            ' CheckTotals can get it back. Values follow the column order, and Totals starts
            ' empty.
            HeadersGrid.Rows(HeadersGrid.Rows.Add(header.headerRecordNumber, header.typeAsSdoInteger, header.ACCOUNT_REF, header.INV_REF, header.[DATE].ToShortDateString(), header.NET_AMOUNT, header.TAX_AMOUNT, header.AMOUNT_PAID, String.Empty)).Tag = header
        Next
    End Sub

    Private Sub LoadButton_Click(sender As Object, e As EventArgs) Handles LoadButton.Click
        Try
            LedgerMaintenance.LoadTransactionEditorGrid(Me)
        Catch ex As Exception
            ' The arrow cursor is restored before the error message is shown.
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, Me.Text)
        End Try
    End Sub

    ''' <summary>Checks (or, with repair, corrects) the totals of the chosen headers, or of all when none is chosen.</summary>
    Private Sub CheckTotals(ByVal repair As Boolean)
        For Each row As DataGridViewRow In HeadersGrid.Rows
            ' With no row selected every row is checked; otherwise only the selected rows are
            ' checked.
            If HeadersGrid.SelectedRows.Count = 0 OrElse row.Selected Then
                Try
                    ' True gives "Correct". False gives "Repaired" when repairing, else "Wrong".
                    ' An exception puts its message in that row's cell, and the loop goes on to
                    ' the next row.
                    row.Cells("TotalsColumn").Value = If(LedgerMaintenance.ValidateHeaderTotals(CType(row.Tag, HeaderData), repair), "Correct", If(repair, "Repaired", "Wrong"))
                Catch ex As Exception
                    row.Cells("TotalsColumn").Value = ex.Message
                End Try
            End If
        Next
    End Sub

    Private Sub CheckButton_Click(sender As Object, e As EventArgs) Handles CheckButton.Click
        CheckTotals(False)
    End Sub

    Private Sub RepairButton_Click(sender As Object, e As EventArgs) Handles RepairButton.Click
        CheckTotals(True)
    End Sub

End Class
