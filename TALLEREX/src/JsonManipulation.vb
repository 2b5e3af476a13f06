Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing

''' <summary>
''' Reads lists the maker's server keeps as JSON: the company's users.
''' </summary>
Friend Module JsonManipulation

    Public Class UsersRequestMessage
        Public command As String
    End Class

    Public Class UsersResponseMessage
        Public operationSucceeded As Boolean
        Public errorMessage As String
        Public users As List(Of User)
    End Class

    ''' <summary>The company's users; a failed answer is refused with the server's message.</summary>
    Friend Function getUsers() As List(Of User)
        Dim response = New ServerCommunication.ServerMessage(Of UsersResponseMessage)(New UsersRequestMessage With {.command = "*get_users*"}).sendWithErrorHandler(True)
        If Not response.operationSucceeded Then Throw New RecoverableException("The users could not be read from the server: " & response.errorMessage)
        Return If(response.users, New List(Of User))
    End Function

End Module
