' Watches two schedules on a background thread, one for outstanding-invoice reminders and one for
' statements, and processes each customer's outstanding sales invoices when either schedule comes
' due. StartMonitorThread registers the thread in BackgroundTaskRegistry.SecondaryTask.
' StopMonitorThread aborts it and clears that slot, and ShowMonitorForm reads the same slot to
' choose the form's state. MonitorLoop asks GetNextInvoiceRun and GetNextStatementRun for the next
' times; when one has passed, it fetches the invoices grouped by customer and hands them to
' SendInvoiceEmails or SendStatementEmails. Outside test mode, each of those saves the run date
' into the very setting its schedule function reads, which is what moves the schedule forward.
Imports AppSettings = AdvantageCommonCode
Imports AdvantageCommonCode.Licencing

Public Module OutstandingInvoiceJob

    Partial Private Class InvoiceSection
        ''' <summary>
        ''' Starts a section empty, with no match, empty text and a zero count, so a band with no
        ''' overdue invoices can be returned as is and merged without effect.
        ''' </summary>
        Friend Sub New()
            SetHasOverdues(False)
            SetBody(String.Empty)
            SetSentCount(0)
        End Sub
        ''' <summary>
        ''' _hasOverdues is set once any invoice falls in the band, _body gathers the customer
        ''' heading and table, and _sentCount counts the customer at most once per band.
        ''' </summary>
        Private _hasOverdues As Boolean
        Private _body As String
        Private _sentCount As Integer
    End Class

    Partial Private Class MailContext
        ''' <summary>
        ''' Carries one customer's inputs through BuildOverdueSection, so the three band calls per
        ''' customer share the same invoices, run date, test flag and sender address;
        ''' SendStatementEmails builds a new one for each customer.
        ''' </summary>
        Private _customer As CustomerFunctions.Customer
        Private _invoices As List(Of HeaderData)
        Private _runDate As Date
        Private _testMode As Boolean
        Private _senderAddress As String
        Private _spare As String
    End Class

    ''' <summary>
    ''' Runs ShowMonitorForm and passes any exception on to the caller unchanged, with its original
    ''' stack.
    ''' </summary>
    Friend Sub ShowMonitorFormSafely()
        Try
            ShowMonitorForm()
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Shows the monitor window modally with the next invoice and statement run times, computed
    ''' from settings at the moment it opens, and picks its state from whether a monitor thread is
    ''' registered.
    ''' </summary>
    Private Sub ShowMonitorForm()
        Dim monitorForm = New FrmMonitorOutstandingInvoices
        monitorForm.HeaderLabel.Text = StringTable.GetString(-1251755084)
        monitorForm.ShowStartDate(GetNextInvoiceRun())
        monitorForm.ShowEndDate(GetNextStatementRun())
        If BackgroundTaskRegistry.SecondaryTask Is Nothing Then
            monitorForm.ShowFirstState()
        Else
            monitorForm.ShowSecondState()
        End If
        ' The form is the application's main form only while the dialog is open; the Finally
        ' releases it even when ShowDialog throws.
        AppEnvironment.MainForm = monitorForm
        Try
            monitorForm.ShowDialog()
        Finally
            AppEnvironment.ReleaseMainForm(monitorForm)
        End Try
    End Sub

    Partial Friend Class ScheduleState
        ''' <summary>
        ''' New schedules start inactive, with Date.MinValue as the time.
        ''' </summary>
        Public Sub New()
            SetActive(False)
            SetTime(Date.MinValue)
        End Sub
        Private _active As Boolean
        Private _time As Date
    End Class

    Friend Sub StartMonitorFromForm(monitorForm As FrmMonitorOutstandingInvoices)
        StartMonitorThread()
    End Sub

    ''' <summary>
    ''' Starts the monitor at most once: a registered SecondaryTask, running or not, blocks a second
    ''' start, and so does a demo warning that returns True. The thread is started before it is
    ''' added to ActiveTasks, so it may already be running when the list receives it.
    ''' </summary>
    Friend Sub StartMonitorThread()
        If BackgroundTaskRegistry.SecondaryTask Is Nothing Then
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.GetString(-1251755404), 0, 0, 0)
            If Not OperationMenu.ShowDemoWarning() Then
                BackgroundTaskRegistry.SecondaryTask = New BackgroundTaskRegistry.BackgroundTask(BackgroundTaskRegistry.BackgroundThreadTaskName.MONITOR_OUTSTANDING_INVOICES, New Threading.Thread(AddressOf MonitorThreadEntry))
                BackgroundTaskRegistry.SecondaryTask.BackgroundThread.Start()
                BackgroundTaskRegistry.ActiveTasks.Add(BackgroundTaskRegistry.SecondaryTask)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stops the monitor by aborting its thread, then removes the registry entries by task name and
    ''' empties SecondaryTask so that StartMonitorThread can create a fresh thread. The log line is
    ''' written even when the demo warning blocks the stop or no thread is registered.
    ''' </summary>
    Friend Sub StopMonitorThread()
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.GetString(-1251708093), 0, 0, 0)
        If Not OperationMenu.ShowDemoWarning() Then
            If (Not BackgroundTaskRegistry.SecondaryTask Is Nothing) Then
                If BackgroundTaskRegistry.SecondaryTask.BackgroundThread.IsAlive Then
                    BackgroundTaskRegistry.SecondaryTask.BackgroundThread.Abort()
                    BackgroundTaskRegistry.RemoveTasksByName(BackgroundTaskRegistry.BackgroundThreadTaskName.MONITOR_OUTSTANDING_INVOICES)
                    BackgroundTaskRegistry.SecondaryTask = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Thread body: the abort raised by StopMonitorThread ends here, because the runtime raises a
    ''' ThreadAbortException again at the end of each catch, so the handler inside MonitorLoop logs
    ''' it but cannot stop it from arriving here.
    ''' </summary>
    Private Sub MonitorThreadEntry()
        Try
            MonitorLoop()
        Catch abortEx As Threading.ThreadAbortException
        End Try
    End Sub
    ''' <summary>
    ''' Loops forever, sleeping either one minute while a run is due or until the nearer of the two
    ''' scheduled times. The schedule is recomputed from settings on each pass, so a successful run,
    ''' which saves its run date, moves the next time forward.
    ''' </summary>
    Private Sub MonitorLoop()
        While (True)
            Dim invoiceRun As Date = GetNextInvoiceRun()
            Dim statementRun As Date = GetNextStatementRun()

            ' Or evaluates both sides; either schedule being due triggers one pass that may handle
            ' both, since each is checked against the clock again below.
            If (DateTime.Now >= invoiceRun Or DateTime.Now >= statementRun) Then
                ' The accounts operation must be granted before any invoice data is read; when it
                ' is not, the pass does nothing and falls through to the one-minute wait.
                If UpdateRunner.TryRunOperation(TALLEREX.Constants.AccountFilter.SalesTransactions) Then

                    Try
                        ' One fetch serves both runs: the result maps each customer to that
                        ' customer's outstanding invoices of the type given here, and the same
                        ' dictionary goes to both handlers.
                        Dim outstanding = TransactionFunctions.GetOutstandingTransactions(TALLEREX.Constants.AccountFilter.STK, TransactionFunctions.TransactionTypes.sdoSI)

                        ' Each run receives its scheduled time, not the current time, as runDate;
                        ' that value is what the handler saves, so a late pass does not shift the
                        ' schedule.
                        If DateTime.Now >= invoiceRun Then
                            SendInvoiceEmails(outstanding, invoiceRun, False)
                        End If

                        If DateTime.Now >= statementRun Then
                            SendStatementEmails(outstanding, statementRun, False)
                        End If

                    Catch abortEx As Threading.ThreadAbortException
                        Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.GetString(-1251755459), 0, 0, 0)
                    Catch ex As Exception
                        Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.GetString(-1251755549), 0, 0, 0)
                        Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.GetString(-1251755668) + ex.Message, 0, 0, 0)
                    End Try

                    ' Closes the accounts session after each granted pass, once the runs finish or
                    ' an ordinary exception has been logged.
                    SageAccountsSession.CloseSession(False, True, False)

                End If
                ' A run that could not open the accounts, or failed, is still due: wait a minute
                ' before the next try.
                Threading.Thread.Sleep(60000)
            Else

                Dim invoiceWaitMs As Integer = 0
                Dim statementWaitMs As Integer = 0
                Dim waitMs As Integer = 0

                Try

                    ' CInt throws OverflowException when the gap exceeds Int32.MaxValue
                    ' milliseconds, about 24.8 days; the handler then waits one day (86,400,000
                    ' ms) and the loop recomputes on waking. For example, a run 40 days away
                    ' yields a one-day sleep.
                    Dim remaining As TimeSpan = invoiceRun - DateTime.Now
                    invoiceWaitMs = CInt(remaining.TotalMilliseconds)

                Catch overflowEx As OverflowException
                    Dim remaining As TimeSpan
                    remaining = TimeSpan.FromDays(1)
                    invoiceWaitMs = CInt(remaining.TotalMilliseconds)
                End Try

                Try
                    Dim remaining As TimeSpan = statementRun - DateTime.Now
                    statementWaitMs = CInt(remaining.TotalMilliseconds)

                Catch overflowEx As OverflowException
                    Dim remaining As TimeSpan
                    remaining = TimeSpan.FromDays(1)
                    statementWaitMs = CInt(remaining.TotalMilliseconds)
                End Try


                Dim nextRun As Date
                ' nextRun is used only for the log line; the sleep length comes from the two
                ' millisecond values.
                If invoiceRun < statementRun Then
                    nextRun = invoiceRun
                Else
                    nextRun = statementRun
                End If

                ' Sleeps until the nearer run: invoices due in 2 hours (7,200,000 ms) and
                ' statements due in 30 minutes (1,800,000 ms) give a 1,800,000 ms sleep.
                waitMs = Math.Min(invoiceWaitMs, statementWaitMs)

                Logger.WriteLog(Logger.LogLevel.INFO, StringTable.GetString(-1251755702) + nextRun.ToString(StringTable.GetString(-1251755790)), 0, 0, 0)

                Threading.Thread.Sleep(waitMs)
            End If

        End While
    End Sub

    ''' <summary>
    ''' Handles the invoice-reminder run for every customer in the dictionary. It builds an invoice
    ''' table per customer that has invoices, logs the target address or a warning when the address
    ''' is blank, and outside test mode ensures a per-account folder. Each customer with invoices is
    ''' added to a summary that replaces a placeholder in mailBody, and a live run ends by saving
    ''' runDate.
    ''' </summary>
    Friend Sub SendInvoiceEmails(customers As Dictionary(Of CustomerFunctions.Customer, List(Of HeaderData)), runDate As Date, testMode As Boolean)

        ' The sender address is the values of two settings joined by fixed fragments;
        ' SendStatementEmails builds it the same way.
        Dim senderAddress = AppSettings.Settings.getValue(StringTable.GetString(-1251755797)) + StringTable.GetString(-1251492500) + AppSettings.Settings.getValue(StringTable.GetString(-1251755872)) + StringTable.GetString(-1251492521)

        ' In demo mode the licensed user's address replaces the sender address; when that address
        ' equals the fixed value checked here, a message is shown and the method returns before
        ' logging or saving, so no run date is stored and the run stays due.
        If OperationMenu.IsInDemoMode() Then
            If (Not Licence.getUser.emailAddress = StringTable.GetString(-1251643447)) Then
                senderAddress = Licence.getUser.emailAddress
            Else
                MessageBox.Show(StringTable.GetString(-1251755935), StringTable.GetString(-1251754028), MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End If
        End If

        Dim logLine As String
        logLine = StringTable.GetString(-1251755668)
        If testMode Then logLine = logLine + StringTable.GetString(-1251754039)
        logLine = logLine + DateAndTime.Now.ToString(StringTable.GetString(-1251481498)) + StringTable.GetString(-1251754054) & runDate & StringTable.GetString(-1251489823)
        Logger.WriteLog(Logger.LogLevel.NONE, StringTable.GetString(-1251481411), 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, logLine, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

        Dim mailBody As String
        mailBody = StringTable.GetString(-1251754127)
        mailBody = mailBody & StringTable.GetString(-1251754168)
        mailBody = mailBody & StringTable.GetString(-1251754214) & runDate & StringTable.GetString(-1251754259)
        ' This fragment is also the placeholder replaced by the summary after the loop, so the
        ' summary lands at this point of mailBody.
        mailBody = mailBody & StringTable.GetString(-1251754286)
        mailBody = mailBody & StringTable.GetString(-1251754315)
        mailBody = mailBody & StringTable.GetString(-1251571511)

        Dim summary As String
        summary = StringTable.GetString(-1251754311)

        Dim customer As CustomerFunctions.Customer
        Dim invoices As List(Of HeaderData)
        Dim anySent As Boolean = False
        Dim sentCount As Integer = 0

        For Each entry In customers

            customer = entry.Key
            invoices = entry.Value

            ' Customers with no invoices are skipped entirely: no log, no summary entry and no
            ' count.
            If invoices.Count > 0 Then

                Dim customerBody = AppSettings.Settings.getValue(StringTable.GetString(-1251754371))
                Dim invoiceTable As String
                invoiceTable = BuildInvoiceTable(invoices, True)

                ' Fills the customer template from settings with the invoice table, run date,
                ' account reference and contact name; the Date is converted to text for
                ' String.Replace.
                customerBody = customerBody.Replace(StringTable.GetString(-1251754286), invoiceTable).Replace(StringTable.GetString(-1251754423), runDate).Replace(StringTable.GetString(-1251754459), customer.ACCOUNT_REF).Replace(StringTable.GetString(-1251754474), customer.CONTACT_NAME)

                ' A blank or whitespace-only address is logged as a warning and noted in the
                ' summary, but it neither counts towards sentCount nor sets anySent.
                If customer.E_MAIL.Trim = String.Empty Then

                    'No E-mail is set for this customers account so we cant send them a reminder.
                    Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.GetString(-1251754494) + customer.ACCOUNT_REF + StringTable.GetString(-1251754531), 0, 0, 0)
                    summary = summary & StringTable.GetString(-1251754566) + customer.ACCOUNT_REF & StringTable.GetString(-1251533523) & customer.NAME & StringTable.GetString(-1251754605)
                    summary = summary + StringTable.GetString(-1251754622) + customer.ACCOUNT_REF + StringTable.GetString(-1251754658)

                Else

                    If testMode Then
                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.GetString(-1251754717) + senderAddress + StringTable.GetString(-1251754794) + customer.E_MAIL + StringTable.GetString(-1251754829), 0, 0, 0)
                    Else
                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.GetString(-1251754844) + customer.E_MAIL + StringTable.GetString(-1251574260), 0, 0, 0)
                        ' Outside test mode a folder keyed by the account reference is ensured;
                        ' the result may be Nothing, which If turns into an empty string for the
                        ' log.
                        Dim folder = PathHelpers.EnsureFolder(TALLEREX.Constants.AuditAction.DOC_SERVER_01, customer.ACCOUNT_REF)
                        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.GetString(-1251754905) + If(folder, String.Empty), 0, 0, 0)
                    End If

                    summary = summary & StringTable.GetString(-1251754566) + customer.ACCOUNT_REF & StringTable.GetString(-1251533523) & customer.NAME & StringTable.GetString(-1251754605)
                    summary = summary & invoiceTable

                    ' Only customers with an address are counted; since the count grows by one per
                    ' customer, test mode stops after exactly ten.
                    anySent = True
                    sentCount = sentCount + 1

                    If testMode Then
                        If sentCount >= 10 Then
                            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.GetString(-1251754947), 0, 0, 0)
                            Exit For
                        End If
                    End If

                End If

            End If

        Next

        ' When no customer was counted, a fixed fallback text is appended so the summary holds
        ' more than its heading.
        If anySent = False Then
            summary = summary + StringTable.GetString(-1251754994)
        End If

        mailBody = mailBody.Replace(StringTable.GetString(-1251754286), summary)

        Dim sendingLine As String

        sendingLine = StringTable.GetString(-1251755668)
        If testMode Then sendingLine = sendingLine & StringTable.GetString(-1251754039)
        sendingLine = sendingLine + StringTable.GetString(-1251757087) + senderAddress + StringTable.GetString(-1251757120)

        Logger.WriteLog(Logger.LogLevel.INFO, sendingLine, 0, 0, 0)

        Dim subject As String

        subject = String.Empty
        If testMode Then
            subject = subject & StringTable.GetString(-1251754039)
        End If
        subject = subject & AppSettings.Settings.getValue(StringTable.GetString(-1251757149))

        Dim finishLine As String

        finishLine = StringTable.GetString(-1251755668)
        If testMode Then
            finishLine = finishLine & StringTable.GetString(-1251754039)
        End If

        finishLine = finishLine & DateAndTime.Now.ToString(StringTable.GetString(-1251481498)) & StringTable.GetString(-1251708722)

        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, finishLine, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.NONE, StringTable.GetString(-1251481411), 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

        ' Only a live run stores runDate, under the key GetNextInvoiceRun reads and adds a month
        ' to, so a test run leaves the schedule untouched.
        If testMode = False Then
            AppSettings.Settings.setValue(StringTable.GetString(-1251642218), runDate)
            AppSettings.Settings.saveSettings()
        End If

    End Sub


    ''' <summary>
    ''' Handles the statement run: for each customer, three configured bands and a fourth band each
    ''' collect the invoices whose age in whole days equals that band's setting. Band text
    ''' accumulates across customers and is substituted into a template from settings, together with
    ''' the run date and the four day settings. A live run ends by saving runDate for
    ''' GetNextStatementRun.
    ''' </summary>
    Friend Sub SendStatementEmails(customers As Dictionary(Of CustomerFunctions.Customer, List(Of HeaderData)), runDate As Date, testMode As Boolean)

        Dim senderAddress = AppSettings.Settings.getValue(StringTable.GetString(-1251755797)) + StringTable.GetString(-1251492500) + AppSettings.Settings.getValue(StringTable.GetString(-1251755872)) + StringTable.GetString(-1251492521)

        If OperationMenu.IsInDemoMode() Then
            If (Not Licence.getUser.emailAddress = StringTable.GetString(-1251643447)) Then
                senderAddress = Licence.getUser.emailAddress
            Else
                MessageBox.Show(StringTable.GetString(-1251755935), StringTable.GetString(-1251754028), MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End If
        End If

        Dim logLine As String
        logLine = StringTable.GetString(-1251755668)
        If testMode Then logLine = logLine + StringTable.GetString(-1251754039)
        logLine = logLine + DateAndTime.Now.ToString(StringTable.GetString(-1251481498)) + StringTable.GetString(-1251757172) & runDate & StringTable.GetString(-1251489823)
        Logger.WriteLog(Logger.LogLevel.NONE, StringTable.GetString(-1251481411), 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, logLine, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

        ' Here the body is a template from settings whose placeholders are filled after the loop.
        Dim mailBody As String = AppSettings.Settings.getValue(StringTable.GetString(-1251757224))

        Dim firstSectionText As String = String.Empty
        Dim secondSectionText As String = String.Empty
        Dim thirdSectionText As String = String.Empty
        Dim newOverdueText As String = String.Empty

        Dim firstFound As Boolean = False
        Dim secondFound As Boolean = False
        Dim thirdFound As Boolean = False
        Dim newFound As Boolean = False
        Dim sentCount As Integer = 0
        Dim customer As CustomerFunctions.Customer
        Dim invoices As List(Of HeaderData)

        For Each entry In customers

            customer = entry.Key
            invoices = entry.Value

            ' A fresh context per customer; the three BuildOverdueSection calls below read it and
            ' differ only in the section key.
            Dim context As New MailContext
            context.SetCustomer(customer)
            context.SetInvoices(invoices)
            context.SetTestMode(testMode)
            context.SetSenderAddress(senderAddress)
            context.SetRunDate(runDate)

            ' Each band ORs in its match flag, appends its text and adds its count, so a customer
            ' matching all three bands adds 3 to sentCount.
            Dim firstSection As InvoiceSection = BuildOverdueSection(context, StringTable.GetString(-1251512496))
            firstFound = firstFound Or firstSection.GetHasOverdues()
            firstSectionText += firstSection.GetBody()
            sentCount += firstSection.GetSentCount()

            Dim secondSection As InvoiceSection = BuildOverdueSection(context, StringTable.GetString(-1251481611))
            secondFound = secondFound Or secondSection.GetHasOverdues()
            secondSectionText += secondSection.GetBody()
            sentCount += secondSection.GetSentCount()

            Dim thirdSection As InvoiceSection = BuildOverdueSection(context, StringTable.GetString(-1251757270))
            thirdFound = thirdFound Or thirdSection.GetHasOverdues()
            thirdSectionText += thirdSection.GetBody()
            sentCount += thirdSection.GetSentCount()

            ' The fourth band applies the same exact-age filter directly and never adds to
            ' sentCount or logs; its day setting is also substituted into the body at the end.
            Dim newOverdues As List(Of HeaderData) = FilterByDaysOutstanding(invoices, runDate, AppSettings.Settings.getNumericValue(StringTable.GetString(-1251757283)))

            Dim newTable As String
            If newOverdues.Count > 0 Then
                newTable = BuildInvoiceTable(newOverdues, False)
                newOverdueText += StringTable.GetString(-1251754566) + customer.ACCOUNT_REF & StringTable.GetString(-1251533523) & customer.NAME & StringTable.GetString(-1251754605)
                newOverdueText += newTable
                newFound = True
            End If

            ' The limit is checked only after all of a customer's bands are added, so test mode
            ' can pass ten: 9 counted followed by a customer matching 3 bands ends the loop at 12.
            If testMode Then
                If sentCount >= 10 Then
                    Logger.WriteLog(Logger.LogLevel.INFO, StringTable.GetString(-1251757324), 0, 0, 0)
                    Exit For
                End If
            End If
        Next

        ' A band with no match for any customer gets the same fallback text, so every placeholder
        ' below receives some text.
        If firstFound = False Then firstSectionText += StringTable.GetString(-1251757370)
        If secondFound = False Then secondSectionText += StringTable.GetString(-1251757370)
        If thirdFound = False Then thirdSectionText += StringTable.GetString(-1251757370)
        If newFound = False Then newOverdueText += StringTable.GetString(-1251757370)
        mailBody = mailBody.Replace(StringTable.GetString(-1251757421), firstSectionText)
        mailBody = mailBody.Replace(StringTable.GetString(-1251757454), secondSectionText)
        mailBody = mailBody.Replace(StringTable.GetString(-1251757475), thirdSectionText)
        mailBody = mailBody.Replace(StringTable.GetString(-1251757508), newOverdueText)
        ' The run date and the numeric day settings are converted to text with the current culture
        ' as they are substituted.
        mailBody = mailBody.Replace(StringTable.GetString(-1251754423), runDate)
        mailBody = mailBody.Replace(StringTable.GetString(-1251757537), AppSettings.Settings.getNumericValue(StringTable.GetString(-1251757560)))
        mailBody = mailBody.Replace(StringTable.GetString(-1251757597), AppSettings.Settings.getNumericValue(StringTable.GetString(-1251757604)))
        mailBody = mailBody.Replace(StringTable.GetString(-1251757641), AppSettings.Settings.getNumericValue(StringTable.GetString(-1251757664)))
        mailBody = mailBody.Replace(StringTable.GetString(-1251757670), AppSettings.Settings.getNumericValue(StringTable.GetString(-1251757283)))
        Dim sendingLine As String
        sendingLine = StringTable.GetString(-1251755668)
        If testMode Then sendingLine = sendingLine & StringTable.GetString(-1251754039)
        sendingLine = sendingLine + StringTable.GetString(-1251757087) + senderAddress + StringTable.GetString(-1251757705)

        Logger.WriteLog(Logger.LogLevel.INFO, sendingLine, 0, 0, 0)

        Dim subject As String

        subject = String.Empty
        If testMode Then subject = subject & StringTable.GetString(-1251754039)
        subject = subject & AppSettings.Settings.getValue(StringTable.GetString(-1251757733))

        Dim finishLine As String

        finishLine = StringTable.GetString(-1251755668)
        If testMode Then finishLine = finishLine & StringTable.GetString(-1251754039)
        finishLine = finishLine & DateAndTime.Now.ToString(StringTable.GetString(-1251481498)) & StringTable.GetString(-1251708722)

        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.INFO, finishLine, 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.NONE, StringTable.GetString(-1251481411), 0, 0, 0)
        Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)

        ' Only a live run stores runDate; GetNextStatementRun schedules the day after it.
        If testMode = False Then
            AppSettings.Settings.setValue(StringTable.GetString(-1251642248), runDate)
            AppSettings.Settings.saveSettings()
        End If

    End Sub
    ''' <summary>
    ''' Builds one band for one customer: the day count comes from a setting keyed by a fixed prefix
    ''' plus sectionKey, and invoices of exactly that age form the table. In test mode a match
    ''' counts once whatever the address; in live mode it counts only for a non-blank address, which
    ''' also ensures an account folder. The heading and table go into the body on any match, even
    ''' without an address.
    ''' </summary>
    Private Function BuildOverdueSection(context As MailContext, sectionKey As String) As InvoiceSection
        Dim section As New InvoiceSection

        Dim overdue As List(Of HeaderData) = FilterByDaysOutstanding(context.GetInvoices(), context.GetRunDate(), AppSettings.Settings.getNumericValue(StringTable.GetString(-1251757783) + sectionKey))
        Dim invoiceTable As String
        If overdue.Count > 0 Then
            ' The template key is another fixed prefix plus the same sectionKey, so each band has
            ' its own template and day setting.
            Dim template = AppSettings.Settings.getValue(StringTable.GetString(-1251757823) + sectionKey)
            invoiceTable = BuildInvoiceTable(overdue, False)
            template = template.Replace(StringTable.GetString(-1251757857), invoiceTable).Replace(StringTable.GetString(-1251754423), context.GetRunDate()).Replace(StringTable.GetString(-1251754459), context.GetCustomer().ACCOUNT_REF).Replace(StringTable.GetString(-1251757900), AppSettings.Settings.getNumericValue(StringTable.GetString(-1251757783) + sectionKey)).Replace(StringTable.GetString(-1251754474), context.GetCustomer().CONTACT_NAME)
            If context.GetTestMode() Then
                Logger.WriteLog(Logger.LogLevel.INFO, StringTable.GetString(-1251757914) + context.GetSenderAddress() + StringTable.GetString(-1251754794) + context.GetCustomer().E_MAIL + StringTable.GetString(-1251757981) & AppSettings.Settings.getNumericValue(StringTable.GetString(-1251757783) + sectionKey) & StringTable.GetString(-1251758060), 0, 0, 0)
                section.SetSentCount(section.GetSentCount() + 1)
            Else
                If context.GetCustomer().E_MAIL.Trim = String.Empty Then
                    Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.GetString(-1251758075) + context.GetCustomer().ACCOUNT_REF + StringTable.GetString(-1251754531), 0, 0, 0)
                Else
                    Logger.WriteLog(Logger.LogLevel.INFO, StringTable.GetString(-1251756075) + context.GetCustomer().E_MAIL + StringTable.GetString(-1251756126) & AppSettings.Settings.getNumericValue(StringTable.GetString(-1251757783) + sectionKey) & StringTable.GetString(-1251758060), 0, 0, 0)
                    PathHelpers.EnsureFolder(TALLEREX.Constants.AuditAction.DOC_SERVER_01, context.GetCustomer().ACCOUNT_REF)
                    section.SetSentCount(section.GetSentCount() + 1)
                End If
            End If
            section.SetBody(section.GetBody() + StringTable.GetString(-1251754566) + context.GetCustomer().ACCOUNT_REF & StringTable.GetString(-1251533523) & context.GetCustomer().NAME & StringTable.GetString(-1251754605))
            section.SetBody(section.GetBody() + invoiceTable)
            section.SetHasOverdues(True)
        End If
        Return section
    End Function
    ''' <summary>
    ''' Builds table text from string-table fragments: an opening fragment, one row per invoice with
    ''' date, reference, optional details and the amount formatted as currency in the current
    ''' culture, then a closing fragment. showDays adds numberOfDaysOutstanding to each row; the
    ''' invoice run passes True, the statement bands False. An empty list yields only the opening
    ''' and closing fragments.
    ''' </summary>
    Private Function BuildInvoiceTable(invoices As List(Of HeaderData), showDays As Boolean) As String
        Dim table As String
        table = StringTable.GetString(-1251478111)
        For Each invoice In invoices
            table = table + StringTable.GetString(-1251478145) & invoice.DATE & StringTable.GetString(-1251756204) & invoice.INV_REF
            ' Details are added only when not empty, wrapped in their own fragments.
            If invoice.DETAILS <> String.Empty Then
                table = table + StringTable.GetString(-1251533523) + invoice.DETAILS + StringTable.GetString(-1251489823)
            End If
            table = table + StringTable.GetString(-1251484354) + FormatCurrency(invoice.outstandingAmount)
            If showDays Then
                table = table & StringTable.GetString(-1251756197) & invoice.numberOfDaysOutstanding & StringTable.GetString(-1251756226)
            End If
            table = table + StringTable.GetString(-1251478176)
        Next
        table = table + StringTable.GetString(-1251478188)
        ' The final Replace swaps one fragment for another across the whole finished table,
        ' including text that came from details and amounts.
        table = table.Replace(StringTable.GetString(-1251501139), StringTable.GetString(-1251501156))
        Return table
    End Function
    ''' <summary>
    ''' Keeps invoices whose age in whole days on runDate equals days exactly, after both dates drop
    ''' their time of day. With days 30, an invoice dated 30 days before runDate matches but one
    ''' dated 29 or 31 days before does not, so an invoice enters a band only on the one run date
    ''' when it reaches that age.
    ''' </summary>
    Private Function FilterByDaysOutstanding(invoices As List(Of HeaderData), runDate As Date, days As Integer) As List(Of HeaderData)
        Dim matches As New List(Of HeaderData)
        For Each invoice In invoices
            If runDate.Date.Subtract(invoice.DATE.Date).TotalDays = days Then
                matches.Add(invoice)
            End If
        Next
        Return matches
    End Function
    ''' <summary>
    ''' Gives the next invoice run from the saved last run date: today when nothing has been saved
    ''' (Date.MinValue), otherwise one month later, rebuilt on the configured day of month at the
    ''' configured hour with zero minutes.
    ''' </summary>
    Private Function GetNextInvoiceRun() As Date
        Dim lastRun As Date = AppSettings.Settings.getDateValue(StringTable.GetString(-1251642218))
        Dim nextRun As Date = Date.MinValue
        If lastRun = Date.MinValue Then
            nextRun = Date.Today
        Else
            ' When runDate came from MonitorLoop, the saved date already sits on the configured
            ' day and hour, so each live run advances the schedule by exactly one month.
            nextRun = lastRun.AddMonths(1)
        End If
        Dim runHour As Integer = AppSettings.Settings.getNumericValue(StringTable.GetString(-1251756243))
        ' The day setting is clamped to the month's length, so a setting of 31 gives day 30 in a
        ' 30-day month; a day below 1 or an hour outside 0 to 23 makes the Date constructor throw.
        nextRun = New Date(nextRun.Year, nextRun.Month, Math.Min(AppSettings.Settings.getNumericValue(StringTable.GetString(-1251642061)), Date.DaysInMonth(nextRun.Year, nextRun.Month)), runHour, 0, 0)
        Return nextRun
    End Function
    ''' <summary>
    ''' Gives the next statement run: today when nothing has been saved, otherwise the day after the
    ''' saved run date, always at the same configured hour as the invoice run, with zero minutes.
    ''' </summary>
    Private Function GetNextStatementRun() As Date
        Dim lastRun As Date = AppSettings.Settings.getDateValue(StringTable.GetString(-1251642248))
        Dim nextRun As Date = Date.MinValue
        If lastRun = Date.MinValue Then
            nextRun = Date.Now
        Else
            nextRun = lastRun.AddDays(1)
        End If
        Dim runHour As Integer = AppSettings.Settings.getNumericValue(StringTable.GetString(-1251756243))
        nextRun = New Date(nextRun.Year, nextRun.Month, nextRun.Day, runHour, 0, 0)
        Return nextRun
    End Function
End Module
