''' <summary>
''' Opens the tools form modally and disposes of it once the dialog closes.
''' </summary>
Module ToolsLauncher

    Friend Sub ShowToolsDialog()
        Using AT As New TALLEREX.FrmAdvantageTools
            AT.ShowDialog()
        End Using
    End Sub


End Module
