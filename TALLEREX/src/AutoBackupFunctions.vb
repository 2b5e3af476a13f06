''' <summary>
''' The auto-backup monitor's settings as the maker's server keeps them: who is told of backups,
''' whether they are told, and what is done with the backups afterwards.
''' </summary>
Public Module AutoBackupFunctions

    ''' <summary>A user told of backup events; user id -1 is the customer manager.</summary>
    Public Class UserToBeNotified
        Public userId As Integer

        Friend Shared Function notificationListContainsUserId(ByVal users As List(Of UserToBeNotified), ByVal userId As Integer) As Boolean
            Return users IsNot Nothing AndAlso users.Any(Function(u) u.userId = userId)
        End Function
    End Class

    ''' <summary>What is done with the backups after each one.</summary>
    Public Class PostBackupActions
        Public actionToTake As String = String.Empty
        Public moveBackupsToFolder As String = String.Empty
        Public maintainMaximumBackupFolderSize As Boolean
        Public maximumBackupFolderSizeMb As Integer
    End Class

    Public Class AutoBackupMonitorRequestMessage
        Public command As String
        Public usersToBeNotified As List(Of UserToBeNotified)
        Public sendNotifications As Boolean
        Public thePostBackupActions As PostBackupActions
    End Class

    Public Class AutoBackupMonitorMessage
        Public operationSucceeded As Boolean
        Public errorMessage As String
        Public usersToBeNotified As List(Of UserToBeNotified)
        Public sendNotifications As Boolean
        Public thePostBackupActions As PostBackupActions
    End Class

End Module
