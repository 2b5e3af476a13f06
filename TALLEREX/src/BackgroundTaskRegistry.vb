Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports AdvantageCommonCode
Imports System.Threading

#Region "FUNCTIONS"
''' <summary>
''' ActiveTasks holds the tasks running now. ActiveTaskNames only buffers the codes that are saved
''' to or read from settings.
''' </summary>
Friend Module BackgroundTaskRegistry

    Friend PrimaryTask As BackgroundTask = Nothing
    Friend SecondaryTask As BackgroundTask = Nothing
    Friend ActiveTasks As New List(Of BackgroundTask)
    Friend ActiveTaskNames As New List(Of String)   ' Holds list of tasks to be reinitiated on application re-starting.

#Region "METHODS CALLED BY THREADS TO ADD AND REMOVE THEMSELVES FROM TH BACKGROUND TASK LIST"

    ''' <summary>
    ''' Void function called by a thread to end a background task.
    ''' </summary>
    ''' <param name="TaskName"></param>
    Friend Sub RemoveTasksByName(ByVal TaskName As BackgroundThreadTaskName)

        ' An index loop is used because removing items from a List inside For Each throws
        ' InvalidOperationException. i moves on only when nothing was removed, so neighbouring
        ' entries with the same name are all removed.
        Dim i As Integer = 0
        Do While i < ActiveTasks.Count
            If ActiveTasks(i).Name = TaskName Then ActiveTasks.RemoveAt(i) Else i += 1
        Loop

    End Sub
#End Region

