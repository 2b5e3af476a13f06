''' <summary>
''' Runs the program's late-bound work on the accounts package's data objects. While such work is
''' under way the helper is busy, and merges wait for it.
''' </summary>
Friend Module LateBindingHelper

    Private busy As Boolean = False

    Friend Function IsBusy() As Boolean
        Return busy
    End Function

End Module
