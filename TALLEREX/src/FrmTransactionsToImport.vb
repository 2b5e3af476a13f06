''' <summary>
''' Lists the transactions waiting to be imported; Import takes them in, Close leaves them.
''' </summary>
Public Class FrmTransactionsToImport
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Friend WithEvents dgvData As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .ReadOnly = True}
    Friend WithEvents _btShowHide_Base As New Button With {.Text = "Show all"}
    ''' <summary>
    ''' Import and Close only set the dialog result (OK or Cancel) for the caller of ShowDialog; the
    ''' form imports nothing itself.
    ''' </summary>
    Friend WithEvents _btImport_Base As New Button With {.Text = "Import", .DialogResult = DialogResult.OK}
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.ClientSize = New Size(640, 420)
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40}
        buttons.Controls.AddRange(New Control() {_btImport_Base, _btShowHide_Base, CloseButton})
        ' The fill grid is added before the bottom panel, so the panel docks first and the grid
        ' fills only the space above it.
        Me.Controls.Add(dgvData)
        Me.Controls.Add(buttons)
        Me.CancelButton = CloseButton
    End Sub

End Class
