''' <summary>
''' The transaction deleter: removes one record of the chosen kind by its number and renumbers
''' what points past it.
''' </summary>
Public Class FrmTransactionDeleter
    Inherits Form

    Friend KindLabel As New Label With {.Text = "Record", .Location = New Point(12, 15), .AutoSize = True}
    Friend KindCombo As New ComboBox With {.Location = New Point(110, 12), .Size = New Size(200, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend NumberLabel As New Label With {.Text = "Record number", .Location = New Point(12, 42), .AutoSize = True}
    Friend NumberBox As New TextBox With {.Location = New Point(110, 39), .Size = New Size(100, 20)}
    Friend WithEvents DeleteButton As New Button With {.Text = "Delete", .Location = New Point(12, 72), .AutoSize = True}
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .Location = New Point(100, 72), .AutoSize = True, .DialogResult = DialogResult.Cancel}
    Friend ResultLabel As New Label With {.Location = New Point(12, 108), .Size = New Size(300, 20)}

    ''' <summary>The kinds of record, each with the routine that deletes one.</summary>
    Friend ReadOnly Deletes As New Dictionary(Of String, Func(Of Integer, Boolean)) From {
        {"Transaction", AddressOf LedgerMaintenance.DeleteHeaderTransaction},
        {"Sales transaction", AddressOf LedgerMaintenance.DeleteSalesTransaction},
        {"Sales order", AddressOf LedgerMaintenance.DeleteSaleOrder},
        {"Sales order item", AddressOf LedgerMaintenance.DeleteSaleOrderItem},
        {"Purchase order", AddressOf LedgerMaintenance.DeletePurchaseOrder},
        {"Purchase order item", AddressOf LedgerMaintenance.DeletePurchaseOrderItem},
        {"Invoice", AddressOf LedgerMaintenance.DeleteInvoice},
        {"Inventory item", AddressOf LedgerMaintenance.DeleteInventoryItem},
        {"Stock", AddressOf LedgerMaintenance.DeleteStock},
        {"Access data", AddressOf LedgerMaintenance.DeleteAccessData}}

    Public Sub New()
        Me.Text = "Transaction deleter"
        Me.ClientSize = New Size(330, 140)
        ' The choices are the keys of Deletes, and the click handler looks up the same text.
        ' Adding an entry to Deletes therefore adds a choice with its routine.
        KindCombo.Items.AddRange(Deletes.Keys.ToArray())
        ' Selecting the first entry means SelectedItem is never Nothing when Delete is clicked.
        ' DropDownList keeps the user to the listed keys, so the lookup cannot miss.
        KindCombo.SelectedIndex = 0
        Me.Controls.AddRange(New Control() {KindLabel, KindCombo, NumberLabel, NumberBox, DeleteButton, CloseButton, ResultLabel})
        ' Esc acts as a click on CloseButton, whose Cancel result ends the dialog when the form is
        ' shown modally.
        Me.CancelButton = CloseButton
    End Sub

    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Dim number As Integer
        ' Text that is not a whole number, and any number below 1 (for example "abc", "0" or
        ' "-3"), gets the message and nothing is deleted.
        If Not Integer.TryParse(NumberBox.Text, number) OrElse number < 1 Then
            MessageBox.Show("Enter the number of the record to delete.", Me.Text)
            Return
        End If
        Try
            ' The routine for the chosen kind is called with the number. For "Invoice" and 42,
            ' DeleteInvoice(42) runs, and True shows "Deleted." while False shows "Not deleted.".
            ResultLabel.Text = If(Deletes(CStr(KindCombo.SelectedItem))(number), "Deleted.", "Not deleted.")
        Catch ex As Exception
            ' An exception from the routine is shown in the label, not as a message box, and the
            ' form stays open for another try.
            ResultLabel.Text = ex.Message
        End Try
    End Sub

End Class
