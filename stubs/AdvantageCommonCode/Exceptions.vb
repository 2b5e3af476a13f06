' Stand-in for the maker's AdvantageCommonCode exception types (not served).
Namespace AdvantageCommonCode

    ''' <summary>An error that ends the start.</summary>
    Public Class FatalException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>An error the caller recovers from, such as a cancelled dialog.</summary>
    Public Class RecoverableException
        Inherits Exception
        ''' <summary>A quiet stop: no message to show.</summary>
        Public Sub New()
            MyBase.New(String.Empty)
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>The accounts data is open in exclusive mode elsewhere, so no session can be opened.</summary>
    Public Class SageAccountsExclusiveModeException
        Inherits Exception
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
