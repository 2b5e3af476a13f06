' Sends three button clicks elsewhere: two handlers each build an ExportRunner with its own
' ExportMode, and the third calls UpdateRunner's restore with confirmation.
Imports System.Windows.Forms
Public Class FrmPayrollExporter
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnIntegration_Click(sender As Object, e As EventArgs) Handles btnIntegration.Click
        Dim AdvantageFieldAudits = New ExportRunner(ExportRunner.ExportMode.FieldAudits)
    End Sub

    ''' <summary>
    ''' Although named for generating a file, this handler runs the restore path, not an export.
    ''' </summary>
    Private Sub btnGenerateFile_Click(sender As Object, e As EventArgs) Handles btnGenerateFile.Click
        UpdateRunner.RunRestoreWithConfirmation()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim PayrollFromAdp = New ExportRunner(ExportRunner.ExportMode.GetPayrollFromAdp)
    End Sub

End Class
