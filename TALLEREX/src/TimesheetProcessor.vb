''' <summary>
''' Aggregates pending timesheet messages, stored as JSON rows, into one batch and hands it to a
''' locked processing step. BuildTimesheetBatch groups messages by a process date derived from each
''' start date, then by payroll reference, then by rate id, summing seven daily unit slots and
''' collecting message ids; it also fills a rate table shared through TimesheetRateSummary.
''' SendCostingTimesheets runs the batch's ProcessTodayRecords under the settings lock when at least
''' one date was collected.
''' </summary>
Module TimesheetProcessor

    Friend Sub SendCostingTimesheets()
        Logger.WriteLog(Logger.LogLevel.TRACE, "BEGIN TO SYNCHRONISE TIMESHEETS FROM PENDING", 65500, 0, 0)

        Dim timesheetAdjustments As DailyRecordSet = BuildTimesheetBatch()

        If timesheetAdjustments.GetRecordsByDate().Count > 0 Then
            Logger.WriteLog(Logger.LogLevel.TRACE, "CREATING " & timesheetAdjustments.GetRecordsByDate().Count & " TIMESHEETS FOR USERS", 65501, 0, 0)
            ' ProcessTodayRecords is passed as a delegate and runs inside ExecuteWithSettingsLock
            ' for the project costing area with the captured company context; the message texts
            ' wrap the batch's ToString.
            ExclusiveRunner.ExecuteWithSettingsLock(New ExclusiveRunner.WorkDelegate(AddressOf timesheetAdjustments.ProcessTodayRecords), ProcessMapping.ProcessArea.PROJECT_COSTING, StringTable.Lookup(-1251979451), StringTable.Lookup(-1251979470) & timesheetAdjustments.ToString & StringTable.Lookup(-1251979515), StringTable.Lookup(-1251979470) & timesheetAdjustments.ToString & StringTable.Lookup(-1251979549), 0, PurchaseOrderUtilities.CompanyContext.Capture())
        Else
            Logger.WriteLog(Logger.LogLevel.TRACE, "NO PENDING TIMESHEETS", 65506, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' This function takes rows from the database table
    ''' Creates TALLEREX.CreateTimesheetMessage objects
    ''' Then returns the gathered TALLEREX.CreateTimesheetMessage values aggregated into a DailyRecordSet object
    ''' </summary>
    ''' <returns></returns>
    Friend Function BuildTimesheetBatch() As DailyRecordSet

        Dim ListOfTimesheetAdjustments As New DailyRecordSet

        ' Nested map from process date to payroll reference to that resource's summary.
        ListOfTimesheetAdjustments.SetRecordsByDate(New Dictionary(Of Date, Dictionary(Of String, TimesheetRateSummary)))

        ' The rate table is shared and reset to Nothing at the start of each build, so it holds
        ' only rates met in this batch; it is created when the first rate id is added.
        TimesheetRateSummary.SetRateTable(CType(Nothing, Dictionary(Of Integer, TALLEREX.CreateTimesheetRate)))
        For Each createTimesheetMessage As TALLEREX.CreateTimesheetMessage In LoadTimesheetMessages()

            ' Messages whose start dates map to the same process date are merged into one group.
            Dim processDate As Date = AddProcessDays(createTimesheetMessage.startDate, createTimesheetMessage.processDateSetting)
            If Not ListOfTimesheetAdjustments.GetRecordsByDate().Keys.Contains(processDate) Then
                Logger.WriteLog(Logger.LogLevel.TRACE, "ADDING " & processDate & " to the timesheet import list", 65502, 0, 0)
                ListOfTimesheetAdjustments.GetRecordsByDate().Add(processDate, New Dictionary(Of String, TimesheetRateSummary))
            End If
            Dim uniqueImportDay As Dictionary(Of String, TimesheetRateSummary) = ListOfTimesheetAdjustments.GetRecordsByDate()(processDate)

            ' Within a date there is one summary per payroll reference, with its period start set
            ' to the process date.
            If Not uniqueImportDay.Keys.Contains(createTimesheetMessage.resource.payrollReference) Then
                Dim newResource As New TimesheetRateSummary
                newResource.SetPeriodStart(processDate)
                newResource.SetPeriodLabel(createTimesheetMessage.resource.payrollReference)
                newResource.SetEntryHours(New Dictionary(Of Integer, ArrayList))
                newResource.SetRowIds(New List(Of Integer))
                Logger.WriteLog(Logger.LogLevel.TRACE, "ADDING " & createTimesheetMessage.resource.payrollReference & " to the timesheet import day list", 65503, 0, 0)
                uniqueImportDay.Add(createTimesheetMessage.resource.payrollReference, newResource)
            End If

            Dim uniqueImportResource As TimesheetRateSummary = uniqueImportDay(createTimesheetMessage.resource.payrollReference)

            ' The first message for a rate id under this resource adds seven zeroed Decimal slots;
            ' the rate object stored in the shared table is the first one seen for that id across
            ' all resources and dates.
            If Not uniqueImportResource.GetEntryHours().Keys.Contains(createTimesheetMessage.rateId) Then
                Dim daysEntries As New ArrayList
                daysEntries.Add(CDec(0))
                daysEntries.Add(CDec(0))
                daysEntries.Add(CDec(0))
                daysEntries.Add(CDec(0))
                daysEntries.Add(CDec(0))
                daysEntries.Add(CDec(0))
                daysEntries.Add(CDec(0))
                Logger.WriteLog(Logger.LogLevel.TRACE, "ADDING " & createTimesheetMessage.rateId & " to the timesheet import dictionary", 65504, 0, 0)
                uniqueImportResource.GetEntryHours().Add(createTimesheetMessage.rateId, daysEntries)
                If TimesheetRateSummary.GetRateTable() Is Nothing Then
                    TimesheetRateSummary.SetRateTable(New Dictionary(Of Integer, TALLEREX.CreateTimesheetRate))
                End If
                If Not TimesheetRateSummary.GetRateTable().Keys.Contains(createTimesheetMessage.rateId) Then
                    Logger.WriteLog(Logger.LogLevel.TRACE, "ADDING " & createTimesheetMessage.rateId & " to the rates dictionary", 65505, 0, 0)
                    TimesheetRateSummary.GetRateTable().Add(createTimesheetMessage.rateId, createTimesheetMessage.rate)
                End If
            End If
            Dim DayRows As ArrayList = uniqueImportResource.GetEntryHours()(createTimesheetMessage.rateId)
            ' Elements are Object, so += is late bound; two messages with units1 of 3.5 and 4
            ' leave slot 0 at 7.5.
            DayRows(0) += createTimesheetMessage.units1
            DayRows(1) += createTimesheetMessage.units2
            DayRows(2) += createTimesheetMessage.units3
            DayRows(3) += createTimesheetMessage.units4
            DayRows(4) += createTimesheetMessage.units5
            DayRows(5) += createTimesheetMessage.units6
            DayRows(6) += createTimesheetMessage.units7

            'add the message ID to the unique row in which it was aggregated
            uniqueImportResource.GetRowIds().Add(createTimesheetMessage.id)

        Next
        ' Totals are built only after every message is aggregated, so each resource works from its
        ' complete slots.
        Dim timesheetStartDates As Dictionary(Of String, TimesheetRateSummary)
        For Each timesheetStartDates In ListOfTimesheetAdjustments.GetRecordsByDate().Values
            For Each Resource As TimesheetRateSummary In timesheetStartDates.Values
                Resource.BuildRateTotals()
            Next
        Next
        Return ListOfTimesheetAdjustments
    End Function
    ''' <summary>
    ''' Adds 7 days for Sunday up to 13 for Saturday, one more per weekday, so Friday adds 12; the
    ''' match is exact and case-sensitive, and any other value, including Nothing, adds 7.
    ''' </summary>
    Friend Function AddProcessDays(ByVal startDate As Date, ByVal processDateSetting As String) As Date
        Dim processDate As Date = startDate
        Select Case processDateSetting
            Case "Sunday"
                processDate = startDate.AddDays(7)
            Case "Monday"
                processDate = startDate.AddDays(8)
            Case "Tuesday"
                processDate = startDate.AddDays(9)
            Case "Wednesday"
                processDate = startDate.AddDays(10)
            Case "Thursday"
                processDate = startDate.AddDays(11)
            Case "Friday"
                processDate = startDate.AddDays(12)
            Case "Saturday"
                processDate = startDate.AddDays(13)
            Case Else
                processDate = startDate.AddDays(7)
        End Select
        Return processDate
    End Function
    Friend Function LoadTimesheetMessages() As List(Of TALLEREX.CreateTimesheetMessage)

        Dim list As New List(Of TALLEREX.CreateTimesheetMessage)

        ' The table name comes from the string table; each row's Data column holds one message as
        ' JSON, deserialized with the application's JSON settings and kept in row order.
        Dim dtCreateTimesheet As DataTable = AppEnvironment.MainController.LoadTable(StringTable.Lookup(-1251979945), Nothing, 0)

        For Each drCreateTimesheet As DataRow In dtCreateTimesheet.Rows
            Dim createTimesheetMessage As TALLEREX.CreateTimesheetMessage = Newtonsoft.Json.JsonConvert.DeserializeObject(Of TALLEREX.CreateTimesheetMessage)(drCreateTimesheet.Item("Data"), AppEnvironment.JsonSettings)
            list.Add(createTimesheetMessage)
        Next
        Return list

    End Function

    ''' <summary>
    ''' Logs the deletion of the row and runs the stored query with the id as its single parameter;
    ''' the lookup result is discarded.
    ''' </summary>
    Friend Sub MarkTimesheetProcessed(ByVal id As Integer)

        Logger.WriteLog(Logger.LogLevel.INFO, "DELETING ROW WITH ID " & id, 65507, 0, 0)

        Dim query As String = StringTable.Lookup(-1251980033)
        Dim parameters As New List(Of Object) From {id}
        AppEnvironment.MainController.LookupItem(query, parameters, 0, False)

    End Sub

End Module
