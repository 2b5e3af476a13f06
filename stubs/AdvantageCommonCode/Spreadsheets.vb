' Stand-in for the maker's spreadsheet wrappers (not served): workbooks, worksheets, rows, cells,
' import columns matched by heading, simple reports and CSV files, read and written through EPPlus.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports OfficeOpenXml.DataValidation

Namespace AdvantageCommonCode

    ''' <summary>The kind of file a new document is written as.</summary>
    Public Enum ExcelDocumentFileType
        Xlsx = 0
        CSV = 1
    End Enum

    ''' <summary>
    ''' The fields an import reads. The journal import builds its columns from the numbers below, so
    ''' those members keep these values.
    ''' </summary>
    Public Enum SpreadsheetImportFields
        JournalNominalDateColumn = 2
        JournalNominalAccountRefColumn = 3
        JournalNominalAccountNominalCodeColumn = 4
        JournalNominalAccountDepartmentCodeColumn = 5
        JournalNominalAccountExtraRefColumn = 6
        JournalNominalAccountDetailsColumn = 7
        JournalNominalAccountTaxCodeColumn = 9
        JournalNominalAccountProjectOnlyJournalType = 14
        JournalNominalAccountCostCodeRefColumn = 15
        JournalNominalAccountCharityColumn = 16
        JournalNominalAccountReverseJournalColumn = 42
        JournalNominalReversalDateColumn = 43
        JournalNominalAccountNetAmountDebitColumn = 44
        JournalNominalAccountNetAmountCreditColumn = 45
        JournalNominalAccountJournalTypeColumn = 46

        ' Purchase order import; extra column sets add 1000 per set to these, so they stay below 1000.
        SalesOrderNumber = 100
        NetAmount
        Department
        Project
        CostCenter
        Analysis
        Quantity
        UnitPrice
        VATAmount
        Nominal
        Account
        BoundedQuantity2
        BoundedUnitPrice2
        Analysis_1
        Analysis_2
        Analysis_3
        Analysis_4
        Analysis_5
        Analysis_6
        Analysis_7
        Analysis_8
        Analysis_9
        Analysis_10
        VATRateYN
        lineItemDescription
        NominalCtrl
        PurchaseOrderNumber
        VATCtrl
        APControlCtrl
        ExchangeRate
        VATCurrencyCode
        VATCurrencyRate
        VATCurrencyExchangeRate
        SinvoiceNumber
        OrderNumber
        AnalysisLineCode
        AnalysisLineDescription
        AnalysisLineDescription1
        AnalysisLineDescription2
        AnalysisLineDescription3
        AnalysisLineDescription4
        AnalysisLineDescription5
        AnalysisLineDescription6
        AnalysisLineDescription7
        AnalysisLineDescription8
        AnalysisLineDescription9
        AnalysisLineDescription10
        AnalysisLineQuantity1
        CurrencyCode
        CurrencyRate
        headingDescription
        headingDescription12
        headingDescription13
        DeliveryAddress1

        ' Bin collection imports.
        SiteRef = 300
        ProductCode
        Price
        PlannedBins
        PlannedWeight
        ActualBins
        ActualWeight
        CollectionIssue
        RouteName
        CollectionDate
        Day1
        Day2
        Day3
        Day4
        Day5
        Day6
        Day7
        Day8
        Day9
        Day10
        Day11
        Day12
        Day13
        Day14
        Day15
        Day16
        Day17
        Day18
        Day19
        Day20
        Day21
        Day22
        Day23
        Day24
        Day25
        Day26
        Day27
        Day28
        Day29
        Day30
        Day31
    End Enum

    ''' <summary>A cell's value could not be read as the type asked for, or a required value is blank.</summary>
    Public Class CellValidationException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>A value was asked for from a column that was not found in the sheet.</summary>
    Public Class ColumnNotMatchedException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>A custom validation rule written on a cell.</summary>
    Public Class ValidationProperties
        Public formula As String
        Public showErrorMessage As Boolean
        Public errorStyle As ExcelDataValidationWarningStyle = ExcelDataValidationWarningStyle.stop
        Public errorTitle As String
        Public theError As String
    End Class

    ''' <summary>One cell: its value (String, number, Date or Boolean; Nothing when blank) and how it is written.</summary>
    Public Class SpreadsheetCell
        Public cellValue As Object
        ''' <summary>Style name; a name holding "header", "heading", "title" or "bold" is written bold.</summary>
        Public cellStyle As String
        Public indentLevel As Integer
        ''' <summary>When above 1, the cell is merged with the cells to its right, this many in all.</summary>
        Public mergeCellsColumns As Integer
        Public cellValidation As ValidationProperties

        Public Sub New()
        End Sub

        Public Sub New(value As Object)
            cellValue = value
        End Sub

        Public Sub New(value As Object, indentLevel As Integer)
            cellValue = value
            Me.indentLevel = indentLevel
        End Sub

        Public Sub New(value As Object, style As String, indentLevel As Integer)
            cellValue = value
            cellStyle = style
            Me.indentLevel = indentLevel
        End Sub
    End Class

    ''' <summary>One row of cells, the first cell in column A.</summary>
    Public Class SpreadsheetRow
        Public cells As New List(Of SpreadsheetCell)
        ''' <summary>Puts a filter on this row's columns, from this row to the sheet's last row.</summary>
        Public autoFilter As Boolean
        Public hidden As Boolean

        Public Shared Function getBlankRow() As SpreadsheetRow
            Return New SpreadsheetRow
        End Function

        Public Shared Function getHiddenBlankRow() As SpreadsheetRow
            Return New SpreadsheetRow With {.hidden = True}
        End Function

        ''' <summary>A row of headings; styles(i) styles heading i, and with no style a heading is bold.</summary>
        Public Shared Function getHeaderRow(headings As List(Of String), styles As List(Of String)) As SpreadsheetRow
            Dim row As New SpreadsheetRow
            For i = 0 To headings.Count - 1
                Dim style = If(styles IsNot Nothing AndAlso i < styles.Count, styles(i), "header")
                row.cells.Add(New SpreadsheetCell(headings(i), style, 0))
            Next
            Return row
        End Function
    End Class

    ''' <summary>
    ''' A field an import reads: its heading, the setting that can name another heading, whether a
    ''' value is required, and, once matched, the zero-based column it is in.
    ''' </summary>
    Public Class SpreadsheetColumn
        Public columnType As SpreadsheetImportFields
        Public columnName As String
        Public settingsParameterName As String
        Public mandatory As Boolean
        Public maxLength As Integer
        Public columnIndex As Integer = -1
        Public isColumnMatched As Boolean

        Public Sub New(columnType As SpreadsheetImportFields, columnName As String, settingsParameterName As String, mandatory As Boolean, Optional maxLength As Integer = 0)
            Me.columnType = columnType
            Me.columnName = columnName
            Me.settingsParameterName = settingsParameterName
            Me.mandatory = mandatory
            Me.maxLength = maxLength
        End Sub

        ''' <summary>A column already matched to the given zero-based position.</summary>
        Public Shared Function createForColumn(columnIndex As Integer) As SpreadsheetColumn
            Return New SpreadsheetColumn(CType(0, SpreadsheetImportFields), ExcelWorksheet.getColumnLetters(columnIndex), String.Empty, False) With {.columnIndex = columnIndex, .isColumnMatched = True}
        End Function
    End Class

    ''' <summary>What matching a header row found: every column (matched or not) and a line for the log.</summary>
    Public Class MatchedColumnInformation
        Public fullColumnList As List(Of SpreadsheetColumn)
        Public infoLine As String
    End Class

    ''' <summary>A sheet held in memory: rows from row 1, each padded to the sheet's width when read from a file.</summary>
    Public Class ExcelWorksheet
        Public worksheetName As String
        Public spreadsheetRows As New List(Of SpreadsheetRow)
        Private matchedColumns As New List(Of SpreadsheetColumn)

        Public Sub New(name As String)
            worksheetName = name
        End Sub

        Public ReadOnly Property numRows As Integer
            Get
                Return spreadsheetRows.Count
            End Get
        End Property

        ''' <summary>The cell's text, trimmed; Nothing when the cell is blank, outside the row or the column is not matched.</summary>
        Public Function getCellValueString(rowIndex As Integer, column As SpreadsheetColumn) As String
            If Not isMatched(column) Then Return Nothing
            Return SpreadsheetText.toText(getValue(rowIndex, column.columnIndex))
        End Function

        ''' <summary>
        ''' A whole number. A blank cell or an unmatched column gives 0 unless valueRequired, when it
        ''' throws CellValidationException or ColumnNotMatchedException; other text throws CellValidationException.
        ''' </summary>
        Public Function getCellValueInteger(rowIndex As Integer, column As SpreadsheetColumn, valueRequired As Boolean) As Integer
            Dim number As Decimal = getCellValueDecimal(rowIndex, column, valueRequired)
            If number <> Decimal.Truncate(number) OrElse number > Integer.MaxValue OrElse number < Integer.MinValue Then
                Throw New CellValidationException(describe(rowIndex, column) & "'" & number.ToString(CultureInfo.CurrentCulture) & "' is not a whole number.")
            End If
            Return CInt(number)
        End Function

        ''' <summary>A number, read as getCellValueInteger reads.</summary>
        Public Function getCellValueDouble(rowIndex As Integer, column As SpreadsheetColumn, valueRequired As Boolean) As Double
            Dim value = getNumericCell(rowIndex, column, valueRequired)
            If value Is Nothing Then Return 0
            If TypeOf value Is String Then
                Dim result As Double
                If Double.TryParse(CStr(value), NumberStyles.Any, CultureInfo.CurrentCulture, result) Then Return result
                Throw New CellValidationException(describe(rowIndex, column) & "'" & CStr(value) & "' is not a number.")
            End If
            Return Convert.ToDouble(value, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>A number, read as getCellValueInteger reads.</summary>
        Public Function getCellValueDecimal(rowIndex As Integer, column As SpreadsheetColumn, valueRequired As Boolean) As Decimal
            Dim value = getNumericCell(rowIndex, column, valueRequired)
            If value Is Nothing Then Return 0
            Dim result As Decimal
            If TypeOf value Is String Then
                If Decimal.TryParse(CStr(value), NumberStyles.Any, CultureInfo.CurrentCulture, result) Then Return result
                Throw New CellValidationException(describe(rowIndex, column) & "'" & CStr(value) & "' is not a number.")
            End If
            Try
                Return Convert.ToDecimal(value, CultureInfo.InvariantCulture)
            Catch ex As OverflowException
                Throw New CellValidationException(describe(rowIndex, column) & "'" & SpreadsheetText.toText(value) & "' is too large.")
            End Try
        End Function

        ''' <summary>
        ''' Finds each column in the header row by the heading its setting names (savedColumns,
        ''' keyed by settingsParameterName) or, when that is blank, by its own heading; case and
        ''' surrounding spaces are ignored. A mandatory column not found throws RecoverableException.
        ''' </summary>
        Public Function getColumnHeadersInImportSpreadsheet(headerRow As SpreadsheetRow, columns As List(Of SpreadsheetColumn), savedColumns As Dictionary(Of String, String)) As MatchedColumnInformation
            Dim found As New List(Of String)
            Dim notFound As New List(Of String)
            Dim missing As New List(Of String)
            For Each column In columns
                Dim heading As String = Nothing
                If savedColumns IsNot Nothing AndAlso column.settingsParameterName IsNot Nothing Then savedColumns.TryGetValue(column.settingsParameterName, heading)
                If String.IsNullOrWhiteSpace(heading) Then heading = column.columnName
                heading = If(heading, String.Empty).Trim()
                column.columnIndex = -1
                column.isColumnMatched = False
                If heading <> String.Empty Then
                    For i = 0 To headerRow.cells.Count - 1
                        If String.Equals(SpreadsheetText.toText(headerRow.cells(i).cellValue), heading, StringComparison.OrdinalIgnoreCase) Then
                            column.columnIndex = i
                            column.isColumnMatched = True
                            Exit For
                        End If
                    Next
                End If
                If column.isColumnMatched Then
                    found.Add(heading & " (" & getColumnLetters(column.columnIndex) & ")")
                Else
                    notFound.Add(heading)
                    If column.mandatory Then missing.Add(heading)
                End If
            Next
            If missing.Count > 0 Then
                Throw New RecoverableException("The spreadsheet has no column headed: " & String.Join(", ", missing) & ".")
            End If
            Return New MatchedColumnInformation With {
                .fullColumnList = columns,
                .infoLine = "Columns found: " & String.Join(", ", found) & If(notFound.Count > 0, "; not found: " & String.Join(", ", notFound), String.Empty)}
        End Function

        Public Sub setMatchedColumns(columns As List(Of SpreadsheetColumn))
            matchedColumns = If(columns, New List(Of SpreadsheetColumn))
        End Sub

        ''' <summary>The column set for the field by setMatchedColumns; an unmatched column when there is none.</summary>
        Public Function getMatchedColumn(columnType As SpreadsheetImportFields) As SpreadsheetColumn
            For Each column In matchedColumns
                If column.columnType = columnType Then Return column
            Next
            Return New SpreadsheetColumn(columnType, columnType.ToString(), String.Empty, False)
        End Function

        ''' <summary>True when the zero-based column lies within the sheet's width.</summary>
        Public Function checkColumnExists(columnIndex As Integer) As Boolean
            Return columnIndex >= 0 AndAlso spreadsheetRows.Any(Function(r) columnIndex < r.cells.Count)
        End Function

        ''' <summary>The zero-based position of a column given by letters ("A", "AB") or a 1-based number; -1 when neither.</summary>
        Public Shared Function getColumnIndex(columnReference As String) As Integer
            Dim text = If(columnReference, String.Empty).Trim().Replace("$", String.Empty).ToUpperInvariant()
            Dim number As Integer
            If Integer.TryParse(text, number) Then Return If(number >= 1, number - 1, -1)
            If text = String.Empty OrElse text.Length > 3 OrElse Not text.All(Function(ch) ch >= "A"c AndAlso ch <= "Z"c) Then Return -1
            Dim result = 0
            For Each ch In text
                result = result * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            Return result - 1
        End Function

        ''' <summary>Sets the zero-based row and column of a reference such as "B3"; leaves both unchanged when it is not one.</summary>
        Public Shared Sub getIndicesFromCellReference(cellReference As String, ByRef rowIndex As Integer, ByRef columnIndex As Integer)
            Dim text = If(cellReference, String.Empty).Trim().Replace("$", String.Empty).ToUpperInvariant()
            Dim split = 0
            While split < text.Length AndAlso Char.IsLetter(text(split))
                split += 1
            End While
            If split = 0 OrElse split = text.Length Then Return
            Dim column = getColumnIndex(text.Substring(0, split))
            Dim row As Integer
            If column < 0 OrElse Not Integer.TryParse(text.Substring(split), NumberStyles.None, CultureInfo.InvariantCulture, row) OrElse row < 1 Then Return
            rowIndex = row - 1
            columnIndex = column
        End Sub

        Friend Shared Function getColumnLetters(columnIndex As Integer) As String
            If columnIndex < 0 Then Return "?"
            Dim letters = String.Empty
            Dim n = columnIndex + 1
            While n > 0
                letters = ChrW(AscW("A"c) + (n - 1) Mod 26) & letters
                n = (n - 1) \ 26
            End While
            Return letters
        End Function

        Private Shared Function isMatched(column As SpreadsheetColumn) As Boolean
            Return column IsNot Nothing AndAlso column.isColumnMatched AndAlso column.columnIndex >= 0
        End Function

        ''' <summary>The cell's value; Nothing for a blank cell or one beyond the row's end. A missing row throws.</summary>
        Private Function getValue(rowIndex As Integer, columnIndex As Integer) As Object
            Dim row = spreadsheetRows(rowIndex)
            If columnIndex >= row.cells.Count OrElse row.cells(columnIndex) Is Nothing Then Return Nothing
            Return row.cells(columnIndex).cellValue
        End Function

        ''' <summary>The value for a numeric read: Nothing for an allowed blank, trimmed text, or a number.</summary>
        Private Function getNumericCell(rowIndex As Integer, column As SpreadsheetColumn, valueRequired As Boolean) As Object
            If Not isMatched(column) Then
                If valueRequired Then Throw New ColumnNotMatchedException("No column in the spreadsheet holds " & If(column?.columnName, "the value") & ".")
                Return Nothing
            End If
            Dim value = getValue(rowIndex, column.columnIndex)
            If TypeOf value Is String Then value = If(CStr(value).Trim() = String.Empty, Nothing, CStr(value).Trim())
            If value Is Nothing Then
                If valueRequired Then Throw New CellValidationException(describe(rowIndex, column) & "a value is required.")
                Return Nothing
            End If
            If TypeOf value Is Date OrElse TypeOf value Is Boolean Then
                Throw New CellValidationException(describe(rowIndex, column) & "'" & SpreadsheetText.toText(value) & "' is not a number.")
            End If
            Return value
        End Function

        Private Shared Function describe(rowIndex As Integer, column As SpreadsheetColumn) As String
            Dim name = If(String.IsNullOrEmpty(column.columnName), String.Empty, " (" & column.columnName & ")")
            Return "Row " & (rowIndex + 1) & ", column " & getColumnLetters(column.columnIndex) & name & ": "
        End Function
    End Class

    ''' <summary>Saves a CSV document; the file is asked for with getFilenameToSave.</summary>
    Public Interface CsvInterface
        ''' <summary>Asks where to save; cancelling throws RecoverableException.</summary>
        Function getFilenameToSave() As String
    End Interface

    ''' <summary>A workbook in memory, read from an .xlsx or .csv file or made new, and written with writeToFile.</summary>
    Public Class ExcelDocument
        Implements IDisposable

        Private ReadOnly worksheets As New List(Of ExcelWorksheet)
        Private selectedIndex As Integer
        Public ReadOnly fileType As ExcelDocumentFileType
        ''' <summary>The file the document was read from or last written to.</summary>
        Public filePath As String

        Friend Sub New(fileType As ExcelDocumentFileType)
            Me.fileType = fileType
        End Sub

        ''' <summary>The sheet that was active when the workbook was saved (the first of a new document).</summary>
        Public Function getSelectedWorksheet() As ExcelWorksheet
            If worksheets.Count = 0 Then Throw New RecoverableException("The workbook has no worksheets.")
            Return worksheets(If(selectedIndex < worksheets.Count, selectedIndex, 0))
        End Function

        ''' <summary>The sheets by name, in workbook order.</summary>
        Public Function getWorksheets() As Dictionary(Of String, ExcelWorksheet)
            Dim result As New Dictionary(Of String, ExcelWorksheet)
            For Each sheet In worksheets
                result(sheet.worksheetName) = sheet
            Next
            Return result
        End Function

        ''' <summary>Adds an empty sheet after the others; a name in use gets " (2)", " (3)" and so on. The sizes are only a hint.</summary>
        Public Function addWorksheet(name As String, numRows As Integer, numCols As Integer) As ExcelWorksheet
            Dim sheet As New ExcelWorksheet(uniqueName(name))
            If numRows > 0 Then sheet.spreadsheetRows.Capacity = numRows
            worksheets.Add(sheet)
            Return sheet
        End Function

        ''' <summary>Writes every sheet (.xlsx) or the first sheet (.csv); with no path the user is asked, and cancelling throws RecoverableException.</summary>
        Public Sub writeToFile(filePath As String)
            If String.IsNullOrEmpty(filePath) Then filePath = askFileName()
            If fileType = ExcelDocumentFileType.CSV Then
                File.WriteAllText(filePath, SpreadsheetText.toCsv(If(worksheets.Count > 0, worksheets(0).spreadsheetRows, New List(Of SpreadsheetRow))), New UTF8Encoding(True))
            Else
                Using package As New OfficeOpenXml.ExcelPackage()
                    For Each sheet In worksheets
                        writeSheet(package.Workbook.Worksheets.Add(sheet.worksheetName), sheet)
                    Next
                    If worksheets.Count = 0 Then package.Workbook.Worksheets.Add("Sheet1")
                    package.SaveAs(New FileInfo(filePath))
                End Using
            End If
            Me.filePath = filePath
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            worksheets.Clear()
        End Sub

        Protected Function askFileName() As String
            Dim csv = fileType = ExcelDocumentFileType.CSV
            Using dialog As New SaveFileDialog With {
                .Filter = If(csv, "CSV files (*.csv)|*.csv", "Excel workbooks (*.xlsx)|*.xlsx"),
                .DefaultExt = If(csv, "csv", "xlsx"),
                .FileName = If(worksheets.Count > 0, cleanFileName(worksheets(0).worksheetName), String.Empty),
                .OverwritePrompt = True}
                If dialog.ShowDialog() <> DialogResult.OK Then Throw New RecoverableException()
                Return dialog.FileName
            End Using
        End Function

        ''' <summary>Reads an .xlsx/.xlsm workbook, or a .csv/.txt file as one sheet; with no path the user is asked. Cancelling, a missing file or one that is not a workbook throws RecoverableException.</summary>
        Friend Shared Function open(filePath As String) As ExcelDocument
            If String.IsNullOrEmpty(filePath) Then
                Using dialog As New OpenFileDialog With {
                    .Filter = "Spreadsheets (*.xlsx;*.xlsm;*.csv)|*.xlsx;*.xlsm;*.csv|All files (*.*)|*.*",
                    .CheckFileExists = True}
                    If dialog.ShowDialog() <> DialogResult.OK Then Throw New RecoverableException()
                    filePath = dialog.FileName
                End Using
            End If
            If Not File.Exists(filePath) Then Throw New RecoverableException("The file " & filePath & " does not exist.")
            Dim document As ExcelDocument
            Dim extension = Path.GetExtension(filePath).ToLowerInvariant()
            Using stream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                If extension = ".csv" OrElse extension = ".txt" Then
                    document = New CsvDocument()
                    Dim sheet = document.addWorksheet(Path.GetFileNameWithoutExtension(filePath), 0, 0)
                    Using reader As New StreamReader(stream, Encoding.UTF8, True)
                        sheet.spreadsheetRows.AddRange(SpreadsheetText.fromCsv(reader.ReadToEnd()))
                    End Using
                Else
                    document = New ExcelDocument(ExcelDocumentFileType.Xlsx)
                    Try
                        Using package As New OfficeOpenXml.ExcelPackage(stream)
                            For Each source As OfficeOpenXml.ExcelWorksheet In package.Workbook.Worksheets
                                readSheet(source, document.addWorksheet(source.Name, 0, 0))
                            Next
                            document.selectedIndex = Math.Max(0, package.Workbook.View.ActiveTab)
                        End Using
                    Catch ex As Exception When Not TypeOf ex Is IOException
                        Throw New RecoverableException("The file " & filePath & " could not be read as an Excel workbook (.xlsx): " & ex.Message)
                    End Try
                End If
            End Using
            document.filePath = filePath
            Return document
        End Function

        Friend Shared Function create(fileType As ExcelDocumentFileType) As ExcelDocument
            If fileType = ExcelDocumentFileType.CSV Then Return New CsvDocument()
            Return New ExcelDocument(fileType)
        End Function

        Private Function uniqueName(name As String) As String
            Dim baseName = cleanSheetName(name)
            Dim candidate = baseName
            Dim n = 2
            While worksheets.Any(Function(s) String.Equals(s.worksheetName, candidate, StringComparison.OrdinalIgnoreCase))
                Dim suffix = " (" & n & ")"
                candidate = baseName.Substring(0, Math.Min(baseName.Length, 31 - suffix.Length)) & suffix
                n += 1
            End While
            Return candidate
        End Function

        ''' <summary>Excel sheet names: at most 31 characters, none of : \ / ? * [ ].</summary>
        Private Shared Function cleanSheetName(name As String) As String
            Dim text = New String(If(name, String.Empty).Select(Function(ch) If(":\/?*[]".IndexOf(ch) >= 0, "_"c, ch)).ToArray()).Trim().Trim("'"c)
            If text = String.Empty Then text = "Sheet"
            Return If(text.Length > 31, text.Substring(0, 31), text)
        End Function

        Private Shared Function cleanFileName(name As String) As String
            Return New String(name.Select(Function(ch) If(Path.GetInvalidFileNameChars().Contains(ch), "_"c, ch)).ToArray())
        End Function

        Private Shared Sub readSheet(source As OfficeOpenXml.ExcelWorksheet, sheet As ExcelWorksheet)
            If source.Dimension Is Nothing Then Return
            Dim lastRow = source.Dimension.End.Row
            Dim lastColumn = source.Dimension.End.Column
            For r = 1 To lastRow
                Dim row As New SpreadsheetRow With {.hidden = source.Row(r).Hidden}
                For c = 1 To lastColumn
                    Dim value = source.Cells(r, c).Value
                    If TypeOf value Is Double AndAlso SpreadsheetText.isDateFormat(source.Cells(r, c).Style.Numberformat.Format) Then
                        Try
                            value = Date.FromOADate(CDbl(value))
                        Catch ex As ArgumentException
                        End Try
                    ElseIf value IsNot Nothing AndAlso Not (TypeOf value Is String OrElse TypeOf value Is Date OrElse TypeOf value Is Boolean OrElse TypeOf value Is Double) Then
                        If IsNumeric(value) AndAlso Not TypeOf value Is OfficeOpenXml.ExcelErrorValue Then value = Convert.ToDouble(value, CultureInfo.InvariantCulture) Else value = value.ToString()
                    End If
                    row.cells.Add(New SpreadsheetCell(value))
                Next
                sheet.spreadsheetRows.Add(row)
            Next
        End Sub

        Private Shared Sub writeSheet(target As OfficeOpenXml.ExcelWorksheet, sheet As ExcelWorksheet)
            Dim filterRow = 0
            Dim filterColumns = 0
            Dim lastRow = sheet.spreadsheetRows.Count
            For r = 1 To lastRow
                Dim row = sheet.spreadsheetRows(r - 1)
                If row Is Nothing Then Continue For
                If row.hidden Then target.Row(r).Hidden = True
                If row.autoFilter AndAlso filterRow = 0 AndAlso row.cells.Count > 0 Then
                    filterRow = r
                    filterColumns = row.cells.Count
                End If
                For c = 1 To row.cells.Count
                    Dim cell = row.cells(c - 1)
                    If cell Is Nothing Then Continue For
                    Dim target_cell = target.Cells(r, c)
                    Dim value = cell.cellValue
                    If TypeOf value Is Date Then
                        target_cell.Value = value
                        target_cell.Style.Numberformat.Format = If(CDate(value).TimeOfDay = TimeSpan.Zero, "mm-dd-yy", "m/d/yy h:mm")
                    ElseIf TypeOf value Is String Then
                        If CStr(value) <> String.Empty Then target_cell.Value = value
                    ElseIf value IsNot Nothing Then
                        target_cell.Value = value
                    End If
                    Dim style = If(cell.cellStyle, String.Empty).ToLowerInvariant()
                    If {"header", "heading", "title", "bold"}.Any(Function(word) style.Contains(word)) Then target_cell.Style.Font.Bold = True
                    If cell.indentLevel > 0 Then target_cell.Style.Indent = cell.indentLevel
                    If cell.mergeCellsColumns > 1 Then target.Cells(r, c, r, c + cell.mergeCellsColumns - 1).Merge = True
                    If cell.cellValidation IsNot Nothing AndAlso Not String.IsNullOrEmpty(cell.cellValidation.formula) Then
                        Dim rule = target.DataValidations.AddCustomValidation(target_cell.Address)
                        rule.Formula.ExcelFormula = cell.cellValidation.formula.TrimStart("="c)
                        rule.Operator = ExcelDataValidationOperator.equal
                        rule.ShowErrorMessage = cell.cellValidation.showErrorMessage
                        rule.ErrorStyle = cell.cellValidation.errorStyle
                        rule.ErrorTitle = cell.cellValidation.errorTitle
                        rule.Error = cell.cellValidation.theError
                    End If
                Next
            Next
            If filterRow > 0 Then target.Cells(filterRow, 1, lastRow, filterColumns).AutoFilter = True
            If target.Dimension IsNot Nothing Then
                Try
                    target.Cells(target.Dimension.Address).AutoFitColumns()
                Catch ex As Exception
                    ' Fitting needs the system's fonts; without them the columns keep their default width.
                End Try
            End If
        End Sub
    End Class

    ''' <summary>A document written as CSV (its first sheet).</summary>
    Public Class CsvDocument
        Inherits ExcelDocument
        Implements CsvInterface

        Public Sub New()
            MyBase.New(ExcelDocumentFileType.CSV)
        End Sub

        Public Function getFilenameToSave() As String Implements CsvInterface.getFilenameToSave
            Return askFileName()
        End Function
    End Class

    ''' <summary>Opens and creates documents.</summary>
    Public Class ExcelService
        ''' <summary>Reads the file at filePath, or asks for one when it is Nothing; cancelling throws RecoverableException.</summary>
        Public Function getExcelFileContents(Optional filePath As String = Nothing) As ExcelDocument
            Return ExcelDocument.open(filePath)
        End Function

        Public Function createExcelDocument(fileType As ExcelDocumentFileType) As ExcelDocument
            Return ExcelDocument.create(fileType)
        End Function
    End Class

    ''' <summary>Builds one sheet's rows of a report.</summary>
    Public Delegate Function ReportRowsBuilder(ByRef document As ExcelDocument, parameters As Dictionary(Of String, Object)) As List(Of SpreadsheetRow)

    ''' <summary>A workbook of one sheet per added report, written where the user chooses.</summary>
    Public Class BasicReport
        Private ReadOnly library As AdvantageCommonCodeLibrary
        Private ReadOnly reports As New List(Of KeyValuePair(Of ReportRowsBuilder, Dictionary(Of String, Object)))

        Public Sub New(library As AdvantageCommonCodeLibrary)
            Me.library = library
        End Sub

        Public Sub addReport(builder As ReportRowsBuilder, parameters As Dictionary(Of String, Object))
            reports.Add(New KeyValuePair(Of ReportRowsBuilder, Dictionary(Of String, Object))(builder, parameters))
        End Sub

        ''' <summary>Builds each report's rows into its own sheet and writes the workbook; cancelling the file choice throws RecoverableException.</summary>
        Public Sub writeReportToExcel()
            Dim document As ExcelDocument = ExcelDocument.create(ExcelDocumentFileType.Xlsx)
            Try
                For Each report In reports
                    Dim rows = report.Key.Invoke(document, report.Value)
                    Dim sheet = document.addWorksheet("Report", 0, 0)
                    If rows IsNot Nothing Then sheet.spreadsheetRows.AddRange(rows)
                Next
                document.writeToFile(Nothing)
            Finally
                document.Dispose()
            End Try
        End Sub
    End Class

    ''' <summary>Cell values as text, and CSV text.</summary>
    Friend NotInheritable Class SpreadsheetText
        Private Sub New()
        End Sub

        ''' <summary>Text of a value in the current culture, trimmed; Nothing when blank.</summary>
        Friend Shared Function toText(value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
            Dim text As String
            If TypeOf value Is Date Then
                Dim d = CDate(value)
                text = If(d.TimeOfDay = TimeSpan.Zero, d.ToShortDateString(), d.ToString(CultureInfo.CurrentCulture))
            ElseIf TypeOf value Is IFormattable Then
                text = CType(value, IFormattable).ToString(Nothing, CultureInfo.CurrentCulture)
            Else
                text = value.ToString()
            End If
            text = text.Trim()
            Return If(text = String.Empty, Nothing, text)
        End Function

        ''' <summary>True for a number format that shows a date or time.</summary>
        Friend Shared Function isDateFormat(format As String) As Boolean
            If String.IsNullOrEmpty(format) Then Return False
            Dim plain As New StringBuilder
            Dim i = 0
            While i < format.Length
                Dim ch = format(i)
                If ch = """"c Then
                    Dim close = format.IndexOf(""""c, i + 1)
                    i = If(close < 0, format.Length, close + 1)
                ElseIf ch = "["c Then
                    Dim close = format.IndexOf("]"c, i + 1)
                    i = If(close < 0, format.Length, close + 1)
                ElseIf ch = "\"c OrElse ch = "_"c OrElse ch = "*"c Then
                    i += 2
                Else
                    plain.Append(Char.ToLowerInvariant(ch))
                    i += 1
                End If
            End While
            Dim text = plain.ToString()
            If text.Contains("general") Then Return False
            Return text.IndexOfAny({"d"c, "m"c, "y"c, "h"c, "s"c}) >= 0
        End Function

        Friend Shared Function toCsv(rows As List(Of SpreadsheetRow)) As String
            Dim builder As New StringBuilder
            For Each row In rows
                If row IsNot Nothing Then
                    builder.Append(String.Join(",", row.cells.Select(Function(cell) quote(If(cell Is Nothing, Nothing, toText(cell.cellValue))))))
                End If
                builder.Append(vbCrLf)
            Next
            Return builder.ToString()
        End Function

        Private Shared Function quote(text As String) As String
            If text Is Nothing Then Return String.Empty
            If text.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return text
            Return """" & text.Replace("""", """""") & """"
        End Function

        ''' <summary>Rows of a CSV text (comma separated, fields optionally in double quotes), padded to the widest row; blank fields are Nothing.</summary>
        Friend Shared Function fromCsv(text As String) As List(Of SpreadsheetRow)
            Dim rows As New List(Of SpreadsheetRow)
            Dim fields As New List(Of String)
            Dim field As New StringBuilder
            Dim quoted = False
            Dim i = 0
            Dim endRow = Sub()
                             fields.Add(field.ToString())
                             field.Clear()
                             Dim row As New SpreadsheetRow
                             For Each f In fields
                                 row.cells.Add(New SpreadsheetCell(If(f = String.Empty, Nothing, f)))
                             Next
                             rows.Add(row)
                             fields.Clear()
                         End Sub
            While i < text.Length
                Dim ch = text(i)
                If quoted Then
                    If ch = """"c Then
                        If i + 1 < text.Length AndAlso text(i + 1) = """"c Then
                            field.Append(""""c)
                            i += 1
                        Else
                            quoted = False
                        End If
                    Else
                        field.Append(ch)
                    End If
                ElseIf ch = """"c Then
                    quoted = True
                ElseIf ch = ","c Then
                    fields.Add(field.ToString())
                    field.Clear()
                ElseIf ch = ControlChars.Cr OrElse ch = ControlChars.Lf Then
                    If ch = ControlChars.Cr AndAlso i + 1 < text.Length AndAlso text(i + 1) = ControlChars.Lf Then i += 1
                    endRow()
                Else
                    field.Append(ch)
                End If
                i += 1
            End While
            If field.Length > 0 OrElse fields.Count > 0 Then endRow()
            Dim width = If(rows.Count = 0, 0, rows.Max(Function(r) r.cells.Count))
            For Each row In rows
                While row.cells.Count < width
                    row.cells.Add(New SpreadsheetCell())
                End While
            Next
            Return rows
        End Function
    End Class

End Namespace
