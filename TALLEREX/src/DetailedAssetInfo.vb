''' <summary>The depreciation dialog of the fixed-asset register.</summary>
Friend Module DetailedAssetInfo

    Private form As FrmAssetDepreciation

    ''' <summary>The one depreciation dialog, made again once it has been disposed.</summary>
    Friend ReadOnly Property DetailedFixedAssetsForms As FrmAssetDepreciation
        Get
            If form Is Nothing OrElse form.IsDisposed Then form = New FrmAssetDepreciation
            Return form
        End Get
    End Property

End Module

''' <summary>
''' An asset's cost, depreciation so far and what is left; posting a depreciation adds it to the
''' depreciation and takes it off what is left. The callers set SageOperatingCodeId (the asset's id)
''' and SageYear (its reference), then show the dialog.
''' </summary>
Public Class FrmAssetDepreciation
    Inherits Form

    Friend SageOperatingCodeId As Integer
    Friend SageYear As String = String.Empty

    Friend AmountsLabel As New Label With {.Location = New Point(12, 12), .Size = New Size(320, 60)}
    Friend DepreciationLabel As New Label With {.Text = "Depreciation", .Location = New Point(12, 83), .AutoSize = True}
    Friend DepreciationBox As New TextBox With {.Location = New Point(110, 80), .Size = New Size(100, 20)}
    Friend WithEvents PostButton As New Button With {.Text = "Post", .Location = New Point(220, 78), .AutoSize = True}
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .Location = New Point(12, 112), .AutoSize = True, .DialogResult = DialogResult.Cancel}

    Private item As CodeData.CodeItem

    Public Sub New()
        Me.Text = "Depreciation"
        Me.ClientSize = New Size(340, 150)
        Me.Controls.AddRange(New Control() {AmountsLabel, DepreciationLabel, DepreciationBox, PostButton, CloseButton})
        Me.CancelButton = CloseButton
    End Sub

    Private Sub ShowAmounts()
        AmountsLabel.Text = SageYear & " " & item.Description & vbNewLine & "Cost " & item.TotalAmount & vbNewLine &
            "Depreciation " & item.CumulativeDepreciation & vbNewLine & "Left " & item.UndepreciatedAmount
    End Sub

    Private Sub FrmAssetDepreciation_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        item = CodeData.getFixedAssetDataItem(SageOperatingCodeId)
        PostButton.Enabled = item IsNot Nothing
        If item Is Nothing Then
            AmountsLabel.Text = "The asset is not in the register."
        Else
            ShowAmounts()
        End If
    End Sub

    Private Sub PostButton_Click(sender As Object, e As EventArgs) Handles PostButton.Click
        Dim amount As Double
        If Not Double.TryParse(DepreciationBox.Text, amount) OrElse amount <= 0 OrElse amount > item.UndepreciatedAmount Then
            MessageBox.Show("Enter a depreciation above 0 and no more than what is left.", Me.Text)
            Return
        End If
        item.CumulativeDepreciation += amount
        item.UndepreciatedAmount = item.TotalAmount - item.CumulativeDepreciation
        CodeData.updateFixedAssetDataItem(item)
        DepreciationBox.Text = String.Empty
        ShowAmounts()
    End Sub

End Class
