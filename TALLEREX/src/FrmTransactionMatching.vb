''' <summary>
''' Imports a sheet of matched transactions: Import reads and verifies it, and shows the rows
''' in error.
''' </summary>
Public Class FrmTransactionMatching
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>
    ''' One Error column is added in New; read-only with no blank new row, so the grid only shows
    ''' rows the code puts in it.
    ''' </summary>
    Friend WithEvents DataGridViewErrorMessage As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .ReadOnly = True}
    Friend WithEvents panelFooter As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
    Friend WithEvents progress As New ProgressBar With {.Dock = DockStyle.Fill}
    Friend WithEvents lblProgress As New Label With {.Dock = DockStyle.Left, .Width = 200}
    Friend WithEvents ImportButton As New Button With {.Text = "Import"}
    ''' <summary>
    ''' Clicking it sets the form's DialogResult to Cancel, which closes the form when it is shown
    ''' modally.
    ''' </summary>
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.ClientSize = New Size(640, 420)
        DataGridViewErrorMessage.Columns.Add("Error", "Error")
        panelFooter.Controls.AddRange(New Control() {progress, lblProgress})
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40}
        buttons.Controls.AddRange(New Control() {ImportButton, CloseButton})
        ' Later-added controls dock first, so the button strip takes the bottom edge, the footer
        ' sits above it, and the grid fills what is left.
        Me.Controls.Add(DataGridViewErrorMessage)
        Me.Controls.Add(panelFooter)
        Me.Controls.Add(buttons)
        Me.CancelButton = CloseButton
    End Sub

    Private Sub ImportButton_Click(sender As Object, e As EventArgs) Handles ImportButton.Click
        ' The form closes with OK only when the import returns True; otherwise it stays open.
        If TransactionMatchingFlow.RunSpreadsheetImport() Then Me.DialogResult = DialogResult.OK
    End Sub

End Class
