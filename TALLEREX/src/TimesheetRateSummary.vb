''' <summary>
''' Turns seven days of hours per timesheet entry into totals per rate reference. The entry-hours
''' map is keyed by the same integers as the shared rate table. Callers must set the rate table,
''' which is shared by all instances and starts as Nothing, and the entry hours before calling
''' BuildRateTotals, which replaces the summaries list with one AccountInfo per reference used. Each
''' AccountInfo uses its account ref for the rate reference, its credit limit for the rate, and its
''' balance for the accumulated hours or day count.
''' </summary>
Friend Class TimesheetRateSummary

#Region "Properties"

    ''' <summary>
    ''' Must hold an entry for every key in the entry-hours map, or BuildRateTotals fails when it
    ''' looks that key up.
    ''' </summary>
    Private Shared _rateTable As Dictionary(Of Integer, CreateTimesheetRate)
    Private _periodStart As Date
    Private _periodLabel As String
    ''' <summary>
    ''' Each list needs at least seven values convertible to Decimal, one per day at indexes 0 to 6.
    ''' </summary>
    Private _entryHours As Dictionary(Of Integer, ArrayList)
    Private _summaries As List(Of AccountInfo)
    Private _rowIds As List(Of Integer)

    Shared Sub New()
        SetRateTable(Nothing)
    End Sub

    ''' <summary>
    ''' Entry hours, summaries and row ids all start as Nothing, so entry hours must be set before
    ''' BuildRateTotals runs.
    ''' </summary>
    Public Sub New()
        SetEntryHours(Nothing)
        SetSummaries(Nothing)
        SetRowIds(Nothing)
    End Sub

    Friend Shared Function GetRateTable() As Dictionary(Of Integer, CreateTimesheetRate)
        Return _rateTable
    End Function

    Friend Shared Sub SetRateTable(value As Dictionary(Of Integer, CreateTimesheetRate))
        _rateTable = value
    End Sub

    Friend Function GetPeriodStart() As Date
        Return _periodStart
    End Function

    Friend Sub SetPeriodStart(value As Date)
        _periodStart = value
    End Sub

    Friend Function GetPeriodLabel() As String
        Return _periodLabel
    End Function

    Friend Sub SetPeriodLabel(value As String)
        _periodLabel = value
    End Sub

    Friend Function GetEntryHours() As Dictionary(Of Integer, ArrayList)
        Return _entryHours
    End Function

    Friend Sub SetEntryHours(value As Dictionary(Of Integer, ArrayList))
        _entryHours = value
    End Sub

    Friend Function GetSummaries() As List(Of AccountInfo)
        Return _summaries
    End Function

    Friend Sub SetSummaries(value As List(Of AccountInfo))
        _summaries = value
    End Sub

    Friend Function GetRowIds() As List(Of Integer)
        Return _rowIds
    End Function

    Friend Sub SetRowIds(value As List(Of Integer))
        _rowIds = value
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' For each entry and each of its seven days, splits the hours into base, day-rate and overtime
    ''' parts. Each part is added to the total for its reference.
    ''' </summary>
    Friend Sub BuildRateTotals()

        'Build a list of hour totals per rate reference
        Dim localDictionary As New Dictionary(Of String, AccountInfo)

        For Each key As Integer In GetEntryHours().Keys

            Dim localTimesheetRate As CreateTimesheetRate = GetRateTable().Item(key)

            For cont As Integer = 0 To 6
                Dim localHours As Decimal = CType(GetEntryHours()(key)(cont), Decimal)
                Dim localHoursLessRateThreshold As Decimal = localHours
                Dim dayRateHour As Decimal = 0
                Dim overtimeHour As Decimal = 0

                ' A day-rate day needs at least the threshold, while overtime needs more than the
                ' threshold. With a threshold of 8 and both options on, 10 hours gives 1 day-rate
                ' unit, 2 overtime hours and 0 base hours. Exactly 8 hours gives 1 day and nothing
                ' else. With only overtime on, 10 hours gives 8 base and 2 overtime.
                If localTimesheetRate.useDayRate = True And localHours >= localTimesheetRate.dayRateThreshold Then
                    'this employee works flat out for a full day - use the timesheet day rate / day rate reference
                    dayRateHour = 1
                    localHoursLessRateThreshold = localHours - localTimesheetRate.dayRateThreshold
                End If

                If localTimesheetRate.useOvertimeRate = True And localHours > localTimesheetRate.dayRateThreshold Then
                    'if the hours worked is more than the day rate thresold, calculate the extra hours
                    'that have gone into overtime
                    overtimeHour = localHours - localTimesheetRate.dayRateThreshold

                    'Deduct the overtime hour from the normal rate lessrateThreshold variable
                    localHoursLessRateThreshold = localHoursLessRateThreshold - overtimeHour
                End If

                'now calculate how many of the hours are to be attributed to the base pay rate
                'this is the hours less any regular day rates and any overtime hours
                If localHoursLessRateThreshold > 0 Then
                    ' The first use of a reference creates its AccountInfo with that rate. If two
                    ' rate entries share a reference, the first rate stored is kept, and all hours
                    ' for that reference accumulate in its balance.
                    If localDictionary.Keys.Contains(localTimesheetRate.reference) = False Then

                        Dim slip As AccountInfo

                        slip = New AccountInfo
                        slip.SetAccountRef(localTimesheetRate.reference)
                        slip.SetCreditLimit(localTimesheetRate.rate)
                        localDictionary.Add(localTimesheetRate.reference, slip)
                    End If

                    Dim workingSlip As AccountInfo = localDictionary.Item(localTimesheetRate.reference)
                    workingSlip.SetBalance(workingSlip.GetBalance() + localHoursLessRateThreshold)
                End If

                ' The day rate adds one unit per qualifying day, not the day's hours.
                If dayRateHour > 0 Then
                    If localDictionary.Keys.Contains(localTimesheetRate.dayRateReference) = False Then

                        Dim slip As AccountInfo

                        slip = New AccountInfo
                        slip.SetAccountRef(localTimesheetRate.dayRateReference)
                        slip.SetCreditLimit(localTimesheetRate.dayRate)
                        localDictionary.Add(localTimesheetRate.dayRateReference, slip)
                    End If

                    Dim workingSlip As AccountInfo = localDictionary.Item(localTimesheetRate.dayRateReference)
                    workingSlip.SetBalance(workingSlip.GetBalance() + dayRateHour)
                End If

                If overtimeHour > 0 Then
                    If localDictionary.Keys.Contains(localTimesheetRate.overtimeRateReference) = False Then

                        Dim slip As AccountInfo

                        slip = New AccountInfo
                        slip.SetAccountRef(localTimesheetRate.overtimeRateReference)
                        slip.SetCreditLimit(localTimesheetRate.overtimeRate)
                        localDictionary.Add(localTimesheetRate.overtimeRateReference, slip)
                    End If

                    Dim workingSlip As AccountInfo = localDictionary.Item(localTimesheetRate.overtimeRateReference)
                    workingSlip.SetBalance(workingSlip.GetBalance() + overtimeHour)
                End If
            Next

        Next

        ' The summaries are replaced with a list of the dictionary's values, with one item for
        ' each distinct reference that received any hours.
        SetSummaries(localDictionary.Values.ToList)
        Return

    End Sub

#End Region

End Class
