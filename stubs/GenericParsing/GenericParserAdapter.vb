' Stand-in for GenericParsing (not served): a small delimited-text (CSV) reader that returns the
' rows of a file as a DataSet holding one DataTable of string columns.

Imports System.Data
Imports System.IO
Imports System.Text

Namespace GenericParsing

    ''' <summary>
    ''' Reads a delimited text file. Fields are split on ColumnDelimiter; a field that starts with
    ''' TextQualifier runs to the next lone qualifier and may hold delimiters and line breaks, and a
    ''' doubled qualifier inside it stands for one. Rows end at CR, LF or CRLF; empty lines are
    ''' skipped.
    ''' </summary>
    Public Class GenericParserAdapter

        Private mFileName As String = Nothing

        ''' <summary>The character between fields.</summary>
        Public Property ColumnDelimiter As Char = ","c

        ''' <summary>True when the first row holds the column names.</summary>
        Public Property FirstRowHasHeader As Boolean = False

        ''' <summary>The size in characters of the buffer the file is read through.</summary>
        Public Property MaxBufferSize As Integer = 4096

        ''' <summary>The most data rows returned (a header row is not counted); 0 or less for no limit.</summary>
        Public Property MaxRows As Integer = 0

        ''' <summary>The character that encloses a field; Nothing (Chr(0)) for none.</summary>
        Public Property TextQualifier As Char = Nothing

        ''' <summary>Sets the file to read.</summary>
        Public Sub SetDataSource(ByVal fileName As String)
            mFileName = fileName
        End Sub

        ''' <summary>
        ''' Reads the file and returns a DataSet with one table. Columns are named from the header
        ''' row when FirstRowHasHeader is set (a blank name becomes "ColumnN", a repeated one gets a
        ''' number added); otherwise, and for fields beyond the header, they are "Column1",
        ''' "Column2" and so on. A row with fewer fields than columns has empty strings in the rest.
        ''' </summary>
        Public Function GetDataSet() As DataSet
            If mFileName Is Nothing Then
                Throw New InvalidOperationException("No data source was set; call SetDataSource first.")
            End If

            Dim table As New DataTable()
            Dim headerPending As Boolean = FirstRowHasHeader
            Dim bufferSize As Integer = If(MaxBufferSize > 0, MaxBufferSize, 4096)

            Using reader As New StreamReader(mFileName, Encoding.UTF8, True, bufferSize)
                Dim fields As List(Of String) = ReadRow(reader)
                Do While fields IsNot Nothing
                    If headerPending Then
                        For Each name As String In fields
                            AddColumn(table, name)
                        Next
                        headerPending = False
                    Else
                        If MaxRows > 0 AndAlso table.Rows.Count >= MaxRows Then Exit Do
                        Do While table.Columns.Count < fields.Count
                            AddColumn(table, Nothing)
                        Loop
                        Dim values(table.Columns.Count - 1) As Object
                        For i As Integer = 0 To values.Length - 1
                            values(i) = If(i < fields.Count, fields(i), String.Empty)
                        Next
                        table.Rows.Add(values)
                    End If
                    fields = ReadRow(reader)
                Loop
            End Using

            Dim result As New DataSet()
            result.Tables.Add(table)
            Return result
        End Function

        ' Adds a string column; a blank name becomes "ColumnN", a taken name gets a number added.
        Private Shared Sub AddColumn(ByVal table As DataTable, ByVal name As String)
            Dim position As Integer = table.Columns.Count + 1
            If String.IsNullOrEmpty(name) Then name = "Column" & position
            Dim unique As String = name
            Dim suffix As Integer = 2
            Do While table.Columns.Contains(unique)
                unique = name & suffix
                suffix += 1
            Loop
            table.Columns.Add(unique, GetType(String))
        End Sub

        ' Reads the next non-empty row, or returns Nothing at the end of the file.
        Private Function ReadRow(ByVal reader As TextReader) As List(Of String)
            Dim qualified As Boolean = TextQualifier <> Nothing
            Do
                If reader.Peek() < 0 Then Return Nothing

                Dim fields As New List(Of String)
                Dim field As New StringBuilder()
                Dim inQuotes As Boolean = False
                Dim fieldStart As Boolean = True
                Dim sawAnything As Boolean = False

                Do
                    Dim code As Integer = reader.Read()
                    If code < 0 Then Exit Do
                    Dim c As Char = ChrW(code)

                    If inQuotes Then
                        If c = TextQualifier Then
                            If reader.Peek() = AscW(TextQualifier) Then
                                reader.Read()
                                field.Append(c)
                            Else
                                inQuotes = False
                            End If
                        Else
                            field.Append(c)
                        End If
                    ElseIf c = ControlChars.Cr OrElse c = ControlChars.Lf Then
                        If c = ControlChars.Cr AndAlso reader.Peek() = AscW(ControlChars.Lf) Then reader.Read()
                        Exit Do
                    ElseIf c = ColumnDelimiter Then
                        fields.Add(field.ToString())
                        field.Clear()
                        fieldStart = True
                        sawAnything = True
                    ElseIf qualified AndAlso fieldStart AndAlso c = TextQualifier Then
                        inQuotes = True
                        fieldStart = False
                        sawAnything = True
                    Else
                        field.Append(c)
                        fieldStart = False
                        sawAnything = True
                    End If
                Loop

                If sawAnything Then
                    fields.Add(field.ToString())
                    Return fields
                End If
                ' An empty line: go on to the next one.
            Loop
        End Function

    End Class

End Namespace
