Module BackgroundFileImporter
    Sub StartBackgroundThread()
    End Sub
End Module
