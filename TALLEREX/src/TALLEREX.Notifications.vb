' Holds module-level notification state and declares Friend entry points for sending, queueing,
' retrying, logging and timing notifications to users. The state is a StringTable string, an
' interval set to 60, and a per-key dictionary of sent times with a changed flag. NotificationUser
' carries a name and email address, copied from a User or set through properties.
Imports Newtonsoft.Json
Imports AdvantageCommonCode.Licencing
Imports System.Reflection

Module Notifications

  Dim landing As String = StringTable.Lookup(-1251643447)
  Dim emailSendIntervalMINUTES As Integer = 60


  ''' <summary>
  ''' Starts as Nothing, so code using it must create it first.
  ''' </summary>
  Dim notificationSentTimeDictionary As Dictionary(Of String, DateTime) = Nothing
  Dim notificationSentTimeDictionaryChanged As Boolean = False

  Friend Sub SendNotification(user As NotificationUser, msg As String, sendEmail As Boolean, fieldType As Integer)

  End Sub

  Friend Function GetNotificationUsers(ByVal userEmailAddress As String, ByVal includeUserInNotification As Boolean) As List(Of NotificationUser)
    Return Nothing
  End Function


  Friend Sub QueueNotification(ByVal user As NotificationUser, ByVal itemID As String, ByVal alertType As Integer)

  End Sub


  Friend Sub RetryNotification(ByVal user As NotificationUser, ByVal itemID As String, ByVal alertType As Integer)

  End Sub

  Friend Sub SetReminderIntervalMinutes(ByVal minutes As Integer)
  End Sub

  Friend Sub SendLicenceNotice(ByVal user As User, ByVal taskID As Integer)
  End Sub

  Friend Sub LogNotification(ByVal fieldValue As String, ByVal fieldType As Integer, ByVal alertType As Integer, ByVal message As String)
  End Sub

  ''' <summary>
  ''' Return Nothing from a DateTime function yields DateTime.MinValue, not a null reference.
  ''' </summary>
  Friend Function GetLastNotificationTime(ByVal userEmailAddress As String, ByVal alertType As Integer) As DateTime
    Return Nothing
  End Function

  Friend Sub RecordNotificationTime(ByVal userEmailAddress As String, ByVal timeValue As Date, ByVal alertType As Integer)
  End Sub

  Public NotInheritable Class NotificationsContext
    Public Sub New()
    End Sub
  End Class

  <Serializable>
  <Obfuscation(ApplyToMembers:=True, Exclude:=True, Feature:="renaming", StripAfterObfuscation:=False)>
  Public Class NotificationUser
    Private _name As String
    Private _emailAddress As String

    ''' <summary>
    ''' Leaves name and emailAddress as Nothing until they are set.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' userToCreateFrom must not be Nothing, or reading its name throws NullReferenceException.
    ''' </summary>
    Public Sub New(ByVal userToCreateFrom As User)
      name = userToCreateFrom.name
      emailAddress = userToCreateFrom.emailAddress
    End Sub

    ''' <summary>
    ''' Json.NET uses these lower-case property names as keys by default.
    ''' </summary>
    Public Property name As String
      Get
        Return _name
      End Get
      Set(value As String)
        _name = value
      End Set
    End Property

    Public Property emailAddress As String
      Get
        Return _emailAddress
      End Get
      Set(value As String)
        _emailAddress = value
      End Set
    End Property
  End Class

End Module
