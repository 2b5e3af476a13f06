Partial Module CommonUtilities
    ''' <summary>
    ''' Created once and reused. Random instances created in quick succession can share a time-based
    ''' seed and repeat the same values.
    ''' </summary>
    Private randomGenerator As System.Random = Nothing

    Friend Sub AddIfEmpty(ByVal UserVariable As String, ByVal PropertyName As String, ByRef Errors As List(Of String))
        ' Nothing and "" both count as empty; whitespace does not.
        If UserVariable Is Nothing OrElse UserVariable.Equals(String.Empty) Then
            Errors.Add(PropertyName & " was empty")
        End If
    End Sub

    Friend Sub AddIfNegative(ByVal UserVariable As Double, ByVal PropertyName As String, ByRef Errors As List(Of String))
        If UserVariable < 0 Then
            Errors.Add(PropertyName & " was empty")
        End If
    End Sub

    'Converts a UTF8 byte array into a string
    Friend Function BytesToUtf8(ByVal bytes As Byte()) As String
        ' Invalid byte sequences decode to U+FFFD instead of throwing. A leading byte order mark
        ' is not stripped.
        Return (New System.Text.UTF8Encoding()).GetString(bytes)
    End Function

    'Converts a byte array using a WINDOWS-1252 Encoding into a string
    Friend Function BytesToAnsi(ByVal bytes As Byte()) As String
        Return System.Text.Encoding.GetEncoding(1252).GetString(bytes)
    End Function

    'Converts a string into a UTF8 byte array
    Friend Function Utf8ToBytes(ByVal str As String) As Byte()
        ' No byte order mark is written.
        Dim bytes As Byte() = (New System.Text.UTF8Encoding()).GetBytes(str)
        Return bytes
    End Function


    Friend Sub EnsureDirectory(ByVal folder As String)
        Try
            ' CreateDirectory also creates any missing parent folders. Only IOException and
            ' UnauthorizedAccessException are translated; other exceptions propagate unchanged,
            ' and the original exception is not attached.
            If Not System.IO.Directory.Exists(folder) Then
                System.IO.Directory.CreateDirectory(folder)
            End If
        Catch ex As IO.IOException
            'There is also the issue of the user possibly being able to just fix this by choosing a better path
            Throw New AdvantageCommonCode.RecoverableException("Failed to create folder '" & folder & "'. Check disk space, available system resources " & _
              "and that the drive is mounted and retry")
        Catch ex As UnauthorizedAccessException
            'There is also the issue of the user possibly being able to just fix this by choosing a better path, or using another user account
            Throw New AdvantageCommonCode.RecoverableException("Failed to create folder '" & folder & _
             "'. Access denied to this network or local resource. Please check that the path exists and you have access to this path then retry. If not, then you may be trying to create this folder on a computer that is not " & _
             "on the domain that on which you are currently logged on to or there may be local security or rights issues preventing access.")
        End Try
    End Sub

    ''' <summary>
    ''' Returns a standard exclusive lock filename, based upon the date and time
    ''' </summary>
    ''' <returns>The filename, including .lock</returns>
    ''' <remarks></remarks>
    Friend Function GetTimeStamp() As String
        ' Second resolution in local time, so two calls within the same second return the same
        ' name.
        Return "exc_" & Now.ToString("yyyyMMddHHmmss") & ".lock"
    End Function

    ''' <summary>
    ''' Returns the English ordinal suffix (st, nd, rd, th) for the given number
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetOrdinalSuffix(ByVal lookupID As Integer) As String
        Dim returnvalue As String
        ' The teens must be tested before the single digits. For example, 112 gives "th" while 21
        ' gives "st".
        If lookupID.ToString.EndsWith("11") Then
            returnvalue = "th"
        ElseIf lookupID.ToString.EndsWith("12") Then
            returnvalue = "th"
        ElseIf lookupID.ToString.EndsWith("13") Then
            returnvalue = "th"
        ElseIf lookupID.ToString.EndsWith("1") Then
            returnvalue = "st"
        ElseIf lookupID.ToString.EndsWith("2") Then
            returnvalue = "nd"
        ElseIf lookupID.ToString.EndsWith("3") Then
            returnvalue = "rd"
        Else
            returnvalue = "th"
        End If
        Return returnvalue
    End Function

    ''' <summary>
    ''' Release a com object
    ''' </summary>
    ''' <param name="objref">An object that needs to be released</param>
    ''' <remarks>Release a com object</remarks>
    Friend Sub ReleaseComObject(ByRef objref As Object)
        Try
            If Not objref Is Nothing Then
                Dim refCount As Integer = 0
                ' Releases until the count reaches zero, so every holder of the same runtime
                ' callable wrapper loses it, not only this caller.
                Do
                    refCount = System.Runtime.InteropServices.Marshal.ReleaseComObject(objref)
                Loop Until refCount <= 0
            End If
            ' objref is ByRef, so the caller's variable is set to Nothing even when releasing
            ' throws.
            objref = Nothing
        Catch ex As Exception
            objref = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub
    ''' <summary>
    ''' Tidy up the garbage collection
    ''' </summary>
    ''' <remarks>Just a helper function for the data export</remarks>
    Friend Sub CollectGarbage()
        Try
            ' Finalizers are waited for before collecting, so objects they release can be
            ' reclaimed in the same call. Any exception is swallowed.
            GC.WaitForPendingFinalizers()
            GC.Collect()
        Catch
        End Try
    End Sub

    Friend Function ToStringOrEmpty(ByVal value As Object) As String
        If value Is Nothing Then
            Return String.Empty
        Else
            Return value.ToString
        End If
    End Function

    ' Removes invalid characters (most notably the invisible NULL, but also bell sounds, some emojis, etc)
    ' which the HTML printing code chokes on
    Public Function StripControlChars(str As String) As String
        If str Is Nothing Then
            Return Nothing
        End If

        Dim inValidCharacters As New System.Text.StringBuilder()
        Dim chars As Char() = str.ToCharArray()

        For Each ch As Char In chars
            ' Keeps every non-control character plus CR and LF. Tab is removed: "a<Tab>b<CR><LF>"
            ' becomes "ab<CR><LF>". Surrogate halves are not control characters, so they are kept.
            If (Not Char.IsControl(ch) Or ch.Equals(ControlChars.Cr) Or ch.Equals(ControlChars.Lf)) Then
                inValidCharacters.Append(ch)
            End If
        Next ch

        Return inValidCharacters.ToString()
    End Function

    Friend Function RestartService(ByVal serviceName As String) As Boolean
        Using sc As System.ServiceProcess.ServiceController = GetServiceController(serviceName)
        Dim result As Boolean = StopServiceAndWait(sc)

        ' Start is called only when the stop was confirmed and is not waited for. A timed-out stop
        ' returns False with the service left as it is.
        If result = True Then sc.Start()
        Return result
        End Using
    End Function

    Friend Function StopServiceWait(ByVal serviceName As String) As Boolean
        'Get service controller
        Using sc As System.ServiceProcess.ServiceController = GetServiceController(serviceName)
            Return StopServiceAndWait(sc)
        End Using
    End Function

    Friend Sub StartService(ByVal serviceName As String)
        Using sc As System.ServiceProcess.ServiceController = GetServiceController(serviceName)
            sc.Start()
        End Using
    End Sub

    'Stops the service and returns True if it managed to stop it, false otherwise
    Private Function StopServiceAndWait(ByVal service As System.ServiceProcess.ServiceController)

        'Stop if it is running, and able to be stopped
        If service.Status = ServiceProcess.ServiceControllerStatus.Running And service.CanStop Then
            service.Stop()
        End If
        service.Refresh()

        Dim timeout As Decimal = 30D
        Dim sleepFor As Decimal = 0.2D
        Dim retryWaitTimeCount As Integer = 0

        'Wait for it to stop (30 seconds max, recheck every fifth of a second)
        While service.Status <> ServiceProcess.ServiceControllerStatus.Stopped And (retryWaitTimeCount < (timeout / sleepFor))
            'sleep too wait for service.
            Threading.Thread.Sleep(Convert.ToInt32(sleepFor * 1000))
            retryWaitTimeCount = retryWaitTimeCount + 1
            service.Refresh()
        End While

        If service.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Function GetServiceController(ByVal serviceName As String) As System.ServiceProcess.ServiceController
        Return New System.ServiceProcess.ServiceController(serviceName)
    End Function

    Friend Function ReadRegistryValue(hive As Microsoft.Win32.RegistryHive, view As Microsoft.Win32.RegistryView,
                        key As String, name As String) As String
        Dim retVal As String = String.Empty
        Try
            ' The key is opened read-only. A missing key, a read failure or a value CStr cannot
            ' convert all end in the catch below.
            Using localKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(hive, view).OpenSubKey(key, False)
                retVal = CStr(localKey.GetValue(name))
            End Using
        Catch
            ' just return blank
        End Try
        Return retVal
    End Function

    Friend Function RegistryKeyExists(hive As Microsoft.Win32.RegistryHive, view As Microsoft.Win32.RegistryView, key As String) As Boolean
        ' check the registry folder for existence
        Dim retVal As Boolean = False
        Try
            ' OpenSubKey returns Nothing for a missing key. Any exception also gives False, so an
            ' unreadable key looks the same as a missing one.
            Using localKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(hive, view).OpenSubKey(key)
                If localKey IsNot Nothing Then
                    retVal = True
                End If
            End Using
        Catch
            ' just return false
        End Try
        Return retVal
    End Function

    Friend Function NextRandom(ByVal minRange As Integer, ByVal maxRange As Integer) As Integer
        If randomGenerator Is Nothing Then
            randomGenerator = New System.Random
        End If
        ' maxRange is inclusive: NextRandom(1, 6) returns 1 to 6. Integer.MaxValue as maxRange
        ' overflows, and minRange above maxRange + 1 throws.
        Return randomGenerator.Next(minRange, maxRange + 1)
    End Function

    ''' <summary>
    ''' Performs a numeric floor on a decimal number at the chosen number of decimal places using
    ''' an approach also taken by Sage.
    ''' </summary>
    ''' <param name="num">The number to be floored</param>
    ''' <param name="decimalPlaces">The number of decimal places to perform the floor operation on. e.g. 2</param>
    ''' <returns>A decimal floor to the required number of decimal places.</returns>
    ''' <remarks></remarks>
    ''' <purpose>To provide floors on decimal values using a method that copies the logic used in Sage.</purpose>
    Public Function TruncateDecimal(ByVal num As Decimal, ByVal decimalPlaces As Integer) As Decimal
        ' The sign is removed first so the floor moves toward zero: -1.239 at 2 places gives
        ' -1.23, not -1.24.
        Dim negativeNumber = num < 0
        If negativeNumber Then
            num = Math.Abs(num)
        End If
        Dim power As Decimal = CDec(10 ^ decimalPlaces)
        ' Worked in Decimal, so the scaled value is exact before flooring.
        TruncateDecimal = Math.Floor(num * power) / power
        If negativeNumber Then
            TruncateDecimal = -TruncateDecimal
        End If
    End Function

    Friend Function FindProperty(ByVal object1 As Object, ByVal propertyName As String) As System.Reflection.PropertyInfo
        Dim returnValue As System.Reflection.PropertyInfo = Nothing
        ' object1 must not be Nothing, because GetType runs outside the Try.
        Dim dataType As Type = object1.GetType

        Try
            ' Declared members are tried first, so a property on the type itself wins over a
            ' hidden base property of the same name. Without this, GetProperty throws
            ' AmbiguousMatchException. Lookup is case-sensitive, and failures are logged and
            ' return Nothing.
            returnValue = dataType.GetProperty(propertyName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.DeclaredOnly)

            If returnValue Is Nothing Then
                returnValue = dataType.GetProperty(propertyName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
            End If

        Catch
            Logger.WriteLog(Logger.LogLevel.ERROR, "Could not find field " & propertyName & " in " & dataType.Name, 18111, 0, 0)
        End Try

        Return returnValue
    End Function


#Region "Repeating Timer"

    ''' <summary>
    ''' Basic repeating timer based on System.Threading.Timer to call given Action repeatedly
    ''' </summary>
    Partial Friend Class TimerBase
        Inherits Object
        Implements IDisposable

        Protected ReadOnly Callback As Action
        Protected Interval As Integer
        Protected ReadOnly Name As String
        Protected Ticks As Long
        Protected TickTimer As Threading.Timer
        Protected Enabled As Object = True

        ''' <summary>
        ''' Initialize a new instance with one callback method, its name, and the repititious interval.
        ''' The interval is reset at the beginning of each timer update.
        ''' </summary>
        ''' <param name="callbackAction">Callback method to call at every intervals</param>
        ''' <param name="timerName">Timer Name</param>
        ''' <param name="timerInterval">Repeating interval</param>
        ''' <remarks></remarks>
        Friend Sub New(ByVal callbackAction As Action, ByVal timerName As String, ByVal timerInterval As Integer)
            Callback = callbackAction
            Name = timerName
            Interval = timerInterval
            Reschedule(0)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

    End Class

    ''' <summary>
    ''' Basic repeating timer based on System.Threading.Timer to call given Action repeatedly, and auto increase with a
    ''' defined interval up to an limit
    ''' </summary>
    Friend Class CountingTimer
        Inherits TimerBase

        Protected ReadOnly RepeatCount As Integer

        Friend Sub New(ByVal callbackAction As Action, ByVal timerName As String, ByVal timerInterval As Integer, ByVal limit As Integer)
            MyBase.New(callbackAction, timerName, timerInterval)
            RepeatCount = limit
            ' Called again because the base constructor ran before RepeatCount was set, when it
            ' was still 0.
            Reschedule(0)
        End Sub

    End Class

    ''' <summary>
    ''' Modification of Repeating Timer to allow for exiting of Timer before Maximum Wait Time using the comparison function
    ''' </summary>
    ''' <remarks></remarks>
    Partial Friend NotInheritable Class ConditionalTimer
        Inherits CountingTimer

        Private ReadOnly PreAction As Action
        Private ReadOnly PostAction As Action
        Private ReadOnly Condition As Func(Of Boolean)

        Friend Sub New(ByVal timerName As String, ByVal timerInterval As Integer, ByVal limit As Integer,
                       ByVal comp As Func(Of Boolean), ByVal pre As Action, ByVal post As Action)

            ' No callback is given to the base class. The condition and the pre and post actions
            ' are set afterwards, then Reschedule runs again with them in place.
            MyBase.New(Nothing, timerName, timerInterval, limit)
            Condition = comp
            PreAction = pre
            PostAction = post
            Reschedule(0)
        End Sub

    End Class

#End Region

End Module
