Module ToolsLauncher

    ''' <summary>
    ''' ShowDialog blocks until the tools form is closed.
    ''' </summary>
    Friend Sub ShowToolsDialog()
        Dim AT As New TALLEREX.FrmAdvantageTools
        AT.ShowDialog()
    End Sub


End Module
