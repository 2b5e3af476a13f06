''' <summary>
''' The disposal notes of an asset. The callers set OperatingCodeId (the asset's reference) and
''' TaxYear (its description), empty when no asset is chosen, then show the dialog.
''' </summary>
Public Class FixedAssetSageNotes
    Inherits Form

    Friend OperatingCodeId As String = String.Empty
    Friend TaxYear As String = String.Empty

    Friend AssetLabel As New Label With {.Location = New Point(12, 12), .Size = New Size(400, 20)}
    Friend NotesBox As New TextBox With {.Location = New Point(12, 36), .Size = New Size(400, 160), .Multiline = True, .ScrollBars = ScrollBars.Vertical}
    Friend WithEvents SaveButton As New Button With {.Text = "Save", .Location = New Point(12, 206), .AutoSize = True}
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .Location = New Point(100, 206), .AutoSize = True, .DialogResult = DialogResult.Cancel}

    Private items As List(Of CodeData.CodeItem)

    Public Sub New()
        Me.Text = "Disposal notes"
        Me.ClientSize = New Size(425, 240)
        Me.Controls.AddRange(New Control() {AssetLabel, NotesBox, SaveButton, CloseButton})
        Me.CancelButton = CloseButton
    End Sub

    Private Sub FixedAssetSageNotes_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        ' Takes every register item whose InvoiceNumber equals the reference. An empty reference
        ' matches nothing because of the second condition.
        items = CodeData.loadFixedAssetDataItems().Where(Function(i) i.InvoiceNumber = OperatingCodeId AndAlso OperatingCodeId <> String.Empty).ToList()
        ' With no match, Save stays disabled, so SaveButton_Click only runs over a non-empty list.
        SaveButton.Enabled = items.Count > 0
        AssetLabel.Text = If(items.Count > 0, OperatingCodeId & " " & TaxYear, "Choose an asset in the register first.")
        ' The box shows the first match's notes.
        NotesBox.Text = If(items.Count > 0, items(0).Notes, String.Empty)
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        ' The same text is written to every matched item, with one update call each, so assets
        ' sharing a reference end up with identical notes.
        For Each item In items
            item.Notes = NotesBox.Text
            CodeData.updateFixedAssetDataItem(item)
        Next
        DialogResult = DialogResult.OK
    End Sub

End Class
