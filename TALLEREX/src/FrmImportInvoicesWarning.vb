' Shows a dialog that closes with OK or Cancel as its DialogResult. AddFileButtons fills
' FileButtonsPanel with one flat button per given string.
Imports System.Windows.Forms

Public Class FrmImportInvoicesWarning
    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds one button per string, in list order, and no buttons for an empty list. The buttons get
    ''' no click handler.
    ''' </summary>
    Friend Sub AddFileButtons(ByVal listd As List(Of String))
        For Each str As String In listd
            Dim height As Integer = 25
            ' Strings longer than 50 characters get a 50-pixel button instead of 25, giving long
            ' text room for a second line.
            If str.Length > 50 Then
                height = 50
            End If
            Dim NB As New Button()
            NB.Text = str
            NB.Anchor = AnchorStyles.Left
            ' Each button is 26 pixels narrower than the panel.
            NB.Size = New Size((Me.FileButtonsPanel.Width - 26), height)
            NB.FlatStyle = FlatStyle.Flat
            NB.FlatAppearance.MouseOverBackColor = Color.MediumSeaGreen
            NB.FlatAppearance.MouseOverBackColor = Color.MediumSeaGreen
            NB.FlatAppearance.BorderSize = 0
            Me.FileButtonsPanel.Controls.Add(NB)
        Next
    End Sub
End Class
