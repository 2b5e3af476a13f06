' Imports a folder of spreadsheet files into contact records. ImportFolder fixes a log file, then
' hands each non-hidden matching file to ImportFile by setting LogPrefix. ImportFile reads one
' worksheet through ReadWorksheet and ReadRow, merges the rows with descriptors fetched by key
' through BuildContactRecords, and passes the result to SyncContacts. ImportForm is created in
' ShowImportDialog, and ImportFolder, ImportFile, ReadWorksheet and OnProgressChanged all write to
' it, so they need that form to be open. The dictionaries pair field names with value types, and
' DateFieldNames gives ReadRow a target name for a row's date column.
Imports System.IO
Imports AdvantageCommonCode

Partial Module CellClassifier
  ''' <summary>
  ''' Form shared by every import step for its log box and progress bar. ShowImportDialog creates it
  ''' and disposes it when the dialog closes, so the import methods depend on it while it is shown.
  ''' </summary>
  Private ImportForm As FrmImportSageSpreadsheets
  Private IsImporting As Boolean
  ''' <summary>
  ''' Full path of the workbook now being imported. ImportFolder sets it before each ImportFile
  ''' call, and ImportFile opens that path and also quotes it in its error log line, so it must be
  ''' set first.
  ''' </summary>
  Private LogPrefix As String
  ''' <summary>
  ''' Path chosen in the save dialog. ImportFolder creates or empties this file, writes a first line
  ''' to it, and opens it when every file has been processed.
  ''' </summary>
  Private LogFilePath As String

  ''' <summary>
  ''' Maps a key found among a row's classified values to the field name that receives that row's
  ''' date column. ReadRow uses it only when no known code key is found. Its three keys are the same
  ''' lookups that ContactFieldMap01 lists as Short fields.
  ''' </summary>
  Private DateFieldNames As New Dictionary(Of String, String) From {
    {StringTable.Lookup(-1251717329), StringTable.Lookup(-1251717379)},
    {StringTable.Lookup(-1251717454), StringTable.Lookup(-1251717500)},
    {StringTable.Lookup(-1251717543), StringTable.Lookup(-1251717597)}
      }
  ''' <summary>
  ''' Pairs each field name with the type its value is expected to have. This group is all Short,
  ''' apart from two String entries.
  ''' </summary>
  Private ContactFieldMap01 As New Dictionary(Of String, Type) From {
     {StringTable.Lookup(-1251717660), GetType(Short)},
     {StringTable.Lookup(-1251717688), GetType(Short)},
     {StringTable.Lookup(-1251717733), GetType(Short)},
     {StringTable.Lookup(-1251717777), GetType(Short)},
     {StringTable.Lookup(-1251717848), GetType(String)},
     {StringTable.Lookup(-1251717892), GetType(Short)},
     {StringTable.Lookup(-1251717925), GetType(Short)},
     {StringTable.Lookup(-1251717972), GetType(Short)},
     {StringTable.Lookup(-1251718032), GetType(Short)},
     {StringTable.Lookup(-1251718073), GetType(Short)},
     {StringTable.Lookup(-1251717329), GetType(Short)},
     {StringTable.Lookup(-1251718137), GetType(Short)},
     {StringTable.Lookup(-1251717454), GetType(Short)},
     {StringTable.Lookup(-1251717543), GetType(Short)},
     {StringTable.Lookup(-1251720215), GetType(Short)},
     {StringTable.Lookup(-1251720283), GetType(Short)},
     {StringTable.Lookup(-1251720334), GetType(Short)},
     {StringTable.Lookup(-1251720373), GetType(Short)},
     {StringTable.Lookup(-1251720446), GetType(Short)},
     {StringTable.Lookup(-1251720472), GetType(Short)},
     {StringTable.Lookup(-1251720534), GetType(Short)},
     {StringTable.Lookup(-1251720606), GetType(Short)},
     {StringTable.Lookup(-1251720646), GetType(Short)},
     {StringTable.Lookup(-1251720714), GetType(Short)},
     {StringTable.Lookup(-1251720759), GetType(Short)},
     {StringTable.Lookup(-1251720842), GetType(Short)},
     {StringTable.Lookup(-1251720889), GetType(Short)},
     {StringTable.Lookup(-1251720933), GetType(Short)},
     {StringTable.Lookup(-1251721018), GetType(Short)},
     {StringTable.Lookup(-1251721076), GetType(Short)},
     {StringTable.Lookup(-1251721143), GetType(String)},
     {StringTable.Lookup(-1251721193), GetType(Short)},
     {StringTable.Lookup(-1251719187), GetType(Short)},
     {StringTable.Lookup(-1251719251), GetType(Short)},
     {StringTable.Lookup(-1251719323), GetType(Short)},
     {StringTable.Lookup(-1251719385), GetType(Short)},
     {StringTable.Lookup(-1251719450), GetType(Short)},
     {StringTable.Lookup(-1251719503), GetType(Short)},
     {StringTable.Lookup(-1251719555), GetType(Short)},
     {StringTable.Lookup(-1251719604), GetType(Short)},
     {StringTable.Lookup(-1251719652), GetType(Short)},
     {StringTable.Lookup(-1251719716), GetType(Short)},
     {StringTable.Lookup(-1251719778), GetType(Short)},
     {StringTable.Lookup(-1251719847), GetType(Short)},
     {StringTable.Lookup(-1251719908), GetType(Short)},
     {StringTable.Lookup(-1251719971), GetType(Short)},
     {StringTable.Lookup(-1251720048), GetType(Short)},
     {StringTable.Lookup(-1251720087), GetType(Short)},
     {StringTable.Lookup(-1251720131), GetType(Short)},
     {StringTable.Lookup(-1251720181), GetType(Short)},
     {StringTable.Lookup(-1251714108), GetType(Short)},
     {StringTable.Lookup(-1251714145), GetType(Short)},
     {StringTable.Lookup(-1251714217), GetType(Short)},
     {StringTable.Lookup(-1251714286), GetType(Short)}
      }
  ''' <summary>
  ''' Same name-to-type form as ContactFieldMap01, in small groups. Most groups pair a few String
  ''' fields with one Integer or Date field.
  ''' </summary>
  Private ContactFieldMap02 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251714324), GetType(String)},
        {StringTable.Lookup(-1251714369), GetType(String)},
        {StringTable.Lookup(-1251714409), GetType(Integer)},
        {StringTable.Lookup(-1251714460), GetType(String)}
      }
  Private ContactFieldMap03 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251714511), GetType(String)},
        {StringTable.Lookup(-1251714560), GetType(Date)}
      }
  Private ContactFieldMap04 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251714598), GetType(String)},
        {StringTable.Lookup(-1251714686), GetType(String)},
        {StringTable.Lookup(-1251714742), GetType(String)}
      }
  Private ContactFieldMap05 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251714830), GetType(Date)}
      }
  Private ContactFieldMap06 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251714886), GetType(String)},
        {StringTable.Lookup(-1251714974), GetType(String)},
        {StringTable.Lookup(-1251715032), GetType(String)}
      }
  Private ContactFieldMap07 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251713072), GetType(Date)}
      }
  Private ContactFieldMap08 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251713128), GetType(String)},
        {StringTable.Lookup(-1251713177), GetType(Integer)}
      }
  Private ContactFieldMap09 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251713185), GetType(String)},
        {StringTable.Lookup(-1251713245), GetType(Date)}
      }
  Private ContactFieldMap10 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251713287), GetType(String)},
        {StringTable.Lookup(-1251713375), GetType(String)},
        {StringTable.Lookup(-1251713431), GetType(String)},
        {StringTable.Lookup(-1251713519), GetType(String)}
      }
  Private ContactFieldMap11 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251713575), GetType(String)},
        {StringTable.Lookup(-1251713663), GetType(Date)}
      }
  Private ContactFieldMap12 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251713719), GetType(String)},
        {StringTable.Lookup(-1251713792), GetType(String)},
        {StringTable.Lookup(-1251713856), GetType(String)},
        {StringTable.Lookup(-1251713914), GetType(String)}
      }
  Private ContactFieldMap13 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251713984), GetType(String)},
        {StringTable.Lookup(-1251714048), GetType(Date)}
      }
  Private ContactFieldMap14 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251716147), GetType(String)},
        {StringTable.Lookup(-1251716222), GetType(String)},
        {StringTable.Lookup(-1251716285), GetType(String)}
      }
  Private ContactFieldMap15 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251716346), GetType(Date)}
      }
  Private ContactFieldMap16 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251716416), GetType(String)},
        {StringTable.Lookup(-1251716474), GetType(String)},
        {StringTable.Lookup(-1251716540), GetType(String)}
      }
  Private ContactFieldMap17 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251716584), GetType(String)},
        {StringTable.Lookup(-1251716666), GetType(Date)}
      }
  Private ContactFieldMap18 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251716735), GetType(String)},
        {StringTable.Lookup(-1251716783), GetType(String)},
        {StringTable.Lookup(-1251716828), GetType(Integer)}
      }
  Private ContactFieldMap19 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251716836), GetType(String)},
        {StringTable.Lookup(-1251716888), GetType(Date)}
      }
  Private ContactFieldMap20 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251716958), GetType(String)},
        {StringTable.Lookup(-1251717001), GetType(String)},
        {StringTable.Lookup(-1251717037), GetType(String)},
        {StringTable.Lookup(-1251717088), GetType(String)},
        {StringTable.Lookup(-1251715074), GetType(Integer)}
      }
  Private ContactFieldMap21 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251715114), GetType(String)},
        {StringTable.Lookup(-1251715141), GetType(Date)}
      }
  Private ContactFieldMap22 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251715210), GetType(String)},
        {StringTable.Lookup(-1251715250), GetType(String)},
        {StringTable.Lookup(-1251715303), GetType(Integer)}
      }
  Private ContactFieldMap23 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251715376), GetType(String)},
        {StringTable.Lookup(-1251715416), GetType(Date)}
      }
  Private ContactFieldMap24 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251715486), GetType(String)},
        {StringTable.Lookup(-1251715534), GetType(String)}
      }
  Private ContactFieldMap25 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251715588), GetType(String)},
        {StringTable.Lookup(-1251715659), GetType(Date)}
      }
  Private ContactFieldMap26 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251715697), GetType(String)},
        {StringTable.Lookup(-1251715785), GetType(String)},
        {StringTable.Lookup(-1251715841), GetType(String)}
      }
  Private ContactFieldMap27 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251715929), GetType(String)},
        {StringTable.Lookup(-1251715985), GetType(Date)}
      }
  Private ContactFieldMap28 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251716073), GetType(String)},
        {StringTable.Lookup(-1251726341), GetType(String)}
      }
  Private ContactFieldMap29 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251726406), GetType(String)},
        {StringTable.Lookup(-1251726473), GetType(Date)}
      }
  Private ContactFieldMap30 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251726527), GetType(String)},
        {StringTable.Lookup(-1251726583), GetType(String)},
        {StringTable.Lookup(-1251726671), GetType(String)}
      }
  Private ContactFieldMap31 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251726727), GetType(String)},
        {StringTable.Lookup(-1251726815), GetType(Date)}
      }
  Private ContactFieldMap32 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251726871), GetType(String)},
        {StringTable.Lookup(-1251726929), GetType(String)},
        {StringTable.Lookup(-1251726986), GetType(String)},
        {StringTable.Lookup(-1251727040), GetType(String)},
        {StringTable.Lookup(-1251727086), GetType(String)}
      }
  Private ContactFieldMap33 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251727094), GetType(String)},
        {StringTable.Lookup(-1251727142), GetType(Date)}
      }
  ''' <summary>
  ''' Holds four entries, each with a different type: Short, String, Integer and Date.
  ''' </summary>
  Private ContactFieldMap34 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251727204), GetType(Short)},
        {StringTable.Lookup(-1251727253), GetType(String)},
        {StringTable.Lookup(-1251727319), GetType(Integer)},
        {StringTable.Lookup(-1251725341), GetType(Date)}
      }
  Private ContactFieldMap35 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251725386), GetType(String)},
        {StringTable.Lookup(-1251725442), GetType(String)},
        {StringTable.Lookup(-1251725530), GetType(String)},
        {StringTable.Lookup(-1251725586), GetType(String)}
      }
  Private ContactFieldMap36 As New Dictionary(Of String, Type) From {
        {StringTable.Lookup(-1251725674), GetType(Date)}
      }

  ''' <summary>
  ''' Shows the import form as a modal dialog. ShowDialog blocks until the form closes, so any
  ''' import started from it has finished before the handler is removed and the form is disposed.
  ''' </summary>
  Friend Sub ShowImportDialog()
    Call Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251712346), 0, 0, 0)
    ImportForm = New FrmImportSageSpreadsheets
    ' Attached before the form is shown, so progress raised by the shared library during an import
    ' reaches the form's bar. Removing it after the dialog closes stops later events from reaching
    ' a disposed form.
    AddHandler AppEnvironment.CommonLibrary.ProgressChanged, AddressOf OnProgressChanged
    ImportForm.logTextBox.Text = String.Empty
    ImportForm.ShowDialog()
    RemoveHandler AppEnvironment.CommonLibrary.ProgressChanged, AddressOf OnProgressChanged
    ImportForm.Dispose()
  End Sub

  ''' <summary>
  ''' Runs a full folder import. It tells the user what will happen, makes them choose a log file,
  ''' calls RunImport, and then imports each qualifying file one at a time. Errors from any step are
  ''' thrown on to the caller.
  ''' </summary>
  Friend Sub ImportFolder(ByVal pstrFolder As String)
    Dim mintIndex As Integer
    Try
      MessageBox.Show(StringTable.Lookup(-1251725730), StringTable.Lookup(-1251725826), MessageBoxButtons.OK, MessageBoxIcon.Information)
      Dim dlgResponse As DialogResult

      dlgResponse = DialogResult.Cancel
      Using saveDialog As New SaveFileDialog
      With saveDialog
        .AddExtension = True
        .DefaultExt = StringTable.Lookup(-1251725853)
        ' The suggested name is a fixed prefix plus the current time in a pattern from the string
        ' table, so each run proposes a new log file name.
        .FileName = StringTable.Lookup(-1251725867) & Now.ToString(StringTable.Lookup(-1251725875))
        .Filter = StringTable.Lookup(-1251725891)
        .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        .OverwritePrompt = True

        ' Loops until the user confirms a path. Cancelling only shows a message and reopens the
        ' dialog, so the method cannot go on without a log file.
        While dlgResponse <> DialogResult.OK
          dlgResponse = .ShowDialog
          If dlgResponse <> DialogResult.OK Then
            MessageBox.Show(StringTable.Lookup(-1251725937), StringTable.Lookup(-1251663774), MessageBoxButtons.OK)
          End If
        End While

        LogFilePath = .FileName
      End With
      End Using

      ' File.Create followed by Close makes a new file or empties an existing one, and releases
      ' the handle at once so AppendAllLines can open it. AppendAllLines then writes the first
      ' line.
      File.Create(LogFilePath).Close()
      File.AppendAllLines(LogFilePath, {StringTable.Lookup(-1251726057)})

      Call RunImport()

      Dim objFolder As New DirectoryInfo(pstrFolder)
      ' GetFiles with a pattern searches only the top level of the folder. Subfolders are not
      ' read.
      Dim objFiles = objFolder.GetFiles(StringTable.Lookup(-1251726096))
      Dim lstFiles As New List(Of FileInfo)
      For Each objFile In objFiles
        ' Masks the Hidden bit out of the attribute flags. For example, a file marked Hidden and
        ' Archive gives Hidden after the And, so it is left out; a file marked only Archive gives
        ' zero and is kept.
        If Not (objFile.Attributes And FileAttributes.Hidden) = FileAttributes.Hidden Then
          lstFiles.Add(objFile)
        End If
      Next

      ' The counter is shown 1-based against the total. With three files, the messages read 1 of
      ' 3, 2 of 3 and 3 of 3.
      For mintIndex = 0 To lstFiles.Count - 1
        LogPrefix = lstFiles(mintIndex).FullName
        Call Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251726105) & mintIndex + 1 & StringTable.Lookup(-1251507221) & lstFiles.Count, 0, 0, 0)
        ImportForm.logTextBox.Text += StringTable.Lookup(-1251726115) & mintIndex + 1 & StringTable.Lookup(-1251507221) & lstFiles.Count & StringTable.Lookup(-1251726145) & LogPrefix & StringTable.Lookup(-1251505488)
        ' ImportFile catches and logs its own exceptions, so a failing workbook does not stop the
        ' files after it.
        Call ImportFile()
      Next

      ' Sets the bar to full only after the last file. Each ImportFile pass moves it through its
      ' own stages.
      Call ImportForm.UpdateProgress(100, StringTable.Lookup(-1251726164))

      MessageBox.Show(StringTable.Lookup(-1251726191), StringTable.Lookup(-1251726207), MessageBoxButtons.OK, MessageBoxIcon.Information)
      ' Process.Start with a file path opens the log in the application the system links to its
      ' extension.
      Process.Start(LogFilePath)
    Catch
      Throw
    End Try
  End Sub
  ''' <summary>
  ''' Imports the workbook at LogPrefix. It loads the file through the shared library, reads the
  ''' first worksheet whose name matches, and turns the rows into keyed records. It then fetches
  ''' descriptors for those keys, merges the two sets into one dictionary and syncs it.
  ''' </summary>
  Private Sub ImportFile()

    Dim mdctRecords As Dictionary(Of String, CellDescriptor)
    Dim mlstCells As List(Of CellDescriptor)
    Dim mobjSheet As ExcelWorksheet
    Dim objDocument As ExcelDocument
    Dim mlstExisting As List(Of CellDescriptor)

    Try
      Call Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251726231) & LogPrefix, 0, 0, 0)
      objDocument = AppEnvironment.CommonLibrary.getExcelFileContents(LogPrefix)

      Call Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251726261), 0, 0, 0)
      mlstCells = New List(Of CellDescriptor)
      For Each mobjSheet In objDocument.getWorksheets.Values
        ' The sheet name is lowercased and has a fixed substring removed before the comparison, so
        ' names that differ only in case or in that substring still match. Exit For means only the
        ' first match is read.
        If mobjSheet.worksheetName.ToLower.Replace(StringTable.Lookup(-1251479249), String.Empty).Equals(StringTable.Lookup(-1251726302)) Then
          Call Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251726305), 0, 0, 0)
          ImportForm.UpdateProgress(0, StringTable.Lookup(-1251728402))
          mlstCells = ReadWorksheet(mobjSheet)
          Exit For
        End If
      Next
      ' When no sheet matched, or the sheet gave no usable rows, the list stays empty. A log entry
      ' is written, but processing goes on with the empty list.
      If mlstCells.Count = 0 Then
        Call AppendLog(StringTable.Lookup(-1251728434), StringTable.Lookup(-1251728468))
      End If

      Call Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251728524), 0, 0, 0)
      Call ImportForm.UpdateProgress(35, StringTable.Lookup(-1251728555))
      ' Called with the row descriptors, this returns a dictionary keyed by string.
      mdctRecords = BuildContactRecords(mlstCells)

      Call Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251728587), 0, 0, 0)
      Call ImportForm.UpdateProgress(35, StringTable.Lookup(-1251728587))
      ' The same name called with the key list resolves to the overload that returns a list of
      ' descriptors. The two calls differ only by argument type.
      mlstExisting = BuildContactRecords(mdctRecords.Keys.ToList)

      Call Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251728609), 0, 0, 0)
      Call ImportForm.UpdateProgress(35, StringTable.Lookup(-1251728609))

      ' Descriptors fetched by key are placed ahead of the sheet's descriptors. Whatever rule
      ' BuildContactRecords applies to repeated keys therefore sees the fetched entries first.
      Dim mlstCombined = New List(Of CellDescriptor)
      mlstCombined.AddRange(mlstExisting)
      mlstCombined.AddRange(mdctRecords.Values)

      mdctRecords = BuildContactRecords(mlstCombined)

      Call Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251728661), 0, 0, 0)
      Call SyncContacts(mdctRecords)

    Catch mobjEx As Exception
      ' Logs the file path and message without rethrowing. ImportFolder then moves on to the next
      ' file.
      Call Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251728697) & LogPrefix & StringTable.Lookup(-1251728717) & mobjEx.Message, 0, 0, 0)
    End Try
  End Sub

  ''' <summary>
  ''' Handler for the shared library's ProgressChanged event. It passes the percentage through
  ''' unchanged and puts a fixed label in front of the text. Its parameters must match the event's
  ''' delegate for AddHandler to accept it.
  ''' </summary>
  Friend Sub OnProgressChanged(pintProgress As Integer, pstrText As String)
    Call ImportForm.UpdateProgress(pintProgress, StringTable.Lookup(-1251728743) & pstrText)
  End Sub
  ''' <summary>
  ''' Treats row 0 as the header row, turns it into a map from column index to header name, and
  ''' reads data rows from index 1 on. Rows that ReadRow rejects, or that raise a
  ''' RecoverableException, are left out of the result.
  ''' </summary>
  Private Function ReadWorksheet(ByVal pobjSheet As ExcelWorksheet) As List(Of CellDescriptor)
    Dim mintRow As Integer
    Dim mobjRowCells As CellDescriptor

    Dim mlstRows As New List(Of CellDescriptor)
    Dim mdctHeaders As New Dictionary(Of Integer, String)
    mdctHeaders = BuildCellTypeNames(pobjSheet.spreadsheetRows(0))
    For mintRow = 1 To pobjSheet.spreadsheetRows.Count - 1

      ' Scales this stage to 0 to 35 percent. With 10 rows, index 1 gives 35*2/10 = 7, and the
      ' last index, 9, gives 35*10/10 = 35.
      Dim dblProgress = CDbl(35 * (mintRow + 1)) / pobjSheet.spreadsheetRows.Count
      Call ImportForm.UpdateProgress(dblProgress, StringTable.Lookup(-1251728402))
      Call Logger.WriteLog(Logger.LogLevel.TRACE, StringTable.Lookup(-1251728753) & mintRow + 1 & StringTable.Lookup(-1251507221) & pobjSheet.spreadsheetRows.Count, 0, 0, 0)

      mobjRowCells = Nothing
      ' A RecoverableException writes the row index and message to the log, and the row is dropped
      ' because mobjRowCells stays Nothing. Any other exception ends the sheet and is caught by
      ' ImportFile.
      Try
        mobjRowCells = ReadRow(pobjSheet.spreadsheetRows(mintRow), mdctHeaders)
      Catch objRecoverable As RecoverableException
        Call AppendLog(StringTable.Lookup(-1251728774), StringTable.Lookup(-1251728826) & mintRow & StringTable.Lookup(-1251484354) & objRecoverable.Message)
      Catch
        Throw
      End Try
      ' ReadRow returns Nothing for a row that classifies to no values, so such rows never reach
      ' the list.
      If Not mobjRowCells Is Nothing Then
        mlstRows.Add(mobjRowCells)
      End If

    Next

    Return mlstRows

  End Function


  ''' <summary>
  ''' Builds one row's descriptor. ClassifyCell gives the starting values, and a row with none
  ''' returns Nothing. Those values decide a code key and a date field name. Each header column is
  ''' then stored under a target name, which the code key may redirect, with the value possibly
  ''' converted first.
  ''' </summary>
  Private Function ReadRow(ByVal pobjRow As SpreadsheetRow, ByVal pdctHeaders As Dictionary(Of Integer, String)) As CellDescriptor
    Dim mobjDescriptor As New CellDescriptor
    Dim mstrHeader As String
    Dim mstrCellValue As String
    Dim mstrTarget As String
    Dim mobjValue As Object

    Dim mstrCodeKey As String = Nothing
    Dim mstrDateField As String = Nothing
    Dim mstrAltField As String = Nothing
    Try
      mobjDescriptor = ClassifyCell(pobjRow, pdctHeaders)
      If mobjDescriptor.Values.Count = 0 Then
        Return Nothing
      End If

      ' When several keys qualify, the last one in enumeration order wins. Because of ElseIf, a
      ' key that IsKnownKey accepts is never also checked against DateFieldNames.
      For Each mstrKey As String In mobjDescriptor.Values.Keys
        If IsKnownKey(mstrKey) Then
          mstrCodeKey = mstrKey
        ElseIf DateFieldNames.ContainsKey(mstrKey) Then
          mstrDateField = DateFieldNames(mstrKey)
        End If
      Next

      For Each mintColumn As Integer In pdctHeaders.Keys
        mstrHeader = pdctHeaders(mintColumn)
        mstrCellValue = pobjRow.cells(mintColumn).cellValue
        mstrTarget = mstrHeader
        mobjValue = mstrCellValue
        ' Cells with no value, and the column with this one fixed header, are never copied into
        ' the descriptor.
        If mstrCellValue Is Nothing Or mstrHeader.Equals(StringTable.Lookup(-1251728821)) Then
          Continue For
        End If
        ' Without a code key, each of these columns keeps its header as the target name and its
        ' raw text as the value. The one exception is the date column, which can use the field
        ' name from DateFieldNames.
        Select Case mstrHeader
          Case StringTable.Lookup(-1251728876)
            If Not mstrCodeKey Is Nothing Then
              ' The cell text is converted with the code key as context, and stored under the name
              ' MapPrimaryLabel gives for that key.
              mobjValue = ToFiscalYear(mstrCellValue, mstrCodeKey)
              mstrTarget = MapPrimaryLabel(mstrCodeKey)
            End If
          Case StringTable.Lookup(-1251728907)
            If Not mstrCodeKey Is Nothing Then
              mstrTarget = MapSecondaryLabel(mstrCodeKey)
            End If
          Case StringTable.Lookup(-1251728940)
            If Not mstrCodeKey Is Nothing Then
              mstrTarget = LookupPrimary(mstrCodeKey)
            ElseIf Not mstrAltField Is Nothing Then
              mstrTarget = mstrAltField
            End If
          Case StringTable.Lookup(-1251728949)
            If Not mstrCodeKey Is Nothing Then
              mstrTarget = LookupSecondary(mstrCodeKey)
            End If

          Case StringTable.Lookup(-1251728982)
            If Not mstrCodeKey Is Nothing Then
              mstrTarget = LookupTertiary(mstrCodeKey)
              ' Both the target name and the value change for this column. The text goes through
              ' NormalizeCode.
              mobjValue = NormalizeCode(mstrCellValue)
            End If

          Case StringTable.Lookup(-1251729034)
            If Not mstrCodeKey Is Nothing Then
              mstrTarget = LookupQuaternary(mstrCodeKey)
              ' An empty cell becomes Nothing, so the check below skips it instead of passing
              ' empty text to ParseDate.
              If mstrCellValue Is Nothing OrElse mstrCellValue.Equals(String.Empty) Then
                mobjValue = Nothing
              Else
                mobjValue = ParseDate(mstrCellValue)
              End If
            ElseIf Not mstrDateField Is Nothing Then
              mstrTarget = mstrDateField
              If mstrCellValue Is Nothing OrElse mstrCellValue.Equals(String.Empty) Then
                mobjValue = Nothing
              Else
                mobjValue = ParseDate(mstrCellValue)
              End If
            End If
        End Select

        ' A lookup that returns Nothing, or a value set to Nothing, drops the column.
        If Not (mstrTarget Is Nothing) And Not mobjValue Is Nothing Then
          ' String values equal to one fixed text are skipped. Non-string values such as parsed
          ' dates are always added.
          If Not TypeOf mobjValue Is String OrElse mobjValue <> StringTable.Lookup(-1251729060) Then
            mobjDescriptor.Values.Add(mstrTarget, mobjValue)
          End If
        End If
      Next

    Catch
      Throw

    End Try

    Return mobjDescriptor
  End Function

End Module
