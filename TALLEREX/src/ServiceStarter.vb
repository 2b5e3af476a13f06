''' <summary>
''' Sets up the accounts session's shared data objects at start, in three stages, so that
''' OpenSession finds its version lists in place: the company versions allowed in exclusive mode
''' (none set), the accounts editions the program works with (those it names), then the loaded flag.
''' </summary>
Friend Module ServiceStarter

    Friend Sub StartFirstStage()
        SageAccountsSession.SetAllowedVersions(New List(Of Integer))
    End Sub

    Friend Sub StartSecondStage()
        SageAccountsSession.SetUnsupportedVersionCodes(New List(Of Integer) From {1, 2, 4, 128})
    End Sub

    Friend Sub StartThirdStage()
        SageAccountsSession.SetLoaded(True)
    End Sub

End Module
