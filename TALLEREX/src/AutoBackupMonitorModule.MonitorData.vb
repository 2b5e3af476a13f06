Partial Module AutoBackupMonitor

    ''' <summary>The settings the monitor keeps: the users from the server and the post-backup actions.</summary>
    Private Const REGISTRY_TO_SAVE_AUTO_BACKUP_USERS_RETRIEVED_FROM_SERVER As String = "AUTO_BACKUP_USERS_RETRIEVED_FROM_SERVER"
    ''' <summary>
    ''' This key is the one above with "_LIST" added, so the two differ only by that suffix.
    ''' </summary>
    Private Const REGISTRY_TO_SAVE_AUTO_BACKUP_USERS_RETRIEVED_FROM_SERVER_LIST As String = "AUTO_BACKUP_USERS_RETRIEVED_FROM_SERVER_LIST"
    ''' <summary>
    ''' These four action keys are Friend, so other code in the assembly can use them. They match
    ''' the four fields of PostBackupActions.
    ''' </summary>
    Friend Const REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_TO_TAKE_KEY As String = "AUTO_BACKUP_ACTION_TO_TAKE"
    Friend Const REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_MOVE_TO_FOLDER_KEY As String = "AUTO_BACKUP_ACTION_MOVE_TO_FOLDER"
    Friend Const REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_MAINTAIN_MAX_FOLDER_SIZE As String = "AUTO_BACKUP_ACTION_MAINTAIN_MAX_FOLDER_SIZE"
    Friend Const REGISTRY_TO_SAVE_AUTO_BACKUP_ACTION_MAXIMUM_FOLDER_SIZE_MB As String = "AUTO_BACKUP_ACTION_MAXIMUM_FOLDER_SIZE_MB"
    ''' <summary>
    ''' Both message prefixes end with ": " so that the detail can be appended straight after them.
    ''' </summary>
    Private Const ERROR_MESSAGE As String = "The auto backup monitor failed: "
    Private Const CUSTOMER_SUPPORT_NOTIFICATION_MESSAGE As String = "Send this log to customer support. Time: "
    ''' <summary>
    ''' Two-digit day, the culture's short month name, four-digit year and 24-hour time with
    ''' seconds.
    ''' </summary>
    Private Const TIME_DISPLAY_FORMAT As String = "dd-MMM-yyyy HH:mm:ss"

    Partial Friend NotInheritable Class MonitorData

        ''' <summary>
        ''' The list reference passes straight through without a copy, so callers share one list,
        ''' and Nothing is kept as is.
        ''' </summary>
        Friend Property UsersToBeNotified As List(Of AutoBackupFunctions.UserToBeNotified)
            Get
                Return usersToBeNotifiedValue
            End Get
            Set(value As List(Of AutoBackupFunctions.UserToBeNotified))
                usersToBeNotifiedValue = value
            End Set
        End Property

        Friend Property SendNotifications As Boolean
            Get
                Return sendNotificationsValue
            End Get
            Set(value As Boolean)
                sendNotificationsValue = value
            End Set
        End Property

        ''' <summary>
        ''' The same holds here: the object is stored and returned by reference.
        ''' </summary>
        Friend Property PostBackupActions As AutoBackupFunctions.PostBackupActions
            Get
                Return postBackupActionsValue
            End Get
            Set(value As AutoBackupFunctions.PostBackupActions)
                postBackupActionsValue = value
            End Set
        End Property

    End Class

End Module
