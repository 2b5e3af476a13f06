Imports AdvantageCommonCode

''' <summary>
''' Shows the serial number and activation key that register the accounts package's data objects
''' for the company's accounts version.
''' </summary>
Public Class FrmRegisterSdo
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Public Sub New()
        Dim version As Integer = SageAccountsSession.GetCompanyVersion()
        Me.Text = "Register"
        Me.ClientSize = New Size(420, 130)
        Me.Controls.Add(New Label With {.AutoSize = True, .Location = New Point(12, 12),
                                        .Text = "Serial number: " & Licencing.Licence.getSerialNumber(version) & vbNewLine & "Activation key: " & Licencing.Licence.getActivationKey(version)})
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(12, 80)}
        Me.Controls.Add(ok)
        Me.AcceptButton = ok
    End Sub

End Class
