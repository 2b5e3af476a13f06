' Helpers for reading SqlClient results. They run a query as a reader, read a column value from a
' reader or a DataRow with DBNull turned into Nothing, and turn Nothing parameter values into
' DBNull. Reader column ordinals are cached in one shared module-level dictionary keyed only by
' column name. ResetOrdinalCache must therefore be called before reading a result set whose column
' order differs; otherwise the ordinals from the earlier query are reused.
Imports System.Data.SqlClient

Module DataAccessHelper
    ''' <summary>
    ''' Nothing until the first ordinal lookup, and set back to Nothing by ResetOrdinalCache.
    ''' </summary>
    Private _sqlDataReaderColumnNameToOrdinalDictionary As Dictionary(Of String, Integer) = Nothing

    Friend Sub ResetOrdinalCache()
        _sqlDataReaderColumnNameToOrdinalDictionary = Nothing
    End Sub

    ''' <summary>
    ''' The connection must already be open for ExecuteReader to succeed. The caller owns the
    ''' returned reader and must close it.
    ''' </summary>
    Friend Function ExecuteReaderFor(ByVal connection As SqlClient.SqlConnection, ByVal sql As String) As SqlDataReader
        Dim command As SqlClient.SqlCommand = New SqlCommand(sql, connection)

        Return command.ExecuteReader
    End Function

    ''' <summary>
    ''' The ordinal is resolved against row, but the value is read from reader. Any failure, such as
    ''' an unknown column, is swallowed and returns Nothing, so a missing column looks the same as a
    ''' NULL value.
    ''' </summary>
    Friend Function ReadFieldValue(ByRef row As SqlDataReader, ByVal reader As IDataRecord, ByVal columnName As String, ByVal typeOf_ As Type) As Object
        Dim result As Object = Nothing

        Try
            result = reader(getOrdinal(row, columnName))

            If TypeOf result Is DBNull Then
                result = Nothing
            End If
        Catch
            ' Do nothing.
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Same contract for a DataRow: a DBNull value, an unknown column or any other error all yield
    ''' Nothing.
    ''' </summary>
    Friend Function ReadRowValue(ByRef row As DataRow, ByVal columnName As String) As Object
        Dim result As Object = Nothing

        Try
            If Not IsDBNull(row(columnName)) Then
                result = row(columnName)
            End If
        Catch
            ' Do nothing
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Creates the cache lazily and calls GetOrdinal only the first time each name is seen. For
    ''' example, if "Name" was at ordinal 2 in an earlier query, a later query with "Name" at
    ''' ordinal 0 still gets 2 until the cache is reset.
    ''' </summary>
    Private Function getOrdinal(ByVal dr As SqlDataReader, ByVal columnName As String) As Integer
        If _sqlDataReaderColumnNameToOrdinalDictionary Is Nothing Then
            _sqlDataReaderColumnNameToOrdinalDictionary = New Dictionary(Of String, Integer)
        End If

        If Not _sqlDataReaderColumnNameToOrdinalDictionary.ContainsKey(columnName) Then
            _sqlDataReaderColumnNameToOrdinalDictionary.Add(columnName, dr.GetOrdinal(columnName))
        End If

        Return _sqlDataReaderColumnNameToOrdinalDictionary(columnName)
    End Function

    ''' <summary>
    ''' SqlClient sends NULL only for DBNull.Value. A parameter whose Value is Nothing counts as not
    ''' supplied, so every such parameter is converted before the command runs.
    ''' </summary>
    Friend Sub ReplaceNullParameters(ByRef sc As SqlClient.SqlCommand)
        For Each p As SqlParameter In sc.Parameters
            If p.Value Is Nothing Then
                p.Value = DBNull.Value
            End If
        Next
    End Sub
End Module
