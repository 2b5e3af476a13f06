Friend Module ImportDialogs

#Region "Methods"

	''' <summary>
	''' Processes the row errors.
	''' </summary>
	''' <param name="errorDictionary"> A dictionary containing input details </param>
	Friend Sub ShowErrors(ByVal errorDictionary As Dictionary(Of Integer, List(Of String)))
		' Capped at 100 messages. CollectMessages adds a notice when more exist.
		Dim details As List(Of String) = CollectMessages(errorDictionary, 100, StringTable.Lookup(-1251693376))
		Using errorForm As New TALLEREX.FrmImportInvoicesError
			errorForm.ShowErrors(details)
			DirectCast(errorForm, Form).ShowDialog()
		End Using
	End Sub

	Friend Function ShowWarnings(ByVal warningDictionary As Dictionary(Of Integer, List(Of String))) As DialogResult
		Dim details As List(Of String) = CollectMessages(warningDictionary, 100, StringTable.Lookup(-1251693376))

		Using therForm As New TALLEREX.FrmImportInvoicesWarning
			therForm.AddFileButtons(details)
			Return therForm.ShowDialog()
		End Using
	End Function

	''' <summary>
	''' Processes the row errors.
	''' </summary>
	''' <param name="dictionary"> A dictionary containing input details </param>
	''' <param name="rowMaxisLength"> The maximum number of messages to display </param>
	''' <param name="duplicatedText"> Text to prepend to each message </param>
	Friend Function CollectMessages(ByVal dictionary As Dictionary(Of Integer, List(Of String)),
									ByVal rowMaxisLength As Integer,
									ByVal duplicatedText As String) As List(Of String)
		Dim rv As New List(Of String)
		Dim counter As Integer = 0
		' Output follows the dictionary's key order. An empty dictionary gives an empty list.
		For Each rowNumber As Integer In dictionary.Keys
			Dim startingTextForThisValue As String = duplicatedText & " " & rowNumber & ": "
			For Each detail As String In dictionary(rowNumber)
				' The limit counts messages, not rows. With a limit of 100 and 150 messages, the
				' list holds 100 messages plus the notice, so 101 entries. Exactly 100 messages
				' gives no notice.
				If counter = rowMaxisLength Then
					rv.Add("There are more than " & rowMaxisLength & " rows containing errors so we are only showing the first " & rowMaxisLength & " errors.")
					Return rv
				Else
					Dim message As String = Nothing

					' Row numbers of zero or below get no row prefix.
					If rowNumber > 0 Then
						message = startingTextForThisValue & detail
					Else
						message = detail
					End If
					rv.Add(message & StringTable.Lookup(-1251505488))
				End If
				counter += 1
			Next
		Next
		Return rv
	End Function

#End Region

End Module
