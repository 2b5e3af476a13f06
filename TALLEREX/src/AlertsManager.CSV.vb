''' <summary>
''' Exposes a parameterless Initialize routine whose body performs no work.
''' </summary>
Module StartupHooks

    Public Sub Initialize()
    End Sub


End Module
