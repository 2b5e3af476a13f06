' Stand-in for the maker's database-access descriptor (not served): names a workbook, year,
' sheet and cell that the database searches read.
Namespace AdvantageCommonCode

    Public NotInheritable Class SecureDatabaseAccess
        Public Property Name As String
        Public Property Year As String
        Public Property Sheet As String
        Public Property Cell As String

        Public Shared Function getConnection(name As String, year As String, sheet As String, cell As String) As SecureDatabaseAccess
            Return New SecureDatabaseAccess With {.Name = name, .Year = year, .Sheet = sheet, .Cell = cell}
        End Function
    End Class

End Namespace
