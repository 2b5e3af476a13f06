''' <summary>
''' Prepares the folder in the data folder that the program's core SQL scripts are saved in. The
''' scripts' own text is not part of the source.
''' </summary>
Friend Module SqlScripting

    Friend Sub saveCoreScripts()
        IO.Directory.CreateDirectory(IO.Path.Combine(AppEnvironment.CommonDataFolder, "Scripts"))
    End Sub

End Module
