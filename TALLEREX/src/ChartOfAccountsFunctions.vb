Imports TALLEREX.Constants

''' <summary>
''' The charts of accounts.
''' </summary>
Public Module ChartOfAccountsFunctions

    ''' <summary>A chart of accounts.</summary>
    Public Class ChartData
        Inherits SageDataObject

        Public SALES As String = String.Empty
        Public PURCHASES As String = String.Empty
        Public DIRECT_EXPENSES As String = String.Empty
        Public OVERHEADS As String = String.Empty
        ''' <summary>Nominal codes, separated by commas, whose postings the chart shows the other way round.</summary>
        Public REVERSED_NOMINALS As String = String.Empty

        ''' <summary>The chart's heading for a profit and loss category.</summary>
        Friend Function getHeadingForNominalCategory(ByVal category As NominalCategory) As String
            Select Case category
                Case NominalCategory.Sales : Return SALES
                Case NominalCategory.Purchases : Return PURCHASES
                Case NominalCategory.DirectExpenses : Return DIRECT_EXPENSES
                Case Else : Return OVERHEADS
            End Select
        End Function

        ''' <summary>Whether a chart held marks the nominal code as reversed.</summary>
        Friend Shared Function isNominalReversed(ByVal nominalCode As String) As Boolean
            Return chartDataRecords.Any(Function(c) c.REVERSED_NOMINALS.Split(","c).Select(Function(n) n.Trim()).Contains(nominalCode))
        End Function

        Private Shared chartDataRecords As New List(Of ChartData)

        ''' <summary>The charts of accounts, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getCharts(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of ChartData)
            If reload OrElse chartDataRecords.Count = 0 Then chartDataRecords = ReadTable(Of ChartData)(StringTable.Lookup(-1251479346))
            Return chartDataRecords
        End Function

    End Class

End Module