#Region "METHODS CALLED BY THE PARENT APPLICATION TO PAUSE"

    ''' <summary>
    ''' Sub first stores the Task then abort the thread then sets it to nothing.
    ''' </summary>
    ''' <param name="endTaskPrompt"></param>
    Friend Sub StopAllTasks(ByVal endTaskPrompt As Boolean)

        ' With no running tasks, nothing is saved and no prompt is shown, so any list saved
        ' earlier stays as it is.
        If ActiveTasks.Count > 0 Then

            ' State is saved before the prompt, so the tasks restart on the next launch even if
            ' the user picks Cancel and the threads keep running.
            SaveTaskState() 'Save a list of currently running threads to AdvantageParameter

            Settings.saveSettings()

            If endTaskPrompt Then
                ' Only OK goes on to abort the threads. Cancel or closing the box returns and
                ' leaves them running.
                If MessageBox.Show("There are currently some running background tasks." & vbCrLf & "Terminating the application could lead to data corruption." &
                                                                vbCrLf & vbCrLf & "Do you wish to end all Background Tasks before exiting?", "Sage People Functions",
                                        MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then Exit Sub
            End If

            'Abort all threads
            For Each task In ActiveTasks
                ' Each abort has its own Try, so one failing thread does not stop the rest. The
                ' aborted tasks stay in ActiveTasks.
                Try
                    task.BackgroundThread.Abort()
                    task.BackgroundThread = Nothing
                    task = Nothing
                Catch
                End Try
            Next task

        End If
    End Sub

    ''' <summary>
    ''' Function to serialize the list of Task names.
    ''' </summary>
    ''' <returns></returns>
    Friend Function SerializeTaskNames() As String

        ' Converting list object to json string 
        Return JsonConvert.SerializeObject(ActiveTaskNames, AppEnvironment.JsonSettings)

    End Function
#End Region

#Region "METHODS TO INITIATE THREADS"

    ''' <summary>
    ''' Sub to store a list of Tasks to AdvantageParameter.
    ''' </summary>
    Friend Sub SaveTaskState()

        ' Cleared first so the saved list matches only the tasks running now, one entry per task.
        ActiveTaskNames.Clear()

        For Each task In ActiveTasks
            ' The saved value is the task's toString code, not the enum name.
            ActiveTaskNames.Add(task.toString)
        Next task

        Settings.setGlobalParameter(Settings.AdvantageParameterName.AutomationTasks, SerializeTaskNames())

    End Sub

    ''' <summary>
    ''' Sub to load the list of tasks from AdvantageParameter.
    ''' </summary>
    ''' <param name="json"></param>
    Friend Sub RestoreTaskNames(ByVal json As String)

        ' JSON that is not an array fails the cast and throws. If deserializing gives Nothing, the
        ' earlier list is kept.
        Dim result As JArray = CType(JsonConvert.DeserializeObject(json, AppEnvironment.JsonSettings), JArray)

        If result IsNot Nothing Then
            ActiveTaskNames = result.ToObject(Of List(Of String))()
        End If

        ' Makes sure later loops never see Nothing.
        If ActiveTaskNames Is Nothing Then ActiveTaskNames = New List(Of String) From {}
    End Sub

    ''' <summary>
    ''' Void function which re-starts all Tasks from the reminders list object.
    ''' </summary>
    Friend Sub RunSavedTasks()

        For Each taskName As String In ActiveTaskNames
            ' Enum.Parse throws on text that is neither a member name nor a number. One bad entry
            ' then stops the loop, leaves the tasks after it unstarted, and skips the clear and
            ' save below.
            Select Case [Enum].Parse(GetType(BackgroundThreadTaskName), taskName)
                Case BackgroundThreadTaskName.ACT_NOTE_ADDITION : BackgroundFileImporter.StartBackgroundThread()
                Case BackgroundThreadTaskName.MONITOR_OUTSTANDING_INVOICES : OutstandingInvoiceJob.StartMonitorThread()

            End Select
        Next

        ' After re-initiating all running threads, clear the list
        ActiveTaskNames.Clear()

        ' The empty list is written back so the same tasks are not started again from old
        ' settings. Tasks started here are saved again only at the next StopAllTasks.
        Settings.setGlobalParameter(Settings.AdvantageParameterName.AutomationTasks, SerializeTaskNames())
        Settings.saveSettings()

    End Sub

#End Region

#Region "CLASS FOR STORING RUNNING BACKGROUND TASK DATA"
    ''' <summary>
    ''' A class for storing running background task data.
    ''' </summary>
    Public NotInheritable Class BackgroundTask

        ''' <summary>
        ''' A identifier for the background task.
        ''' </summary>
        Private _TaskName As BackgroundThreadTaskName
        ''' <summary>
        ''' A reference to the thread.
        ''' </summary>
        Private _TaskThread As Threading.Thread

        ''' <summary>
        ''' Constructor.
        ''' </summary>
        ''' <param name="taskName"></param>
        ''' <param name="taskThread"></param>
        Friend Sub New(ByVal taskName As BackgroundThreadTaskName, ByRef taskThread As Threading.Thread)

            ' Name can only be set here. BackgroundThread can be changed later and is set to
            ' Nothing after an abort.
            Me.Name = taskName
            Me.BackgroundThread = taskThread

        End Sub

        ''' <summary>
        ''' Name of the task.
        ''' </summary>
        ''' <returns></returns>
        Friend Property Name() As BackgroundThreadTaskName
            Get
                Return _TaskName
            End Get
            Private Set(value As BackgroundThreadTaskName)
                _TaskName = value
            End Set
        End Property
        ''' <summary>
        ''' Thread in which the Task is running.
        ''' </summary>
        ''' <returns></returns>
        Friend Property BackgroundThread() As Threading.Thread
            Get
                Return _TaskThread
            End Get
            Set(value As Threading.Thread)
                _TaskThread = value
            End Set
        End Property

        ''' <summary>
        ''' Override of the toString() method.
        ''' </summary>
        ''' <returns></returns>
        Public Overrides Function toString() As String
            ' These codes are what SaveTaskState writes to settings. A name not listed gives an
            ' empty string.
            Select Case Name
                Case BackgroundThreadTaskName.ACT_NOTE_ADDITION : Return "2"
                Case BackgroundThreadTaskName.MONITOR_OUTSTANDING_INVOICES : Return "4"
                Case Else : Return String.Empty
            End Select
        End Function

    End Class
#End Region

    Friend Enum BackgroundThreadTaskName
        ACT_NOTE_ADDITION = 2
        MONITOR_OUTSTANDING_INVOICES = 4
    End Enum

End Module
#End Region
