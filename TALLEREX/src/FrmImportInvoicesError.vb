''' <summary>
''' Lists error lines as flat, borderless buttons in a panel, and closes when its close button is
''' pressed.
''' </summary>
Public Class FrmImportInvoicesError
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' New lines are appended to the existing ones without clearing them. Each button is 26 less
    ''' than the panel's width, and 50 high instead of 25 for lines over 50 characters.
    ''' </summary>
    Friend Sub ShowErrors(lines As List(Of String))
        For Each currentFilename In lines
            Dim dynamicHeigth = 25
            If currentFilename.Length > 50 Then
                dynamicHeigth = 50
            End If
            Dim lblFileName = New Button
            lblFileName.Text = currentFilename
            lblFileName.Anchor = AnchorStyles.Left
            lblFileName.Size = New Size(ErrorListPanel.Width - 26, dynamicHeigth)
            lblFileName.FlatStyle = FlatStyle.Flat
            lblFileName.FlatAppearance.MouseOverBackColor = Color.MediumSeaGreen
            lblFileName.FlatAppearance.MouseOverBackColor = Color.MediumSeaGreen
            lblFileName.FlatAppearance.BorderSize = 0
            ErrorListPanel.Controls.Add(lblFileName)
        Next

    End Sub

End Class
