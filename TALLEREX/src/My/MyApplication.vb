' Routes the command line of a repeated launch to the already running main form through
' ShowWithArguments.
Namespace My

   Partial Friend Class MyApplication

      Private Sub MyApplication_StartupNextInstance(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
         Dim commandLine = e.CommandLine
         My.Forms.FrmMain.ShowWithArguments(commandLine)
      End Sub

   End Class

End Namespace
