Partial Module SettingsRegistrar

    ''' <summary>Registrars RegisterAll calls whose parameters are not part of the program's source.</summary>
    Private Sub RegisterAdditionalSettings()
    End Sub

    Private Sub RegisterExtraSettings()
    End Sub

    Private Sub RegisterForOrigin(ByVal origin As LineItemFunctions.ImportOrigin)
    End Sub

    Private Sub RegisterImportOriginSettings(ByVal origin As LineItemFunctions.ImportOrigin)
    End Sub

End Module
