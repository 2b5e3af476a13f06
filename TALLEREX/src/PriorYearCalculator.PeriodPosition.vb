Partial Module PriorYearCalculator

    Partial Friend Class PeriodPosition

        ''' <summary>
        ''' Where a date falls against the current financial year (starting month FinYearMonth of
        ''' FinYearStart): YearSlot 0 is the current year, 1 the one before and so on; MonthIndex is
        ''' the month of that financial year, 1 to 12. E.g. with the year starting April 2024,
        ''' 15 May 2023 gives slot 1, month 2.
        ''' </summary>
        Friend Shared Function getYearMonth(ByVal value As Date) As PeriodPosition
            Dim startYearOfDate As Integer = value.Year - If(value.Month < FinYearMonth, 1, 0)
            Return New PeriodPosition With {.YearSlot = FinYearStart - startYearOfDate, .MonthIndex = ((value.Month - FinYearMonth + 12) Mod 12) + 1}
        End Function

    End Class

End Module
