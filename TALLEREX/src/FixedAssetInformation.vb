''' <summary>
''' One fixed asset, new (OperatingCodeId 0) or of the register: its reference (the invoice it was
''' bought on), supplier, description, nominal account, date, cost and whether it is sold. The
''' callers set OperatingCodeId and AssetStatus, then show the dialog.
''' </summary>
Public Class FixedAssetInformation
    Inherits Form

    ''' <summary>
    ''' 0 means a new asset. After a save it holds the saved item's Id, so reopening the dialog
    ''' looks up that same item.
    ''' </summary>
    Friend OperatingCodeId As Integer
    Friend AssetStatus As String = String.Empty

    Friend ReferenceBox As New TextBox With {.Location = New Point(130, 12), .Size = New Size(200, 20)}
    Friend SupplierCombo As New ComboBox With {.Location = New Point(130, 39), .Size = New Size(200, 21)}
    Friend DescriptionBox As New TextBox With {.Location = New Point(130, 66), .Size = New Size(200, 20)}
    Friend NominalCombo As New ComboBox With {.Location = New Point(130, 93), .Size = New Size(200, 21)}
    Friend DatePicker As New DateTimePicker With {.Location = New Point(130, 120), .Size = New Size(200, 20), .Format = DateTimePickerFormat.Short}
    Friend CostBox As New TextBox With {.Location = New Point(130, 147), .Size = New Size(100, 20)}
    Friend SoldCheck As New CheckBox With {.Text = "Sold", .Location = New Point(130, 174), .AutoSize = True}
    Friend WithEvents SaveButton As New Button With {.Text = "Save", .Location = New Point(12, 204), .AutoSize = True}
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .Location = New Point(100, 204), .AutoSize = True, .DialogResult = DialogResult.Cancel}

    Private item As CodeData.CodeItem

    Public Sub New()
        Me.Text = "Fixed asset"
        Me.ClientSize = New Size(350, 240)
        Dim y As Integer = 15
        For Each caption In {"Reference", "Supplier", "Description", "Nominal code", "Date", "Cost"}
            Me.Controls.Add(New Label With {.Text = caption, .Location = New Point(12, y), .AutoSize = True})
            y += 27
        Next
        Me.Controls.AddRange(New Control() {ReferenceBox, SupplierCombo, DescriptionBox, NominalCombo, DatePicker, CostBox, SoldCheck, SaveButton, CloseButton})
        Me.CancelButton = CloseButton
    End Sub

    ''' <summary>Each time the dialog opens it shows the asset of OperatingCodeId, or a new one.</summary>
    Private Sub FixedAssetInformation_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        ' The two-argument If falls back to a fresh CodeItem when the lookup returns Nothing, so
        ' an unknown id also opens a blank asset.
        item = If(CodeData.getFixedAssetDataItem(OperatingCodeId), New CodeData.CodeItem)
        SupplierCombo.Items.Clear()
        ' Both combo lists are refilled from the current supplier and nominal references on every
        ' opening. The text can still be typed freely and is saved exactly as typed.
        SupplierCombo.Items.AddRange(AppServices.MyForms.Data().SupplierCodesDirect.Select(Function(s) CObj(s.ACCOUNT_REF)).ToArray())
        NominalCombo.Items.Clear()
        NominalCombo.Items.AddRange(AppServices.MyForms.Data().NominalCodes.Select(Function(n) CObj(n.ACCOUNT_REF)).ToArray())
        ReferenceBox.Text = item.InvoiceNumber
        SupplierCombo.Text = item.SupplierCode
        DescriptionBox.Text = item.Description
        NominalCombo.Text = item.NominalCode
        DatePicker.Value = item.PostDate
        CostBox.Text = item.TotalAmount.ToString()
        SoldCheck.Checked = item.Sold
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        Dim cost As Double
        ' A save needs a non-blank reference and a cost that Double.TryParse accepts in the
        ' current culture. On failure nothing on item changes.
        If ReferenceBox.Text.Trim() = String.Empty OrElse Not Double.TryParse(CostBox.Text, cost) Then
            MessageBox.Show("Enter the asset's reference and its cost as a number.", Me.Text)
            Return
        End If
        item.InvoiceNumber = ReferenceBox.Text.Trim()
        item.SupplierCode = SupplierCombo.Text
        item.Description = DescriptionBox.Text
        item.NominalCode = NominalCombo.Text
        item.PostDate = DatePicker.Value.Date
        item.TotalAmount = cost
        ' The undepreciated amount is recomputed from the new cost. For example, a cost of 1000
        ' with 250 already depreciated leaves 750.
        item.UndepreciatedAmount = cost - item.CumulativeDepreciation
        item.Sold = SoldCheck.Checked
        CodeData.updateFixedAssetDataItem(item)
        ' Read after updateFixedAssetDataItem has run on item, so the dialog's id follows the item
        ' just saved.
        OperatingCodeId = item.Id
        DialogResult = DialogResult.OK
    End Sub

End Class
