Imports AdvantageCommonCode
Imports AdvantageCommonCode.ServerCommunication

Friend Module ServerConnectionModule
	''' <summary>
	''' Connection information to the companies database
	''' </summary>
	''' <remarks></remarks>
	Friend _connectionInfo As ConnectionInformation = Nothing
	''' <summary>
	''' Return the current serucer copmany number
	''' </summary>
	''' <returns></returns>
	Friend Function GetServerCompanyNumber() As Integer
		' This throws NullReferenceException until ConnectToServer has stored a connection, since
		' _connectionInfo starts as Nothing.
		Return _connectionInfo.getServerCompanyNumber()
	End Function
	''' <summary>
	''' Handles the communication initiation and closure.
	''' </summary>
	''' <param name="f">The form to show busy on</param>
	''' <param name="firstDelegate">The delegate to invoke that is the body of the process that we are undertaking.</param>
	''' <param name="secondDelegate">The delegate to invoke when the process is finished</param>
	''' <param name="cpmanyNumber">The company to look at</param>
	Friend Sub ConnectToServer(ByRef f As Form, ByRef firstDelegate As WorkCallback, ByRef secondDelegate As CompletionCallback, ByVal cpmanyNumber As Integer)
		Cursor.Current = Cursors.WaitCursor
		Try
			' If connecting fails, neither callback runs. A RecoverableException returns silently,
			' and any other exception shows a generic box.
			_connectionInfo = AppEnvironment.CommonLibrary.establishServerCommunication(False, AppEnvironment.DefaultCaption, AppEnvironment.DefaultTitle, cpmanyNumber, Application.ProductVersion, Nothing, Nothing, Nothing)
		Catch ex As RecoverableException
			Return
		Catch ex As Exception
			MessageBox.Show("I was unable to establish communication with the server.", "There was an error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Return
		End Try

		' Only RecoverableException is caught here; others propagate, and Finally still restores
		' the cursor and, when the work did not finish, closes the connection.
		Dim workDone As Boolean = False
		Try
			firstDelegate.Invoke()
			workDone = True
		Catch ex As RecoverableException
			ProgressReporter.ReportProgress(0, "There was an error during processing: " + ex.Message, Nothing, Nothing, Nothing)
			' A RecoverableException with an empty message aborts after the status update, with no
			' message box.
			If ex.Message <> String.Empty Then
				MessageBox.Show(ex.Message, "There was an error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			End If
			Return
		Finally
			Cursor.Current = Cursors.Arrow
			If Not workDone Then AppEnvironment.CommonLibrary.closeServerCommunication()
		End Try

		ProgressReporter.ReportProgress(100, "Sending data to the server...", Nothing, Nothing, Nothing)
		' Exceptions from the completion step propagate after the close and status reset below.
		Try
			secondDelegate.Invoke()
		Finally
			AppEnvironment.CommonLibrary.closeServerCommunication()
			' Progress 0 with an empty text clears the status display.
			ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
		End Try

	End Sub
	''' <summary>
	'''Hold a process to execute
	''' </summary>
	''' <param name="firstProcess">The process to run</param>
	''' <param name="cpmanyNumber">The companu to look at</param>
	''' <returns></returns>
	Friend Function RunWithServerConnection(ByRef firstProcess As ObjectFunction, ByVal cpmanyNumber As Integer) As Object
		Dim retval As Object = Nothing
		Logger.WriteLog(Logger.LogLevel.INFO, "Server communication open...", 0, 0, 0)
		' Every connection failure reaches the caller as a RecoverableException. Non-recoverable
		' ones show a box first.
		Try
			AppEnvironment.CommonLibrary.establishServerCommunication(False, AppEnvironment.DefaultCaption, AppEnvironment.DefaultTitle, cpmanyNumber, Application.ProductVersion.ToString, Nothing, Nothing, Nothing)
			Logger.WriteLog(Logger.LogLevel.INFO, "Server communication closed...", 0, 0, 0)
		Catch ex As RecoverableException
			Throw
		Catch ex As Exception
			MessageBox.Show("I was unable to establish communication with the server.", "There was an error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Throw New RecoverableException
		End Try

		Try
			retval = firstProcess.Invoke()
		Catch ex As Exception
			MessageBox.Show("There was an error sending " + ex.Message + " to the server.", "There was an error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			' The caller gets a new RecoverableException with no inner exception, so only the box
			' shows the cause.
			Throw New RecoverableException
		Finally
			' The connection closes and progress clears whether or not the process succeeded.
			AppEnvironment.CommonLibrary.closeServerCommunication()
			ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
		End Try

		Return retval
	End Function

	Friend NotInheritable Class EmptyMarker
		Public Sub New()
		End Sub
	End Class

	Friend Delegate Sub WorkCallback()
	Friend Delegate Sub CompletionCallback()
	''' <summary>
	''' A delegate for processes that are done while the communication with the server is open
	''' </summary>
	''' <returns>Any value that we want to return from the process.</returns>
	Friend Delegate Function ObjectFunction() As Object

End Module
