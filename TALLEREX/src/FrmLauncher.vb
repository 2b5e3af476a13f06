' Launcher form that, on load, initializes the application, runs product loading and checks for
' updates, then opens settings, about and log screens from its buttons. A FatalException raised
' during loading is shown to the user and ends the program.
Imports AdvantageCommonCode

Public Class FrmLauncher
    Private Sub FrmLauncher_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            AppInitializer.InitializeApplication()
            LoadProducts()
            ' The update check runs only after initialization and product loading have finished
            ' without throwing.
            VersionChecking.autoCheckForUpdate(AppEnvironment.DefaultCaption, MyBase.ProductVersion, AppEnvironment.IsInitialized)
        Catch ex As FatalException
            MessageBox.Show(ex.Message, "Very Bad Error Has Occured", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End Try
    End Sub

    Private Sub LoadProducts()
        For Each packageNumber In Licencing.productList

        Next
    End Sub

    Private Sub SettingsButton_Click(sender As Object, e As EventArgs) Handles SettingsButton.Click
        ' Only the accountsDisconnectionRequired flag of the settings result decides whether the
        ' accounts session is reset.
        If AppEnvironment.CommonLibrary.showSettingsForm(0, 0, Nothing).accountsDisconnectionRequired = True Then
            SageAccountsSession.ResetSession()
        End If
    End Sub

    Private Sub AboutButton_Click(sender As Object, e As EventArgs) Handles AboutButton.Click
        ' Logging and the licence icon refresh happen only when the about form returns True.
        If AppEnvironment.CommonLibrary.showAboutForm(AppEnvironment.DefaultCaption, MyBase.ProductVersion, "Prototype test for the Complete Title backend.", "Productivity Suite", True) = True Then
            Logger.WriteLog(Logger.LogLevel.TRACE, "About screen viewed as requested from Launcher", 0, 0, 0)
            LicenceIconUpdater.UpdateIconsForLicence(String.Empty)
        End If
    End Sub

    Private Sub BtnShowLogs_Click(sender As Object, e As EventArgs) Handles LogsButton.Click
        AppEnvironment.CommonLibrary.showLogsForm()
    End Sub
End Class
