' Thin client for a server-side background service. Each member builds a ServerRequestMessage that
' carries a looked-up command string plus the service, task or table names. It sends the message
' through ServerMessage(Of ResponseMessage) with the same two arguments each time. The two query
' functions return one flag from the response, and the command subs ignore the response.
Imports AdvantageCommonCode.ServerCommunication

Friend Module BackgroundServiceClient
    Friend Function IsBackgroundServiceRunning(
        ByVal serviceName As String
    ) As Boolean
        Dim request As New ServerRequestMessage
        ' The command string alone selects the server action. The other fields only identify which
        ' service the action applies to.
        request.command = StringTable.Lookup(-1251481726)
        request.backgroundServiceName = serviceName

        ' The result is read straight from the response, so the value depends on how
        ' sendWithErrorHandler behaves on failure.
        Return New ServerMessage(Of ResponseMessage)(request, 4) _
            .sendWithErrorHandler(True).isBackgroundServiceRunning
    End Function

    Friend Sub SendServiceCommand(
        ByVal serviceName As String
    )
        Dim request As New ServerRequestMessage
        request.command = StringTable.Lookup(-1251481759)
        request.backgroundServiceName = serviceName

        Call New ServerMessage(Of ResponseMessage)(request, 4) _
            .sendWithErrorHandler(True)
    End Sub

    Friend Sub SendUserToBackgroundService(
        ByVal serviceName As String
    )
        Dim request As New ServerRequestMessage
        request.command = StringTable.Lookup(-1251481788)
        ' Along with the service name, the id of the currently licensed user is sent.
        request.userId = AdvantageCommonCode.Licencing.Licence.getUser().id
        request.backgroundServiceName = serviceName

        Call New ServerMessage(Of ResponseMessage)(request, 4) _
            .sendWithErrorHandler(True)
    End Sub

    Friend Function IsFollowOnTaskSet(
        ByVal taskName As String,
        ByVal tableName As String
    ) As Boolean
        Dim request As New ServerRequestMessage
        request.command = StringTable.Lookup(-1251481800)
        request.taskName = taskName
        request.table = tableName

        ' Returns the follow-on flag for the named task and table pair.
        Return New ServerMessage(Of ResponseMessage)(request, 4) _
            .sendWithErrorHandler(True).isFollowOnTaskSetToRun
    End Function

    Friend Sub SendTaskCommand(
        ByVal taskName As String,
        ByVal tableName As String
    )
        Dim request As New ServerRequestMessage
        request.command = StringTable.Lookup(-1251481840)
        request.taskName = taskName
        request.table = tableName

        Call New ServerMessage(Of ResponseMessage)(request, 4) _
            .sendWithErrorHandler(True)
    End Sub

    Friend Sub SendTableTaskCommand(
        ByVal taskName As String,
        ByVal tableName As String
    )
        Dim request As New ServerRequestMessage
        request.command = StringTable.Lookup(-1251481848)
        request.taskName = taskName
        request.table = tableName

        Call New ServerMessage(Of ResponseMessage)(request, 4) _
            .sendWithErrorHandler(True)
    End Sub
End Module
