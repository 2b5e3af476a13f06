Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing

''' <summary>
''' The operation menu: one button per licensed operation on each product tab, the selected
''' operation's details, and the one place that turns an operation into its job.
''' </summary>
Friend Module OperationMenu

    ''' <summary>
    ''' ApplyButtonStyle gives Selected and selected_button the same look. Disabled and
    ''' normal_button both fall through to the system control colours.
    ''' </summary>
    Friend Enum ButtonStyle
        Selected
        Enabled
        Disabled
        selected_button
        normal_button
    End Enum

    ''' <summary>
    ''' Each button's height and the basis of its vertical step (height plus 4 pixels).
    ''' </summary>
    Private Const ButtonHeight As Integer = 30

    ''' <summary>
    ''' Fills the tab's operation panel with a button per operation of the tab, named with the
    ''' operation-button prefix and the OperationId name, and shows the tab's run, settings and help
    ''' buttons.
    ''' </summary>
    Friend Sub PopulateTabButtons(ByVal tab As ProgramTab, ByVal form As FrmMain)
        ' The Vertical tab puts its buttons in the results panel, and every other tab uses the
        ' details panel, so the two sets of buttons never share a container.
        Dim panel As Panel = If(tab = ProgramTab.Vertical, form.ResultsPanel, form.DetailsPanel)
        ' Clearing first removes the buttons of an earlier fill, so filling the same tab again
        ' does not stack a second set, and the control count used for placement starts again at
        ' zero.
        panel.Controls.Clear()
        panel.AutoScroll = True
        ' Buttons follow the order of operationList, and an operation appears only if its tab
        ' matches and the current licence reports it as licensed.
        For Each op In operationList.Where(Function(o) o.tab = tab AndAlso Licence.getLicence().isOperationLicensed(o))
            ' The button name is the looked-up prefix followed by the OperationId member name.
            ' Each button is 30 pixels narrower than the panel. Its top is taken from the control
            ' count before it is added, so buttons step down by ButtonHeight + 4: the first is at
            ' y = 4, the second at 38 and the third at 72.
            Dim button As New Button With {
                .Name = StringTable.Lookup(-1251647004) + op.id.ToString,
                .Text = op.name,
                .FlatStyle = FlatStyle.Flat,
                .Size = New Size(panel.Width - 30, ButtonHeight),
                .Location = New Point(4, panel.Controls.Count * (ButtonHeight + 4) + 4)}
            ' Every new button starts in the Disabled look (system control colours) until
            ' something restyles it.
            ApplyButtonStyle(button, ButtonStyle.Disabled)
            ' All buttons share one form handler, which receives the clicked button as its sender.
            AddHandler button.Click, AddressOf form.HandleOperationClick
            panel.Controls.Add(button)
        Next
        ' This only sets these buttons to visible and never hides any. After one tab is filled,
        ' its three buttons stay visible when the other tab is filled.
        If tab = ProgramTab.Vertical Then
            form.HelpButton.Visible = True
            form.AboutButton.Visible = True
            form.FirstHelpButton.Visible = True
        Else
            form.OpenButton.Visible = True
            form.AccountingSettingsButton.Visible = True
            form.HelpLinkButton.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the button's colours only. It never changes Enabled, so a Disabled-styled button can
    ''' still be clicked.
    ''' </summary>
    Friend Sub ApplyButtonStyle(ByVal button As Button, ByVal style As ButtonStyle)
        Select Case style
            ' Selected uses the primary colour with white text for contrast.
            Case ButtonStyle.Selected, ButtonStyle.selected_button
                button.BackColor = AppEnvironment.PrimaryColor
                button.ForeColor = Color.White
            Case ButtonStyle.Enabled
                button.BackColor = AppEnvironment.SecondaryColor
                button.ForeColor = Color.Black
            ' This covers Disabled, normal_button and any other value passed in.
            Case Else
                button.BackColor = SystemColors.Control
                button.ForeColor = Color.Black
        End Select
    End Sub

    ''' <summary>Shows the chosen operation's name as the tab's heading.</summary>
    Friend Sub UpdateTabDetails(ByVal tab As ProgramTab, ByVal op As Operation)
        ' The labels are set on the default FrmMain instance through My.Forms, not on a form
        ' passed in by the caller.
        If tab = ProgramTab.Vertical Then
            My.Forms.FrmMain.HeadingLabel.Text = op.name
        Else
            My.Forms.FrmMain.ProductHeadingLabel.Text = op.name
        End If
    End Sub

    ''' <summary>
    ''' A missing licence counts as demo mode. OrElse stops isDemo from being read when getLicence
    ''' returns Nothing.
    ''' </summary>
    Friend Function IsInDemoMode() As Boolean
        Return Licence.getLicence() Is Nothing OrElse Licence.getLicence().isDemo
    End Function

    ''' <summary>True, after telling the user, when demo mode blocks the change about to be made.</summary>
    Friend Function ShowDemoWarning() As Boolean
        ' Callers must stop their change when this returns True. The message box is shown before
        ' returning, so the user is told once per blocked attempt.
        If IsInDemoMode() Then
            MessageBox.Show("This change is not made in demo mode.", AppEnvironment.DefaultCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Starts the operation's job. An operation with no job here does nothing. A job stopped with
    ''' a RecoverableException shows its message, if it has one.
    ''' </summary>
    Friend Sub ShowOperation(ByVal op As Operation, ByVal form As FrmMain)
        ' Only RecoverableException is caught here. Any other exception from a job goes on to the
        ' caller of ShowOperation.
        Try
            ' There is no Case Else, so an id with no case below returns without doing anything or
            ' showing any message.
            Select Case op.id
                Case OperationId.MonitorOutstandingInvoices
                    OutstandingInvoiceJob.ShowMonitorFormSafely()
                Case OperationId.CrmShippingNotes
                    ImportRunner.RunImport("BACKGROUND")
                Case OperationId.FieldNameDump
                    DataExporter.ExportAll()
                Case OperationId.JOURNAL_ENTRY
                    JournalEntryImport.ShowJournalEntryForm()
                Case OperationId.TransactionMatching
                    TransactionMatchingFlow.RunMatchingFromMenu()
                Case OperationId.TransactionImport
                    TransactionImporter.ImportTransactions()
                Case OperationId.AccountsServiceStatus
                    ServiceStatusDialog.ShowStatusDialog()
                Case OperationId.AddressServiceStatus
                    AlternateStatusDialog.ShowAlternateStatusDialog()
                Case OperationId.BackupService
                    AutoBackupMonitor.ShowMonitor()
                Case OperationId.BackupServiceStatus
                    AutoBackupMonitor.ShowServiceStatus()
                Case OperationId.CrmServiceStatus
                    CrmServiceStatusLauncher.ShowServiceStatus()
                Case OperationId.PackageServiceStatus
                    PackageServiceStatusLauncher.ShowServiceStatus()
                Case OperationId.WorkflowServiceStatus
                    WorkflowServiceStatusLauncher.ShowServiceStatus()
                Case OperationId.ServiceStatusViewer
                    ServiceStatusViewer.ShowServiceStatus()
                Case OperationId.AccountsUpdate
                    UpdateRunner.RunUpdateWithConfirmation()
                Case OperationId.CrmDataMigration
                    MigrationRunner.RunMigrationWizard()
                Case OperationId.CrmSpreadsheetImport
                    CellClassifier.ShowImportDialog()
                Case OperationId.CRMSTARTUP
                    SageCrm.ConfirmAndSync()
                Case OperationId.CrmTestSetup
                    SageCrm.RunSyncWithMessage()
                Case OperationId.COMPANY_MAILING_LABELS
                    LabelSheetExporter.ExportLabelSheet()
                Case OperationId.bomExplorer
                    ProductStockService.ShowBomExplorer()
                Case OperationId.ImportDeliveryAddresses
                    AddressImportModule.ShowAddressImportForm()
                Case OperationId.RestrictProducts
                    ProductRestrictions.ShowRestrictionsForm()
                Case OperationId.ReplaceProductCode
                    FrmReplaceProductCode.ShowReplacementPicker()
                Case OperationId.CrmBulkCodeChange
                    BulkChangeTool.RunBulkChange()
                Case OperationId.CrmCustomerExport
                    CustomerSyncWorkflow.RunCustomerSync(CustomerSyncWorkflow.SyncMode.SalesToCrm)
                Case OperationId.CrmCustomerImport
                    CustomerSyncWorkflow.RunCustomerSync(CustomerSyncWorkflow.SyncMode.CrmToSales)
                Case OperationId.DataEditor
                    LedgerMaintenance.OpenEditorWithProgress()
                Case OperationId.TransactionEditor
                    LedgerMaintenance.OpenTransactionEditorWithProgress()
                Case OperationId.TransactionDeleter
                    LedgerMaintenance.OpenTransactionDeleterWithProgress()
                Case OperationId.CustomerInvoiceList
                    ' A lambda is needed here because ShowAccounts takes the audit action
                    ' argument, while RunInSession accepts only a parameterless Action.
                    RunInSession(Sub() ShowHelpers.ShowAccounts(TALLEREX.Constants.AuditAction.INVOICE_CUSTOMER))
                Case OperationId.SupplierInvoiceList
                    RunInSession(Sub() ShowHelpers.ShowAccounts(TALLEREX.Constants.AuditAction.INVOICE_SUPPLIER))
                Case OperationId.DataSearcher
                    SearchWorkflow.RunSearchWorkflow()
                Case OperationId.CheckDataReport
                    RecordGroupSet.ShowReport()
                Case OperationId.FinancialYearMigration
                    FinancialYearMigration.RunYearConversion()
                Case OperationId.PriorYearForecast
                    PriorYearCalculator.Run()
                Case OperationId.FixedAssetRegister
                    ' A parameterless method can be passed directly with AddressOf as the Action
                    ' that RunInSession runs inside its session.
                    RunInSession(AddressOf FixedAssetsLoader.ShowFixedAssets)
                Case OperationId.YearEndFundDeptFix
                    RunInSession(AddressOf YearEndFundDeptData.RunYearEndFix)
                Case OperationId.LedgerTools
                    ToolsLauncher.ShowToolsDialog()
                ' Both sales assistant ids open the same form. The Boolean is True only for the
                ' invoices id, so the sales orders id passes False.
                Case OperationId.SALES_ASSISTANT_INVOICES, OperationId.SALES_ASSISTANT_SALES_ORDERS
                    DataService.ShowSalesAssistantForm(op.id = OperationId.SALES_ASSISTANT_INVOICES)
                Case OperationId.CreditLimitNotifications
                    SalesAssistantModule.ShowSalesAssistant()
                Case OperationId._PURCHASE_ORDERS
                    PurchaseOrderModule.OpenPurchaseOrderControl()
                Case OperationId.BulkInvoicing
                    BulkInvoicing.RunBulkInvoicing()
                Case OperationId.SalesInvoiceExport
                    SalesInvoiceExport.RunExport()
                Case OperationId.Consolidated_Billing
                    ConsolidatedBilling.ShowBillingForm()
                Case OperationId.InvoiceFileImport
                    InvoiceFileImport.RunImport()
                Case OperationId.OnlineInvoicing
                    OpInvoiceraIntegration.ShowForm()
                Case OperationId.NominalCodeEdit
                    NominalCodeUpdater.RunNominalCodeUpdate()
                Case OperationId.NominalCodeMerge
                    NominalMergeWorkflow.RunMergeWizard()
                Case OperationId.DepartmentCodeEdit
                    DepartmentCodeEditWizard.SyncDepartmentCodes()
                Case OperationId.DepartmentCodeMerge
                    DepartmentMerge.Run()
                Case OperationId.CodeListEdit
                    CodeListController.RunCodeListWorkflow()
                Case OperationId.MergeProductCodes
                    ProductMergeWorkflow.RunMergeWorkflow()
                Case OperationId.ChangeStockCodes
                    StockCodeUpdate.RunStockUpdate()
                Case OperationId.ChangeSupplierCodes
                    SupplierCodeUpdater.Run()
                Case OperationId.MergeSupplierCodes
                    SupplierMergeHelper.RunMerge()
                Case OperationId.RemoveDuplicateCustomers
                    CustomerDeduplicator.removeDuplicatesFromList()
                Case OperationId.MergeCustomers
                    CustomerMerge.RunMerge()
                Case OperationId.ProjectReports
                    ProjectReportModule.ShowReports()
                Case OperationId.ProjectCostReport
                    CostReportExport.ShowReportForm()
                Case OperationId.ProjectEditor
                    RunInSession(AddressOf ProjectEditor.OpenProjectEditor)
                Case OperationId.CommissionStatements
                    RunInSession(AddressOf CommissionStatementBuilder.ShowStatementDialog)
                Case OperationId.Payslips
                    PayslipExport.ShowPayslips()
                Case OperationId.PayrollExporter
                    ' The payroll form is shown modally and disposed only after the user closes
                    ' it.
                    Dim payrollForm As New FrmPayrollExporter
                    payrollForm.ShowDialog()
                    payrollForm.Dispose()
                Case OperationId.PurchaseOrderTotals
                    RangeExporter.RunExport()
                Case OperationId.CustomerAnalysis
                    Dim csvExporter As New ReportCsvExporter
                    csvExporter.ExportCsv()
                Case OperationId.CostingTimesheetSync
                    TimesheetProcessor.SendCostingTimesheets()
                Case OperationId.StockOrderExport
                    OrderExporter.RunExport()
            End Select
        Catch ex As RecoverableException
            ' A RecoverableException with an empty message ends the job silently. Otherwise the
            ' warning is captioned with the operation's name.
            If ex.Message <> String.Empty Then MessageBox.Show(ex.Message, op.name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>Runs a job that reads the accounts but opens no session itself inside one.</summary>
    Friend Sub RunInSession(ByVal job As Action)
        ' The session is opened with AccountFilter.ALL before the job starts, so the job can read
        ' the accounts without opening its own session.
        SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.ALL, False, 0, 0, False, False)
        Try
            ' The job runs inside Try so that the Finally below always pairs the open with a
            ' close.
            job()
        Finally
            ' The session closes even when the job throws. The exception still propagates, so a
            ' RecoverableException is then reported by ShowOperation's handler.
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub

End Module
