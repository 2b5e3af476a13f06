' Lets the user edit credit-limit threshold notifications for sales consultants, leaving the
' server connection to ConnectToServer. ShowSalesAssistant hands it a fetch step, which runs
' first, and a dialog step, which runs only if the fetch completes. The fetch fills the
' module-level list. The dialog step passes that list to the form and, when the user confirms,
' keeps the edited list and sends it back to the server.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.ServerCommunication
Imports TALLEREX.CustomerFunctions

Friend Module SalesAssistantModule
	Private salesConsultantList As List(Of SalesConsultant) = Nothing
	Friend Sub ShowSalesAssistant()
		ConnectToServer(DataService.SalesAssistantForm, AddressOf getAllSalesConsultantData, AddressOf configureCreditLimitThresholdNotifications, 69)
	End Sub
	Private Sub getAllSalesConsultantData()
		salesConsultantList = doGetSalesConsultantList()
	End Sub
	''' <summary>
	''' Get the sales consultant data
	''' </summary>
	''' <returns></returns>
	Private Function doGetSalesConsultantList() As List(Of SalesConsultant)
		Dim crm As New CustomerRequestMessage With {.command = "getSalesConsultantData"}
		Cursor.Current = Cursors.WaitCursor
		Dim retval = New ServerMessage(Of CustomerMessage)(crm).sendWithErrorHandler(True)
		Cursor.Current = Cursors.Arrow
		' A failed reply becomes a RecoverableException, which ConnectToServer shows to the user
		' and which stops the dialog step from running.
		If Not retval.operationSucceeded Then
			Throw New RecoverableException("Unable to get SalesConsultant data from the server: " + retval.errorMessage)
		End If
		Return retval.salesConsultants
	End Function
	''' <summary>
	'''Send the salesconsultant data down
	''' </summary>
	''' <param name="SalesConsultantList"></param>
	Private Sub doSendSalesConsultantList(salesConsultantList As List(Of SalesConsultant))
		Dim crm As New CustomerRequestMessage With {
			.command = "saveSalesConsultantData",
			.salesConsultants = salesConsultantList
		}
		Cursor.Current = Cursors.WaitCursor
		Dim retval = New ServerMessage(Of CustomerMessage)(crm).sendWithErrorHandler(True)
		Cursor.Current = Cursors.Arrow
		If Not retval.operationSucceeded Then
			Throw New RecoverableException("Unable to save SalesConsultant data to the server: " + retval.errorMessage)
		End If
	End Sub
	Private Sub configureCreditLimitThresholdNotifications()
		Using frm As New FrmConfigureCreditLimitThresholdNotifications
		frm.setList(salesConsultantList)
		' Only OK saves; cancelling leaves both the list and the server data unchanged.
		If frm.ShowDialog() = DialogResult.OK Then
			salesConsultantList = frm.getList()
			doSendSalesConsultantList(salesConsultantList)
		End If
		End Using
		AppEnvironment.CommonLibrary.closeServerCommunication()
	End Sub
End Module
