Imports TALLEREX.Constants

''' <summary>
''' The tax codes and the accounts' control record.
''' </summary>
Public Module TaxFunctions

    ''' <summary>A tax code.</summary>
    Public Class TaxCode
        Inherits SageDataObject

        Public CODE As Integer
        Public RATE As Decimal

        Private Shared taxCodeRecords As New List(Of TaxCode)

        ''' <summary>The tax codes, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getTaxCodes(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of TaxCode)
            If reload OrElse taxCodeRecords.Count = 0 Then taxCodeRecords = ReadTable(Of TaxCode)(StringTable.Lookup(-1251514402))
            Return taxCodeRecords
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setTaxCodes(ByVal list As List(Of TaxCode))
            taxCodeRecords = If(list, New List(Of TaxCode))
        End Sub


        ''' <summary>Fills a grid column's choices with the records as they are shown.</summary>
        Friend Shared Sub populateColumnList(ByVal column As DataGridViewComboBoxColumn)
            column.Items.Clear()
            column.Items.AddRange(taxCodeRecords.Select(Function(r) r.ToString()).ToArray())
        End Sub


        ''' <summary>The tax code of that number, e.g. "1" for T1.</summary>
        Friend Shared Function getTaxCodeFromList(ByVal code As String) As TaxCode
            Return taxCodeRecords.FirstOrDefault(Function(r) CStr(r.CODE) = code)
        End Function

        Public Overrides Function ToString() As String
            Return "T" & CODE & " " & RATE & "%"
        End Function


        ''' <summary>The rate of tax code number code, 0 when the code is not held.</summary>
        Friend Shared Function getTaxRate(ByVal code As Integer) As Decimal
            Dim found = taxCodeRecords.FirstOrDefault(Function(t) t.CODE = code)
            Return If(found Is Nothing, 0D, found.RATE)
        End Function

    End Class

    ''' <summary>The accounts' control record.</summary>
    Public Class ControlData
        Inherits SageDataObject

        Private Shared controlDataRecords As ControlData

        ''' <summary>The control record, read from the accounts when none is held or a reload is asked for.</summary>
        Friend Shared Function getControlData(ByVal filter As AccountFilter, ByVal reload As Boolean) As ControlData
            If reload OrElse controlDataRecords Is Nothing Then controlDataRecords = ReadTable(Of ControlData)(StringTable.Lookup(-1251913185)).FirstOrDefault()
            Return controlDataRecords
        End Function


        Public DEBTORS_NO As Integer
        Public CREDITORS_NO As Integer
        Public STAX_NO As Integer
        Public PTAX_NO As Integer
        Public PROFIT_LOSS_NO As Integer

    End Class

End Module
