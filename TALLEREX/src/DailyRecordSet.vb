' Groups rate summaries by date. For the one date that matches the database's current date, it
' marks every row of each accepted summary as processed. The dictionary comes in through
' SetRecordsByDate and the constructor leaves it Nothing, so it must be set before
' ProcessTodayRecords runs.
Imports System.Text
Imports AdvantageCommonCode

Friend NotInheritable Class DailyRecordSet

   Private _recordsByDate As Dictionary(Of Date, Dictionary(Of String, TimesheetRateSummary))

   Public Sub New()
      SetRecordsByDate(Nothing)
   End Sub

   Friend Function GetRecordsByDate() As Dictionary(Of Date, Dictionary(Of String, TimesheetRateSummary))
      Return _recordsByDate
   End Function

   Friend Sub SetRecordsByDate(value As Dictionary(Of Date, Dictionary(Of String, TimesheetRateSummary)))
      _recordsByDate = value
   End Sub

   Friend Sub ProcessTodayRecords()
      Dim dateThatJustOccured = DatabaseConnector.getCurrentDate()
      For Each l In GetRecordsByDate()
         Dim dateBeingProcessed = l.Key

         ' Date.Compare needs an exact match down to the tick, so a key whose time of day differs
         ' from the current value is skipped.
         If Date.Compare(dateThatJustOccured, dateBeingProcessed) = 0 Then
            Logger.WriteLog(Logger.LogLevel.INFO, "Current Date: " & dateBeingProcessed.ToString("F"), 60000, 0, 0)
            ' Time to run the current date.
            Dim summariesForCurrentDate = l.Value
            For Each entry In summariesForCurrentDate
               Dim currentSummary = entry.Value
               ' A RecoverableException is logged and the loop moves on to the next summary. Any
               ' other exception type ends the whole run.
               Try
                  ' Rows are marked only when isLegal accepts the whole summary. Otherwise none of
                  ' that summary's rows are marked.
                  If DatabaseConnector.isLegal(currentSummary) Then
                     For Each lineNumber In currentSummary.GetRowIds()
                        TimesheetProcessor.MarkTimesheetProcessed(lineNumber)
                     Next
                  Else
                     Logger.WriteLog(Logger.LogLevel.[ERROR], "Not All Lines Posted for Log File ID: """ & currentSummary.GetPeriodLabel() & """ Date: ", 60003, 0, 0)
                  End If

               Catch exception As RecoverableException
                  Logger.WriteLog(Logger.LogLevel.[ERROR], "Error on Log File ID: """ & exception.Message, 60001, 0, 0)
               End Try
            Next
            Logger.WriteLog(Logger.LogLevel.INFO, "End Current Date: " & dateBeingProcessed.ToString("F"), 60002, 0, 0)
         End If
      Next
   End Sub

   Public Overrides Function ToString() As String
      Dim results As New StringBuilder
      If GetRecordsByDate() IsNot Nothing Then
         For Each dateAndRecords In GetRecordsByDate()
            ' Keys are joined with "/" and no separator is added at either end. One key gives a
            ' single stamp, two keys give stamp/stamp, and an unset or empty dictionary gives an
            ' empty string.
            If results.Length > 0 Then
               results.Append("/"c)
            End If
            results.Append(dateAndRecords.Key.ToString("yyyy-MM-dd_HH-mm-ss"))
         Next
      End If

      Return results.ToString
   End Function

End Class
