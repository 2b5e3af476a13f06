' Exports one CSV file of customer data into a dated folder under a configured export location.
' ExportCsv first calls connect, which resolves and saves the export folder, creates the dated
' output folder and opens the database; if that fails it shows a message and writes nothing. It
' then loads nine query results into fields and builds the heading row from fixed customer columns
' followed by the stock code, category, brand and group names. Next it writes one record per
' customer row, using writeLookupFields for the per-name columns, so each record's field order
' must match the heading order.
Imports System.Globalization
Imports System.IO
Imports CsvHelper
Imports CsvHelper.Configuration

Public NotInheritable Class ReportCsvExporter
    ''' <summary>
    ''' _exportFolder is the configured base folder after the string substitution and terminator
    ''' check, and _outputFolder is that folder plus today's date. Both are set by connect and used
    ''' to build the file path.
    ''' </summary>
    Private _exportFolder As String = Nothing
    Private _outputFolder As String = Nothing

    ''' <returns>Path of the CSV file written by the export.</returns>
    Private Property exportFilePath As String = Nothing

    ''' <summary>
    ''' Set by connect and read only inside ExportCsv; each DataTable and name list below is
    ''' overwritten on every export call.
    ''' </summary>
    Private _database As AdvantageCommonCode.SecureDatabaseAccess
    Private _customerData As DataTable
    Private _stockCodeNames As DataTable
    Private _stockCodeValues As DataTable
    Private _categoryNames As DataTable
    Private _categoryValues As DataTable
    Private _brandNames As DataTable
    Private _brandValues As DataTable
    Private _groupNames As DataTable
    Private _groupValues As DataTable
    Private _customerColumns As List(Of String)
    Private _stockCodes As List(Of String)
    Private _categories As List(Of String)
    Private _brands As List(Of String)
    Private _groups As List(Of String)
    ''' <summary>
    ''' Created inside the Using block of ExportCsv and used by writeLookupFields; it writes to a
    ''' StreamWriter that is disposed when the block ends, so it is usable only during one export.
    ''' </summary>
    Private _csvWriter As CsvWriter

    ''' <returns>Path of the CSV file written by the export.</returns>
    Friend Function OutputFilePath() As String
        ' Nothing until an ExportCsv call has passed connect and built the path.
        Return exportFilePath
    End Function

#Region "Export"

    ''' <summary>
    ''' Write one CSV line per customer, followed by the customer's values for every stock code, category, brand and group.
    ''' </summary>
    Friend Sub ExportCsv()
        ' A failed connection returns before any query runs or any file is created, so the
        ' previous export path and tables stay as they were.
        If Not connect() Then
            MessageBox.Show(StringTable.Lookup(-1251860412), StringTable.Lookup(-1251801268), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' All nine reads finish before the file is opened; the names tables decide the columns and
        ' the values tables supply the cells.
        _customerData = _database.executeReadQuery(customerQuery())
        _stockCodeNames = _database.executeReadQuery(stockCodeNamesQuery())
        _stockCodeValues = _database.executeReadQuery(stockCodeValuesQuery())
        _categoryNames = _database.executeReadQuery(categoryNamesQuery())
        _categoryValues = _database.executeReadQuery(categoryValuesQuery())
        _brandNames = _database.executeReadQuery(brandNamesQuery())
        _brandValues = _database.executeReadQuery(brandValuesQuery())
        _groupNames = _database.executeReadQuery(groupNamesQuery())
        _groupValues = _database.executeReadQuery(groupValuesQuery())

        ' These names serve both as headings and as keys read from each customer row, so a column
        ' added here must exist in the customer query's result. The first one is also the id
        ' column read for each row.
        _customerColumns = New List(Of String)
        _customerColumns.Add(StringTable.Lookup(-1251480097))
        _customerColumns.Add(StringTable.Lookup(-1251572431))
        _customerColumns.Add(StringTable.Lookup(-1251572442))
        _customerColumns.Add(StringTable.Lookup(-1251858467))
        _customerColumns.Add(StringTable.Lookup(-1251858481))

        ' Each list keeps the row order of its names query, which fixes both the heading order and
        ' the order in which writeLookupFields emits fields. Brands read a different column from
        ' the other three.
        _stockCodes = _stockCodeNames.AsEnumerable().Select(Function(row) row.Field(Of String)(StringTable.Lookup(-1251479977))).ToList()
        _categories = _categoryNames.AsEnumerable().Select(Function(row) row.Field(Of String)(StringTable.Lookup(-1251479977))).ToList()
        _brands = _brandNames.AsEnumerable().Select(Function(row) row.Field(Of String)(StringTable.Lookup(-1251566800))).ToList()
        _groups = _groupNames.AsEnumerable().Select(Function(row) row.Field(Of String)(StringTable.Lookup(-1251479977))).ToList()

        ' The heading count is 5 plus the four list counts. For example, 3 stock codes, 2
        ' categories, 1 brand and 4 groups give 15 headings, and every record then writes the same
        ' 15 fields.
        Dim headings As New List(Of String)
        headings.AddRange(_customerColumns)
        headings.AddRange(_stockCodes)
        headings.AddRange(_categories)
        headings.AddRange(_brands)
        headings.AddRange(_groups)

        ' File.CreateText overwrites an existing file of the same name, so a second export on the
        ' same day replaces the first.
        exportFilePath = Path.Combine(_outputFolder, StringTable.Lookup(-1251858501))

        Using writer As StreamWriter = File.CreateText(OutputFilePath())
            Dim quoteFields As Boolean = False
            ' ShouldQuote quotes a field when quoteFields is set or when the field's content
            ' needs quoting. InvariantCulture keeps numbers and dates independent of the machine's
            ' culture.
            Dim configuration As New CsvConfiguration(CultureInfo.InvariantCulture) With {.ShouldQuote = Function(args) quoteFields OrElse ConfigurationFunctions.ShouldQuote(args)}
            _csvWriter = New CsvWriter(writer, configuration)

            'Write the column headings to the CSV file.
            For Each heading As String In headings
                _csvWriter.WriteField(heading)
            Next
            _csvWriter.NextRecord()

            For Each row As Object In _customerData.Rows
                ' CInt throws when the id column holds DBNull or a non-numeric value, which ends
                ' the export part way through the file.
                Dim customerId As Integer = CInt(row(StringTable.Lookup(-1251480097)))

                For Each column As String In _customerColumns
                    Dim value As Object = DataAccessHelper.ReadRowValue(row, column)
                    _csvWriter.WriteField(value)
                Next

                ' The four calls run in the same order as the heading groups. Stock codes and
                ' categories share the same id, name and value keys; brands use different name and
                ' value keys, and groups use a different value key.
                writeLookupFields(customerId, _stockCodes, _stockCodeValues, StringTable.Lookup(-1251480097), StringTable.Lookup(-1251479977), StringTable.Lookup(-1251566920))
                writeLookupFields(customerId, _categories, _categoryValues, StringTable.Lookup(-1251480097), StringTable.Lookup(-1251479977), StringTable.Lookup(-1251566920))
                writeLookupFields(customerId, _brands, _brandValues, StringTable.Lookup(-1251480097), StringTable.Lookup(-1251566800), StringTable.Lookup(-1251858542))
                writeLookupFields(customerId, _groups, _groupValues, StringTable.Lookup(-1251480097), StringTable.Lookup(-1251479977), StringTable.Lookup(-1251644369))

                'Write a newline character after all of the fields have been added.
                _csvWriter.NextRecord()
            Next
        End Using
    End Sub

#End Region

#Region "Queries"

    Private Function customerQuery() As String
        Return StringTable.Lookup(-1251858547)
    End Function

    Private Function stockCodeNamesQuery() As String
        Return StringTable.Lookup(-1251858699)
    End Function

    Private Function stockCodeValuesQuery() As String
        Return StringTable.Lookup(-1251858762)
    End Function

    Private Function categoryNamesQuery() As String
        Return StringTable.Lookup(-1251859011)
    End Function

    Private Function categoryValuesQuery() As String
        Return StringTable.Lookup(-1251859073)
    End Function

    Private Function brandNamesQuery() As String
        Return StringTable.Lookup(-1251859353)
    End Function

    Private Function brandValuesQuery() As String
        Return StringTable.Lookup(-1251859422)
    End Function

    Private Function groupNamesQuery() As String
        Return StringTable.Lookup(-1251853538)
    End Function

    Private Function groupValuesQuery() As String
        Return StringTable.Lookup(-1251853615)
    End Function

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Prepare the dated export folder and open the database.
    ''' </summary>
    ''' <returns>Success</returns>
    Private Function connect() As Boolean
        ' Stays False unless the connector returns a non-null database; an exception from the
        ' connector is logged and also yields False.
        Dim connected As Boolean = False
        Dim dataPath As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251483735) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetCompanyName()))

        ' An empty setting falls back to a default from the string table. The substituted and
        ' terminated folder is then written back to the settings and saved, so the next run reads
        ' the resolved value.
        _exportFolder = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251802460) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetCompanyName()))
        If _exportFolder = String.Empty Then
            _exportFolder = StringTable.Lookup(-1251801298)
        End If
        _exportFolder = _exportFolder.Replace(StringTable.Lookup(-1251801331), AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251481513)))

        'Ensure the export path is correctly terminated.
        If Right(_exportFolder, 1) <> StringTable.Lookup(-1251483547) Then
            _exportFolder &= StringTable.Lookup(-1251483547)
        End If

        AdvantageCommonCode.Settings.setValue(StringTable.Lookup(-1251802460) & CompanyKeySuffix.GetSuffix(AppEnvironment.Company.GetCompanyName()), _exportFolder)
        AdvantageCommonCode.Settings.saveSettings()

        ' Appending today's date in a string-table format gives one output folder per day, and
        ' later exports on the same day reuse it.
        _outputFolder = _exportFolder & Today.ToString(StringTable.Lookup(-1251483609))

        Try
            ' Only RecoverableException is caught here; any other exception from creating the
            ' folder propagates to the caller of ExportCsv.
            CommonUtilities.EnsureDirectory(_outputFolder)
        Catch ex As AdvantageCommonCode.RecoverableException
            MessageBox.Show(ex.Message, StringTable.Lookup(-1251801351), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

        Dim fileExists As Boolean = False
        ' Whether this file exists under the data path decides which of two connection types is
        ' passed to DatabaseConnector.Connect.
        If File.Exists(dataPath & StringTable.Lookup(-1251801383)) Then
            fileExists = True
        End If

        Dim connectionType As String = Nothing
        If fileExists Then
            connectionType = StringTable.Lookup(-1251801419)
        Else
            connectionType = StringTable.Lookup(-1251801434)
        End If

        Try
            _database = DatabaseConnector.Connect(dataPath, connectionType)
            If _database IsNot Nothing Then
                connected = True
            End If
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251801531) & ex.ToString(), 0, 0, 0)
        End Try

        Return connected
    End Function

    ''' <summary>
    ''' Write for each name the value found for the customer, or an empty field if there is not exactly one match.
    ''' </summary>
    Private Sub writeLookupFields(customerId As Integer, names As List(Of String), values As DataTable, idColumn As String, nameColumn As String, valueColumn As String)
        ' Each name always yields exactly one field, which keeps the record aligned with the
        ' headings even when the customer has no value.
        For Each name As String In names
            ' Scans the whole values table for every name, so cost grows with customers times
            ' names times value rows. row.Field(Of Integer) throws if the id cell is DBNull.
            Dim matches As List(Of DataRow) = values.AsEnumerable().Where(Function(row) row.Field(Of Integer)(idColumn) = customerId AndAlso row.Field(Of String)(nameColumn) = name).ToList()
            ' Zero matches and duplicate matches both write an empty field, so a customer with two
            ' rows for the same name gets a blank rather than either value.
            If matches.Count = 1 Then
                Dim value As Object = matches(0)(valueColumn)
                _csvWriter.WriteField(value)
            Else
                _csvWriter.WriteField(Nothing)
            End If
        Next
    End Sub

#End Region

End Class
