Imports TALLEREX.Constants

''' <summary>
''' The categories of the accounts.
''' </summary>
Public Module CategoryFunctions

    ''' <summary>A category.</summary>
    Public Class Category
        Inherits SageDataObject

        Public coaNumber As Integer
        Public nomCategory As NominalCategory
        Public NAME As String = String.Empty
        Public LOW As Integer
        Public HIGH As Integer

        Private Shared categoryRecords As New List(Of Category)

        ''' <summary>The categories, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getCategories(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of Category)
            If reload OrElse categoryRecords.Count = 0 Then categoryRecords = ReadTable(Of Category)(StringTable.Lookup(-1251574181))
            Return categoryRecords
        End Function

    End Class

End Module
