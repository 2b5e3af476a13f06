Imports Act.Framework
Imports Act.Framework.Companies
Imports Act.Framework.Lookups
Imports Act.Framework.MutableEntities
Imports Act.Framework.Notes
Imports AdvantageCommonCode
Imports System.IO
Imports System.Threading
Imports GenericParsing

Friend Module BackgroundFileImporter

#Region "Properties"

#Region "Private"

    Private currentNoteType As NoteType = Nothing

    Private logFileName As String = String.Empty

#End Region

#End Region

#Region "Subs"

    ''' <summary>
    ''' Allow user to decided whether to run threads
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ShowThreadStatus()

        Dim frm As New FrmThreadStatus

        frm.lblTitle.Text = "Background Thread Status"

        ' The button states reflect whether a worker is registered when the dialog opens. They do
        ' not update while the dialog is shown.
        If (BackgroundTaskRegistry.PrimaryTask Is Nothing) Then
            'background thread IS NOT running

            frm.lblStatus.Text = "Not Running"
            frm.lblStatus.ForeColor = Color.Red

            'RUN button available, but STOP button is not
            frm.btnStop.Enabled = False
            frm.btnStop.Cursor = Cursors.Default
            frm.btnRun.Enabled = True
            frm.btnRun.Cursor = Cursors.Hand
        Else
            'background thread IS running

            frm.lblStatus.Text = "Is Running"
            frm.lblStatus.ForeColor = Color.Green

            'STOP button available, but RUN button is not
            frm.btnStop.Enabled = True
            frm.btnStop.Cursor = Cursors.Hand
            frm.btnRun.Enabled = False
            frm.btnRun.Cursor = Cursors.Default
        End If

        ' Points the shared main form at this dialog only while it is modal, and clears it when
        ' the dialog closes.
        AppEnvironment.MainForm = frm

        Try
            frm.ShowDialog()
        Finally
            AppEnvironment.ReleaseMainForm(frm)
        End Try

    End Sub

    ''' <summary>
    ''' Start and register the Background Thread
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub StartBackgroundThread()

        ' A new worker starts only when none is registered.
        If (BackgroundTaskRegistry.PrimaryTask Is Nothing) Then

            'Log that background thread is supposed to be started
            Logger.WriteLog(Logger.LogLevel.INFO, "Background Thread - Start", 0, 0, 0)

            If (Not OperationMenu.ShowDemoWarning()) Then

                Dim taskName As BackgroundTaskRegistry.BackgroundThreadTaskName = BackgroundTaskRegistry.BackgroundThreadTaskName.ACT_NOTE_ADDITION
                Dim workerThread As New Thread(AddressOf RunWorker)

                ' The task is registered as primary before Start and added to ActiveTasks after
                ' it.
                BackgroundTaskRegistry.PrimaryTask = New BackgroundTaskRegistry.BackgroundTask(taskName, workerThread)

                BackgroundTaskRegistry.PrimaryTask.BackgroundThread.Start()

                BackgroundTaskRegistry.ActiveTasks.Add(BackgroundTaskRegistry.PrimaryTask)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Stop and remove the worker thread.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub StopBackgroundThread()

        'Log that background thread is supposed to be stopped
        Logger.WriteLog(Logger.LogLevel.INFO, "Background Thread - Stop", 0, 0, 0)

        If (Not OperationMenu.ShowDemoWarning()) Then

            If (BackgroundTaskRegistry.PrimaryTask IsNot Nothing) Then
                ' The registration is cleared only when the thread is still alive. A worker that
                ' has already ended stays registered, and StartBackgroundThread will not start
                ' another.
                If (BackgroundTaskRegistry.PrimaryTask.BackgroundThread.IsAlive) Then

                    'Destroy worker thread
                    BackgroundTaskRegistry.PrimaryTask.BackgroundThread.Abort()

                    'Remove background thread from the task list
                    BackgroundTaskRegistry.ActiveTasks.Remove(BackgroundTaskRegistry.PrimaryTask)

                    BackgroundTaskRegistry.PrimaryTask = Nothing

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Stopping the worker aborts this thread. The ThreadAbortException is caught so that a stop is
    ''' not logged as an error. Any other exception leaves this method.
    ''' </summary>
    Private Sub RunWorker()
        Try
            MonitorImportFolder()
        Catch ex As ThreadAbortException
            'This exception means that the thread was stopped, we don't need to log that it happened, so do nothing.
        End Try
    End Sub

    ''' <summary>
    ''' Runs for the life of the worker thread. Per-pass problems are logged to the run's log file,
    ''' and the loop carries on.
    ''' </summary>
    Private Sub MonitorImportFolder()

        'Get the root directory to use
        Dim rootPath As String = Settings.getValue("ShippingImportPath")

        'Then open the other directories
        Dim logPath As String = rootPath & StringTable.Lookup(-1251708151)
        ' Processed and Error sit inside the watched folder. The scan below only counts and lists
        ' files at the top level, so moved files are not picked up again.
        Dim processedPath As String = rootPath & "\Processed"
        Dim errorPath As String = rootPath & "\Error"

        'Establish log filename
        logFileName = logPath & "\" & Now.ToString("yyyy-MM-dd HH.mm.ss") & ".log"


        'Ensure that the directories exist
        Try
            If (Not Directory.Exists(logPath)) Then
                Directory.CreateDirectory(logPath)
            End If
            If (Not Directory.Exists(processedPath)) Then
                Directory.CreateDirectory(processedPath)
            End If
            If (Not Directory.Exists(errorPath)) Then
                Directory.CreateDirectory(errorPath)
            End If

        Catch ioEx As Exception

            'If there's an exception trying to create the subdirectories
            'then we don't want to clog the return directory, assume that
            'everything is wrong at this point
            Logger.WriteToFile(logFileName, Logger.LogLevel.ERROR, "An exception occured setting the subfolders.  Exception: " & ioEx.Message, True)

        End Try


        'File info object to be used repetitively
        Dim currentFile As System.IO.FileInfo

        Dim test As String = String.Empty

        'Begin the loop, this loop is constant and runs as long as an outside program does not
        'disrupt it

        While (True)

            Logger.WriteToFile(logFileName, Logger.LogLevel.INFO, Now.ToString("yyyy-MM-dd hh.mm.ss") & " - Checking directory """ & rootPath & """", True)

            'Get directory info object for root import path
            Dim dinfFiles As New System.IO.DirectoryInfo(rootPath)

            test = String.Empty

            'Get the total number of files, formatted specially
            If (dinfFiles.EnumerateFiles.Count = 1) Then
                test = "There is 1 file in the folder" ' 1 file
            Else
                test = dinfFiles.EnumerateFiles.Count & " files in the folder" '2 files
            End If

            Logger.WriteToFile(logFileName, Logger.LogLevel.INFO, test, True)


            ' LogOff below runs once per pass, but only when this check passed. That includes
            ' passes where the field names fail to resolve.
            If ((dinfFiles.EnumerateFiles.Count > 0) AndAlso Directory.Exists(processedPath) AndAlso Directory.Exists(errorPath) AndAlso (ErrorReporter.RunWithLogging(AccessLevel.Shipping, logFileName))) Then

                Dim companySetting As String = Settings.getValue("ShippingImportCompanyFieldName")
                Dim locationSetting As String = Settings.getValue("ShippingImportLocationFieldName")

                Dim companyFieldName As String = ActSessionManager.FindFieldReference(RecordType.Company, companySetting)
                Dim locationFieldName As String = ActSessionManager.FindFieldReference(RecordType.Company, locationSetting)


                ' The resolved names are used only to gate the import here. The raw setting values
                ' are what reach LookupCompany and are compared against the CSV headers.
                If (companyFieldName = String.Empty) Or (locationFieldName = String.Empty) Then
                    Logger.WriteToFile(logFileName, Logger.LogLevel.ERROR, "Field names are improperly specified, aborting import", True)

                Else

                    'If there are files, then perform look over them
                    For Each currentFile In dinfFiles.GetFiles()

                        'Use currentFile to import document here
                        Try
                            Logger.WriteToFile(logFileName, Logger.LogLevel.INFO, "Attempting to import shipping file with the name """ & currentFile.Name, True)
                            ImportFile(currentFile.FullName, companySetting, companyFieldName, locationSetting, locationFieldName)
                            ' A file goes to Processed even when some of its rows failed. Row
                            ' failures are logged and swallowed in ImportCompanyRecord. Only an
                            ' exception from the parse or header checks sends the whole file to
                            ' Error.
                            MoveFile(currentFile, processedPath)

                        Catch rex As RecoverableException

                            Logger.WriteToFile(logFileName, Logger.LogLevel.WARNING, "Was unable to move """ & currentFile.Name & """ because: " & rex.Message, True)

                            'Move file to error folder
                            MoveFile(currentFile, errorPath)

                        Catch ex As Exception

                            'Show the error message and continue
                            Logger.WriteToFile(logFileName, Logger.LogLevel.ERROR, "There was a problem loading """ & currentFile.Name & """ because: " & ex.Message, True)

                            'Move file to error folder
                            MoveFile(currentFile, errorPath)

                        End Try
                    Next
                End If
                ActSessionManager.LogOff()

            End If


            'End loop tasks, display information and wait for specified number of minutes
            Logger.WriteToFile(logFileName, Logger.LogLevel.INFO, Now.ToString("yyyy-MM-dd hh.mm.ss") & " - Finished checking directory", True)

            Logger.WriteToFile(logFileName, Logger.LogLevel.NONE, String.Empty, True)

            ' The setting is in minutes, so a value of 5 sleeps 5 * 60 * 1000 = 300000 ms before
            ' the next scan.
            Thread.Sleep(Settings.getValue("ShippingThreadTimeDelayMinutes") * 60 * 1000)

        End While


    End Sub

    Private Sub MoveFile(ByVal file As System.IO.FileInfo, ByVal outPath As String)

        Logger.WriteToFile(logFileName, Logger.LogLevel.INFO, "Moving file """ & file.Name & """ to the folder """ & outPath & """", True)
        Try
            ' If MoveTo throws an IOException, the file stays in the watched folder and is tried
            ' again on the next pass. Other exceptions are not caught here. A file of the same
            ' name already in the target folder gets a time stamp added to the moved file's name.
            Dim target As String = outPath & "\" & file.Name
            If (System.IO.File.Exists(target)) Then
                target = outPath & "\" & Path.GetFileNameWithoutExtension(file.Name) & " " & Now.ToString("yyyy-MM-dd HH.mm.ss.fff") & file.Extension
            End If
            file.MoveTo(target)
        Catch ex As IOException
            Logger.WriteToFile(logFileName, Logger.LogLevel.ERROR, "Was unable to move file, because: " & ex.Message, True)
        End Try

    End Sub

    Private Sub ImportFile(ByVal filename As String, ByVal companySetting As String, ByVal companyFieldName As String, ByVal locationSetting As String, ByVal locationFieldName As String)

        Dim data As DataTable = ParseFile(filename)

        ' Columns are read by position: 0 is company, 1 is location, 2 is the reference. ParseFile
        ' has already checked the headers in that order, so no row is read before those checks
        ' pass.
        For Each record As DataRow In data.Rows

            'Log the company, location and reference values
            Logger.WriteToFile(logFileName, Logger.LogLevel.TRACE, "    Processing line: " & record(0) & ", " & record(1) & ", " & Truncate(record(2).ToString, 20) & """", True)


            ImportCompanyRecord(companySetting, companyFieldName, record(0), locationSetting, locationFieldName, record(1), record(2))

        Next

    End Sub

    ''' <summary>
    ''' Truncate the contents of string to less than the maximum number of desired characters.
    ''' </summary>
    ''' <param name="str">The string to truncate.</param>
    ''' <param name="maxChars">The maximum length of the string to return.</param>
    ''' <returns>A truncated string with less than the desired number of characters.</returns>
    ''' <remarks></remarks>
    Private Function Truncate(ByVal str As String, ByVal maxChars As Integer) As String

        ' str must not be Nothing. A longer string keeps its first maxChars characters plus "...",
        ' so a 25-character string with maxChars 20 comes back as 23 characters.
        If (str.Length <= maxChars) Then
            Return str
        Else
            Return str.Substring(0, maxChars) & "..."
        End If

    End Function

    ''' <summary>
    ''' Parse the imported file
    ''' </summary>
    ''' <param name="filename">The file to parse.</param>
    ''' <returns>The parsed data in a DataTable object</returns>
    ''' <remarks></remarks>
    Private Function ParseFile(ByVal filename As String) As DataTable

        Dim gpa As New GenericParserAdapter
        gpa.SetDataSource(filename)

        gpa.ColumnDelimiter = ","
        gpa.FirstRowHasHeader = True
        gpa.MaxBufferSize = 4096
        ' At most 500 rows are parsed from a file. Rows after that are not returned.
        gpa.MaxRows = 500
        ' Quoted fields may contain commas.
        gpa.TextQualifier = """"

        Dim source As DataSet = gpa.GetDataSet

        ' A RecoverableException thrown here or below sends the whole file to the Error folder
        ' before any of its rows are imported.
        If (source.Tables.Count <> 1) Then
            Throw New RecoverableException(String.Empty)
        End If

        Dim currentData As DataTable = source.Tables(0)

        ' More than three columns is allowed. Only the first three are checked and used.
        If (currentData.Columns.Count < 3) Then
            Throw New RecoverableException("There were less than three required columns in the input file")
        End If

        If (currentData.Columns(0).Caption <> Settings.getValue("ShippingImportCompanyFieldName")) Then
            Throw New RecoverableException("The column name of the first column must be """ & Settings.getValue("ShippingImportCompanyFieldName") & """ not """ & currentData.Columns(0).Caption & """.")
        End If
        If (currentData.Columns(1).Caption <> Settings.getValue("ShippingImportLocationFieldName")) Then
            Throw New RecoverableException("The column name of the second column must be """ & Settings.getValue("ShippingImportLocationFieldName") & """ not """ & currentData.Columns(1).Caption & """.")
        End If
        If (currentData.Columns(2).Caption <> Settings.getValue("ShippingImportReferenceNumberFieldName")) Then
            Throw New RecoverableException("The column name of the third column must be """ & Settings.getValue("ShippingImportReferenceNumberFieldName") & """ not """ & currentData.Columns(2).Caption & """.")
        End If

        Return currentData

    End Function

    ''' <summary>
    ''' Adds the reference as a note to the company found by company name and location.
    ''' </summary>
    ''' <param name="companySetting">Company field to look in.</param>
    ''' <param name="companyFieldName">Resolved company field name.</param>
    ''' <param name="companyName">Company Name to look for.</param>
    ''' <param name="locationSetting">Location field to look in.</param>
    ''' <param name="locationFieldName">Resolved location field name.</param>
    ''' <param name="location">Location to look for.</param>
    ''' <param name="reference">Reference to add as a note.</param>
    ''' <remarks></remarks>
    Friend Sub ImportCompanyRecord(ByVal companySetting As String, ByVal companyFieldName As String, ByVal companyName As String, ByVal locationSetting As String, ByVal locationFieldName As String, ByVal location As String, ByVal reference As String)


        Dim theCompany As Act.Framework.Companies.Company = Nothing

        'Get company pointed to by parameters
        Try
            ' Each row is independent. A row whose company is not found, or whose note cannot be
            ' added, is logged and skipped, and the rest of the file continues.
            theCompany = LookupCompany(companySetting, companyName, locationSetting, location)
        Catch rex As RecoverableException
            'If the company could not be found, put the exception into the log and leave
            Logger.WriteToFile(logFileName, Logger.LogLevel.ERROR, "The company was not found based on company name """ & companyName & """ and location """ & location & """, because: " & rex.Message, True)
            Exit Sub
        Catch ex As Exception
            'Any other exceptions will terminate here as well
            Logger.WriteToFile(logFileName, Logger.LogLevel.ERROR, "The company was not found based on company name """ & companyName & """ and location """ & location & """, because: " & ex.Message, True)
            Exit Sub
        End Try


        Try
            AddCompanyNote(theCompany, reference)
        Catch ex As Exception
            Logger.WriteToFile(logFileName, Logger.LogLevel.ERROR, "An exception occured trying to add a note for this CPO Transaction: " & ex.Message & " This does not cause the program to stop.", True)
        End Try

    End Sub

    ''' <summary>
    ''' Locate a company with the specified values.
    ''' </summary>
    ''' <param name="fieldNameOne">The first field to compare.</param>
    ''' <param name="valueOne">The value of the first field.</param>
    ''' <param name="fieldNameTwo">The second field to compare.</param>
    ''' <param name="valueTwo">The value of the second field.</param>
    ''' <returns>The first company that matches both values.</returns>
    ''' <remarks></remarks>
    Friend Function FindCompanyByFields(ByVal fieldNameOne As String, ByVal valueOne As String, ByVal fieldNameTwo As String, ByVal valueTwo As String) As Act.Framework.Companies.Company

        'Get all companies
        Dim theCompanies As CompanyList = ActSessionManager.Session.Companies.GetCompanies(Nothing)


        ' Loads every company and compares the values in memory, using the field names as aliases.
        ' The first company in list order that matches wins. If none match, a RecoverableException
        ' is thrown.
        For Each theCompany As Act.Framework.Companies.Company In theCompanies

            If ((theCompany.Fields(fieldNameOne, FieldNameType.Alias) = valueOne) And (theCompany.Fields(fieldNameTwo, FieldNameType.Alias) = valueTwo)) Then

                Return theCompany
            End If

        Next

        Throw New RecoverableException("The company was not found")

    End Function

    ''' <summary>
    ''' The parameters are field names that get prefixed with "Companies." to form the lookup
    ''' columns. Both values must be equal to their fields. When several companies match, the first
    ''' one returned is used.
    ''' </summary>
    Private Function LookupCompany(ByVal fieldNameOne As String, ByVal valueOne As String, ByVal fieldNameTwo As String, ByVal valueTwo As String) As Act.Framework.Companies.Company

        'First create critieria
        Dim columnOne As String = "Companies." & fieldNameOne
        Dim columnTwo As String = "Companies." & fieldNameTwo

        'Now create column-level permissions
        Dim criteriaColumnOne As CriteriaColumn = ActSessionManager.Session.Lookups.GetCriteriaColumn(columnOne, False)
        Dim criteriaColumnTwo As CriteriaColumn = ActSessionManager.Session.Lookups.GetCriteriaColumn(columnTwo, False)

        Dim theCriteria() As Act.Framework.Lookups.Criteria = { _
            New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.BeginningCriteriaGroup, 0, 0, criteriaColumnOne, Act.Framework.Lookups.OperatorEnum.Equal_To, valueOne), _
            New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.And, 0, 0, criteriaColumnTwo, Act.Framework.Lookups.OperatorEnum.Equal_To, valueTwo) _
        }

        Dim foundCompanies As CompanyList = ActSessionManager.Session.Lookups.LookupCompaniesReplace(theCriteria).GetCompanies(Nothing)

        If (foundCompanies.Count > 0) Then
            Return foundCompanies(0)
        Else
            Throw New RecoverableException("The company was not found")
        End If

    End Function

    Friend Sub AddCompanyNote(ByVal company As Act.Framework.Companies.Company, ByVal noteText As String)

        ' The note type is loaded once and kept for the life of the module, across passes and
        ' LogOff calls.
        If (currentNoteType Is Nothing) Then
            LoadNoteType()
        End If

        Dim theDate As DateTime = Date.Now

        ' The note is dated when it is imported. The CSV carries no date.
        ActSessionManager.Session.Notes.CreateNote(currentNoteType, noteText, theDate, False, company).Update()

    End Sub


    Friend Sub LoadNoteType()

        ' The first note type the session returns is used. If the list is empty, the index fails
        ' and ImportCompanyRecord logs that row as failed.
        currentNoteType = ActSessionManager.Session.Notes.GetNoteTypes()(0)

    End Sub

#End Region

End Module

#Region "ImportEntity"

''' <summary>
''' Every flag starts True. Kind stays at OpenSalesOrder, the first enum value, and quantity stays
''' at 0 until they are set.
''' </summary>
Friend NotInheritable Class OrderLine

#Region "Private members"

    Private referenceCode As String
    Private description As String
    Private kind As OrderLineKind
    Private isActive As Boolean
    Private isBackorder As Boolean
    Private isReady As Boolean
    Private isPosted As Boolean
    Private isHeld As Boolean
    Private productCode As ProductFunctions.ProductCode
    Private quantity As Decimal
    Private salesOrder As SalesOrderFunctions.SalesOrder

#End Region


    Friend Enum OrderLineKind
        OpenSalesOrder
        NewSalesOrder
        CoA = OpenSalesOrder
        Category = NewSalesOrder
    End Enum

#Region "Constructor"

    Friend Sub New(ByVal one As String, ByVal two As String)

        SetReferenceCode(Nothing)

        SetDescription(Nothing)

        SetIsActive(True)

        SetIsBackorder(True)

        SetIsReady(True)

        SetIsPosted(True)

        SetIsHeld(True)

        SetReferenceCode(one)

        SetDescription(two)

    End Sub

#End Region

#Region "Public Properties"

    Friend Function GetReferenceCode() As String

        Return referenceCode

    End Function

    Friend Sub SetReferenceCode(ByVal value As String)

        referenceCode = value

    End Sub

    Friend Function GetDescription() As String

        Return description

    End Function

    Friend Sub SetDescription(ByVal value As String)
        description = value
    End Sub

    Friend Function GetKind() As OrderLineKind
        Return kind
    End Function

    Friend Sub SetKind(ByVal value As OrderLineKind)
        kind = value
    End Sub

    Friend Function GetIsActive() As Boolean
        Return isActive
    End Function

    Friend Sub SetIsActive(ByVal value As Boolean)
        isActive = value
    End Sub

    Friend Function GetIsBackorder() As Boolean
        Return isBackorder
    End Function

    Friend Sub SetIsBackorder(ByVal value As Boolean)
        isBackorder = value
    End Sub

    Friend Function GetIsReady() As Boolean
        Return isReady
    End Function

    Friend Sub SetIsReady(ByVal value As Boolean)
        isReady = value
    End Sub

    Friend Function GetIsPosted() As Boolean
        Return isPosted
    End Function

    Friend Sub SetIsPosted(ByVal value As Boolean)
        isPosted = value
    End Sub

    Friend Function GetIsHeld() As Boolean
        Return isHeld
    End Function

    Friend Sub SetIsHeld(ByVal value As Boolean)
        isHeld = value
    End Sub

    Friend Function GetProductCode() As ProductFunctions.ProductCode
        Return productCode
    End Function

    Friend Sub SetProductCode(ByVal value As ProductFunctions.ProductCode)
        productCode = value
    End Sub

    Friend Function GetQuantity() As Decimal
        Return quantity
    End Function

    Friend Sub SetQuantity(ByVal value As Decimal)
        quantity = value
    End Sub

    Friend Function GetSalesOrder() As SalesOrderFunctions.SalesOrder
        Return salesOrder
    End Function

    Friend Sub SetSalesOrder(ByVal value As SalesOrderFunctions.SalesOrder)
        salesOrder = value
    End Sub

#End Region

End Class

#End Region
