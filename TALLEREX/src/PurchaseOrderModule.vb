' Holds the purchase-order module's client-side state and wraps each purchase-order server request
' behind one routine. OpenPurchaseOrderControl is the entry point: it checks the licence, builds
' the control form with its content tabs stripped, and opens server communication. It then runs
' InitialisePurchaseOrderControl to load settings, reference data, budget, actual costs,
' authorisation groups and the user's rights, re-adds the tabs the licence and rights allow, and
' shows the form modally. Most other routines follow one pattern: they fill a PurchaseOrderMessage
' with a command and the signed-in user's email, send it through ServerMessage and deserialize the
' JSON reply with the shared settings. Failures are shown in a message box; some routines also
' throw RecoverableException. The module-level settings, rights and cost fields are shared by the
' authorisation checks in UpdatePurchaseOrder, so they must be loaded before orders are written.
Imports AdvantageCommonCode
Imports AdvantageCommonCode.Licencing
Imports AdvantageCommonCode.ServerCommunication
Imports AdvantageCommonCode.TransportClasses
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module PurchaseOrderModule
    ''' <summary>
    ''' The single control form that most routines here draw on. LoadPurchaseOrders,
    ''' RefreshPurchaseOrders, EditEmailTemplate and the cancel branch of EditAuthorisationGroup all
    ''' dereference it, so OpenPurchaseOrderControl must have created it before any of them runs.
    ''' </summary>
    Friend PurchaseOrderForm As FrmPurchaseOrderControl = Nothing

    ''' <summary>
    ''' Nothing until InitialisePurchaseOrderControl loads it or GetSystemSettings creates a
    ''' default. LoadReferenceData reads this field directly rather than through GetSystemSettings,
    ''' so the field must already be set when that routine runs.
    ''' </summary>
    Private currentSystemSettings As PurchaseOrderFunctions.PocSystemSettings = Nothing
    ''' <summary>
    ''' Rights of the signed-in user, set during initialisation and sent as msg.userRights with most
    ''' order commands. UpdatePurchaseOrder, ShowAvailableTabs and userNeedsToStartAuthorisation
    ''' read this field directly with no Nothing check. GetUserRights falls back to a default object
    ''' instead.
    ''' </summary>
    Private currentUserRights As PurchaseOrderFunctions.PurchaseOrderUserRights = Nothing
    ''' <summary>
    ''' Replaced wholesale by LoadAuthorisationGroups. EditAuthorisationGroup writes back by index
    ''' and AddAuthorisationGroup appends, so any index a caller passes must refer to this list as
    ''' it was last loaded.
    ''' </summary>
    Friend _authorisationGroups As List(Of PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup) = Nothing
    Private currentBudget As PurchaseOrderFunctions.PocBudget = Nothing
    ''' <summary>
    ''' Maps an order's ACCOUNT_REF to the actual cost already booked for it.
    ''' userNeedsToStartAuthorisation compares that cost with the order amount, and an account that
    ''' is missing from the map is tolerated there.
    ''' </summary>
    Private projectActualCostsToPurchaseOrderCosts As Dictionary(Of String, Double) = Nothing
    ''' <summary>
    ''' This list and limitedUserListRights below are kept as parallel lists. AddUserWithRights
    ''' appends to both in one step, and EditUserRights reads the same index from each. Changing
    ''' either list any other way would pair a user with another user's rights.
    ''' </summary>
    Private limitedUserList As List(Of User) = Nothing
    Private limitedUserListRights As List(Of PurchaseOrderFunctions.PurchaseOrderUserRights) = Nothing
    ''' <summary>
    ''' Awaiting-authorisation orders for the current user, filled by LoadPurchaseOrders and shown
    ''' in the form's LinesGrid.
    ''' </summary>
    Friend _purchaseOrders As List(Of PurchaseOrderFunctions.PurchaseOrder) = Nothing
    ''' <summary>
    ''' Filled by RefreshPurchaseOrders from GetOpenPurchaseOrders and shown in the form's summary
    ''' grid.
    ''' </summary>
    Friend _openPurchaseOrders As List(Of PurchaseOrderFunctions.PurchaseOrder) = Nothing
    Friend _listOffset As Integer = 0
    Friend _purchaseOrderCache As List(Of PurchaseOrderFunctions.PurchaseOrder) = Nothing
    Friend _listSize As Integer = 0
    Friend _archivedPurchaseOrders As List(Of PurchaseOrderFunctions.PurchaseOrder) = Nothing

    ''' <summary>
    ''' Ledger document editor shared between CreatePurchaseOrder and EditLedgerDocument. Each of
    ''' them sets it back to Nothing once its dialog closes, so a non-Nothing value means an editor
    ''' dialog is open.
    ''' </summary>
    Friend _currentEditor As LedgerDocumentForm = Nothing

    ''' <summary>
    ''' Creates and caches a default settings object on first use, so callers never receive Nothing.
    ''' Later calls return that same cached instance until SetSystemSettings replaces it.
    ''' </summary>
    Friend Function GetSystemSettings() As PurchaseOrderFunctions.PocSystemSettings
        If currentSystemSettings Is Nothing Then
            currentSystemSettings = New PurchaseOrderFunctions.PocSystemSettings
        End If
        Return currentSystemSettings
    End Function

    ''' <summary>
    ''' A Nothing argument is replaced by a default settings object, which keeps the field
    ''' non-Nothing. For example, when getSettingObject fails and returns Nothing during
    ''' initialisation, the module runs on default settings rather than failing later.
    ''' </summary>
    Friend Sub SetSystemSettings(c As PurchaseOrderFunctions.PocSystemSettings)
        If c Is Nothing Then
            c = New PurchaseOrderFunctions.PocSystemSettings
        End If
        currentSystemSettings = c
    End Sub

    ''' <summary>
    ''' When no rights are stored, each call returns a new default object that is not kept. Changes
    ''' a caller makes to that returned object are therefore lost, and two calls return different
    ''' instances.
    ''' </summary>
    Friend Function GetUserRights() As PurchaseOrderFunctions.PurchaseOrderUserRights
        If currentUserRights Is Nothing Then
            Return New PurchaseOrderFunctions.PurchaseOrderUserRights
        Else
            Return currentUserRights
        End If
    End Function

    ''' <summary>
    ''' Stores the value as given, including Nothing. After Nothing, GetUserRights still works, but
    ''' the routines that read currentUserRights directly would fail.
    ''' </summary>
    Friend Sub SetUserRights(c As PurchaseOrderFunctions.PurchaseOrderUserRights)
        currentUserRights = c
    End Sub

    ''' <summary>
    ''' Fetches the budget settings object with an empty action. A failed request leaves
    ''' currentBudget as Nothing, because getSettingObject returns Nothing and shows its own
    ''' message.
    ''' </summary>
    Friend Sub LoadBudget()
        currentBudget = getSettingObject(PurchaseOrderFunctions.PurchaseOrderConstants._OBJECT_NAME_BUDGET, String.Empty)
    End Sub

    ''' <summary>
    ''' Can return Nothing before LoadBudget or initialisation has run, or after a failed load.
    ''' </summary>
    Friend Function GetBudget() As PurchaseOrderFunctions.PocBudget
        Return currentBudget
    End Function

    Friend Sub SetBudget(c As PurchaseOrderFunctions.PocBudget)
        currentBudget = c
    End Sub

    ''' <summary>
    ''' Requests the same budget object as LoadBudget but passes a non-empty action string from the
    ''' string table. The reply replaces currentBudget in the same way, including Nothing on
    ''' failure.
    ''' </summary>
    Friend Sub ReloadBudget()
        currentBudget = getSettingObject(PurchaseOrderFunctions.PurchaseOrderConstants._OBJECT_NAME_BUDGET, StringTable.Lookup(-1251826303))
    End Sub

    ''' <summary>
    ''' Returns either a filtered or an unfiltered list of nominal codes. The filter applies only
    ''' when the settings restrict to purchase nominals and supply a list. In that case, codes are
    ''' fetched using the caller's flags and types and only those whose ACCOUNT_REF is in
    ''' purchaseNominals are kept. For example, with purchaseNominals {"5000","5100"} and fetched
    ''' codes 4000, 5000 and 5100, the result is 5000 and 5100. An empty purchaseNominals gives an
    ''' empty result. Without the restriction, the flags and nominalTypes are ignored.
    ''' </summary>
    Friend Function GetPurchaseNominalCodes(flagNominalsA As Boolean, flagNominalsZ As Boolean, nominalTypes As List(Of String)) As List(Of NominalFunctions.NominalCode)
        Dim nominals As List(Of NominalFunctions.NominalCode) = Nothing
        If GetSystemSettings.restrictToPurchaseNominalsThroughout AndAlso GetSystemSettings.purchaseNominals IsNot Nothing Then
            nominals = New List(Of NominalFunctions.NominalCode)
            ' The third argument is True only when both flags are True. The And operator evaluates
            ' both flags, but neither has side effects.
            For Each nom In NominalFunctions.NominalCode.getNominalCodes(TALLEREX.Constants.AccountFilter.ALL, False, flagNominalsA And flagNominalsZ, nominalTypes)
                If GetSystemSettings.purchaseNominals.Contains(nom.ACCOUNT_REF) Then
                    nominals.Add(nom)
                End If
            Next
        Else
            ' In the unrestricted branch the caller's flags and types are not passed on; the fetch
            ' always uses False and Nothing.
            nominals = NominalFunctions.NominalCode.getNominalCodes(TALLEREX.Constants.AccountFilter.ALL, False, False, Nothing)
        End If
        Return nominals
    End Function

    ''' <summary>
    ''' Exposes the actual-cost map under another name. It is Nothing until initialisation loads it,
    ''' or if that load failed.
    ''' </summary>
    Friend Function GetAccountLimits() As Dictionary(Of String, Double)
        Return projectActualCostsToPurchaseOrderCosts
    End Function

    ''' <summary>
    ''' Replaces the actual-cost map that userNeedsToStartAuthorisation consults on later order
    ''' writes.
    ''' </summary>
    Friend Sub SetAccountLimits(c As Dictionary(Of String, Double))
        projectActualCostsToPurchaseOrderCosts = c
    End Sub

    ''' <summary>
    ''' Returns the rights half of the parallel user lists. It is Nothing until InitialiseUserLists
    ''' has run.
    ''' </summary>
    Friend Function GetUserRightsList() As List(Of PurchaseOrderFunctions.PurchaseOrderUserRights)
        Return limitedUserListRights
    End Function

    Friend Sub OpenPurchaseOrderControl()
        Dim errorMessage As String
        ' Operation 55 is the same licence check ShowAvailableTabs repeats for the details tab.
        ' When it is not licensed, no form is built. Instead, the page text from the string table
        ' is passed to Process.Start, and any failure to start it is reported together with the
        ' exception message.
        If Not Licence.getLicence().isOperationLicensed(Operation.getOperationById(CType(55, OperationId))) Then
            Dim productPage As String = StringTable.Lookup(-1251826316)
            Try
                Process.Start(productPage)
            Catch ex As Exception
                MessageBox.Show(StringTable.Lookup(-1251826360) & productPage & StringTable.Lookup(-1251826433) & ex.Message, StringTable.Lookup(-1251826453), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            ' The wait cursor is set back to the arrow on every exit below except the two
            ' server-communication failure branches.
            Cursor.Current = Cursors.WaitCursor
            AppEnvironment.DefaultStatus = StringTable.Lookup(-1251826507)
            ' All content tabs are stripped before the form is shown, so while loading the user
            ' sees only the progress bar and title. ShowAvailableTabs adds back the permitted tabs
            ' once initialisation has succeeded.
            PurchaseOrderForm = New FrmPurchaseOrderControl
            PurchaseOrderForm.ContentTabs.TabPages.Remove(PurchaseOrderForm.ItemsTab)
            PurchaseOrderForm.ContentTabs.TabPages.Remove(PurchaseOrderForm.SummaryTab)
            PurchaseOrderForm.ContentTabs.TabPages.Remove(PurchaseOrderForm.AttachmentsTab)
            PurchaseOrderForm.ContentTabs.TabPages.Remove(PurchaseOrderForm.GetHistoryTab)
            PurchaseOrderForm.ContentTabs.TabPages.Remove(PurchaseOrderForm.GetDetailsTab)
            PurchaseOrderForm.ContentTabs.TabPages.Remove(PurchaseOrderForm.GetReceiptsTab)
            PurchaseOrderForm.ContentTabs.TabPages.Remove(PurchaseOrderForm.GeneralTab)
            PurchaseOrderForm.ContentTabs.TabPages.Remove(PurchaseOrderForm.AnalysisTab)
            ' The form is shown modeless, owned by the main form, so ProgressReporter can update
            ' its progress bar and title during the loads below. ShowPurchaseOrderControlDialog
            ' later hides it and shows it again modally.
            PurchaseOrderForm.Show(My.Application.ApplicationContext.MainForm)
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251826600), 0, 0, 0)
            ' Progress values run 10, 35, 40, 80 and 100 across this routine and
            ' InitialisePurchaseOrderControl, each paired with a status text shown on the form.
            ProgressReporter.ReportProgress(10, StringTable.Lookup(-1251826649), PurchaseOrderForm.LoadProgress, PurchaseOrderForm.TitleLabel, PurchaseOrderForm)
            Try
                ' Opens the server session that every request in this module relies on. A
                ' RecoverableException here returns with no message. Any other exception shows a
                ' generic error box before returning.
                AppEnvironment.CommonLibrary.establishServerCommunication(False, AppEnvironment.DefaultCaption, AppEnvironment.DefaultTitle, 68, Application.ProductVersion.ToString(), PurchaseOrderForm.LoadProgress, PurchaseOrderForm.TitleLabel, PurchaseOrderForm)
                Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251826680), 0, 0, 0)
            Catch ex As RecoverableException
                Return
            Catch ex As Exception
                MessageBox.Show(StringTable.Lookup(-1251676597), StringTable.Lookup(-1251676827), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try
            Try
                Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251820561), 0, 0, 0)
                ' A RecoverableException from initialisation is shown in the form's progress
                ' label, not in a message box, and the form stays on screen. An empty exception
                ' message is replaced by a default text, which covers the message-less exception
                ' thrown when reference data fails. The blocked-user text thrown by initialisation
                ' appears here too.
                InitialisePurchaseOrderControl()
            Catch ex As RecoverableException
                Cursor.Current = Cursors.Arrow
                errorMessage = ex.Message
                If errorMessage = String.Empty Then
                    errorMessage = StringTable.Lookup(-1251820610)
                End If
                ProgressReporter.ReportProgress(0, errorMessage, PurchaseOrderForm.LoadProgress, PurchaseOrderForm.TitleLabel, PurchaseOrderForm)
                Return
            Catch ex As Exception
                Cursor.Current = Cursors.Arrow
                Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251820709) & ex.ToString(), 0, 0, 0)
                ProgressReporter.ReportProgress(0, StringTable.Lookup(-1251820759), PurchaseOrderForm.LoadProgress, PurchaseOrderForm.TitleLabel, PurchaseOrderForm)
                Return
            End Try
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251820976), 0, 0, 0)
            ProgressReporter.ReportProgress(100, StringTable.Lookup(-1251821024), PurchaseOrderForm.LoadProgress, PurchaseOrderForm.TitleLabel, PurchaseOrderForm)
            Try
                ' Runs only after initialisation succeeded, because it reads currentUserRights
                ' directly. Its failures are logged and reported through the progress label in the
                ' same way.
                ShowAvailableTabs()
            Catch ex As Exception
                Cursor.Current = Cursors.Arrow
                Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251821031) & ex.ToString(), 0, 0, 0)
                ProgressReporter.ReportProgress(0, StringTable.Lookup(-1251821086), PurchaseOrderForm.LoadProgress, PurchaseOrderForm.TitleLabel, PurchaseOrderForm)
                Return
            End Try
            Cursor.Current = Cursors.Arrow
            Try
                ' Blocks until the user closes the control form. The server session is closed only
                ' after it returns.
                ShowPurchaseOrderControlDialog()
            Catch ex As Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251821276) & ex.ToString(), 0, 0, 0)
                ProgressReporter.ReportProgress(0, StringTable.Lookup(-1251821086), PurchaseOrderForm.LoadProgress, PurchaseOrderForm.TitleLabel, PurchaseOrderForm)
                Return
            End Try
            AppEnvironment.CommonLibrary.closeServerCommunication()
        End If
    End Sub

    ''' <summary>
    ''' The order of loading matters. Settings come first because LoadReferenceData reads
    ''' currentSystemSettings for its supplier and project restrictions. Budget, actual costs and
    ''' authorisation groups follow, and user rights come last because they can end loading for
    ''' blocked users. Each step's failure mode differs: reference data throws, while budget, costs
    ''' and groups only show messages and leave Nothing or an empty list.
    ''' </summary>
    Private Sub InitialisePurchaseOrderControl()
        ProgressReporter.ReportProgress(35, StringTable.Lookup(-1251821298), PurchaseOrderForm.LoadProgress, PurchaseOrderForm.TitleLabel, PurchaseOrderForm)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821335), 0, 0, 0)
        SetSystemSettings(getSettingObject(PurchaseOrderFunctions.PurchaseOrderConstants._OBJECT_NAME_SYSTEM_SETTINGS, String.Empty))
        ' SetSystemSettings already substitutes a default for Nothing, so this check only repeats
        ' that guarantee.
        If currentSystemSettings Is Nothing Then
            currentSystemSettings = New PurchaseOrderFunctions.PocSystemSettings
        End If
        ProgressReporter.ReportProgress(40, StringTable.Lookup(-1251767083), PurchaseOrderForm.LoadProgress, PurchaseOrderForm.TitleLabel, PurchaseOrderForm)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821389), 0, 0, 0)
        ' LoadReferenceData shows its own message box before returning False. The exception thrown
        ' here carries no message, so OpenPurchaseOrderControl falls back to its default progress
        ' text.
        If Not LoadReferenceData() Then
            Throw New RecoverableException
        End If
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821413), 0, 0, 0)
        ' Same request as LoadBudget. A failure leaves currentBudget as Nothing, which
        ' ExportBudgetReport would then dereference.
        currentBudget = getSettingObject(PurchaseOrderFunctions.PurchaseOrderConstants._OBJECT_NAME_BUDGET, String.Empty)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821459), 0, 0, 0)
        ' The reply is deserialized by getSettingObject into a Dictionary(Of String, Double) keyed
        ' by account reference.
        projectActualCostsToPurchaseOrderCosts = getSettingObject(PurchaseOrderFunctions.PurchaseOrderConstants._OBJECT_NAME_ACTUALS_PO_COSTS, String.Empty)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821530), 0, 0, 0)
        ' On any failure this leaves an empty group list rather than Nothing, so later edits and
        ' additions still have a list to work on.
        LoadAuthorisationGroups()
        ProgressReporter.ReportProgress(80, StringTable.Lookup(-1251821566), PurchaseOrderForm.LoadProgress, PurchaseOrderForm.TitleLabel, PurchaseOrderForm)
        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251819551), 0, 0, 0)
        ' The If operator swaps in a fresh default rights object whenever GetUserRightsForUser
        ' returns Nothing. A server refusal in that call throws RecoverableException, which
        ' propagates here and is shown in the progress label.
        currentUserRights = If(GetUserRightsForUser(Licence.getUser()), New PurchaseOrderFunctions.PurchaseOrderUserRights)
        ' Users whose rights are not set, or whose access is blocked, are reduced to their own
        ' orders with no delivery or GRNI access. The General tab is removed and the supplier
        ' label is shown. Blocked users then stop loading with a message. Users whose rights are
        ' simply unset carry on. ShowAvailableTabs re-adds the General tab only when userRightsSet
        ' is True, so it stays hidden for them.
        If currentUserRights Is Nothing OrElse Not currentUserRights.userRightsSet OrElse currentUserRights.accessBlocked Then
            currentUserRights.poAccess = PurchaseOrderFunctions.PurchaseOrderAccessLevel.OWN
            currentUserRights.poAccessDeliveries = PurchaseOrderFunctions.PurchaseOrderAccessLevel.NONE
            currentUserRights.poAccessGrni = PurchaseOrderFunctions.PurchaseOrderAccessLevel.NONE
            PurchaseOrderForm.ContentTabs.TabPages.Remove(PurchaseOrderForm.GeneralTab)
            PurchaseOrderForm.SupplierLabel.Visible = True
            If currentUserRights.accessBlocked Then
                Throw New RecoverableException(StringTable.Lookup(-1251819571))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the reference data, not settings, rights or orders. On a False result the user
    ''' sees LoadReferenceData's own message followed by a second box from this routine.
    ''' </summary>
    Friend Sub RefreshData()
        Try
            Cursor.Current = Cursors.WaitCursor
            If Not LoadReferenceData() Then
                Throw New RecoverableException
            End If
            Cursor.Current = Cursors.Arrow
        Catch ex As RecoverableException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(StringTable.Lookup(-1251820610), StringTable.Lookup(-1251819622), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(StringTable.Lookup(-1251820759), StringTable.Lookup(-1251819622), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The order of the Add calls below sets the tab order on the form. Items and Summary are
    ''' always added and ReceivingTab is always removed. Each remaining tab has its own condition.
    ''' Attachments needs delivery management and set rights. History needs delivery management and
    ''' invoice processing rights. Details needs licence operation 55. Receipts needs licensed
    ''' action 8. General needs action 1 and set rights. Analysis needs action 1 or 13.
    ''' </summary>
    Private Sub ShowAvailableTabs()
        PurchaseOrderForm.ContentTabs.TabPages.Remove(PurchaseOrderForm.ReceivingTab)
        PurchaseOrderForm.ContentTabs.TabPages.Add(PurchaseOrderForm.ItemsTab)
        PurchaseOrderForm.ContentTabs.TabPages.Add(PurchaseOrderForm.SummaryTab)
        ' The And and Or operators used in these conditions evaluate both sides. Because
        ' currentUserRights is read directly, it must have been loaded by initialisation.
        If GetSystemSettings.enableDeliveryManagement And currentUserRights.userRightsSet Then
            PurchaseOrderForm.ContentTabs.TabPages.Add(PurchaseOrderForm.AttachmentsTab)
        End If
        If GetSystemSettings.enableDeliveryManagement And GetUserRights.canProcessInvoices Then
            PurchaseOrderForm.ContentTabs.TabPages.Add(PurchaseOrderForm.GetHistoryTab)
        End If
        If Licence.getLicence().isOperationLicensed(Operation.getOperationById(CType(55, OperationId))) Then
            PurchaseOrderForm.ContentTabs.TabPages.Add(PurchaseOrderForm.GetDetailsTab)
        End If
        If Licence.getLicence().isActionLicensed(CType(8, ProductAction.ProductActions)) Then
            PurchaseOrderForm.ContentTabs.TabPages.Add(PurchaseOrderForm.GetReceiptsTab)
        End If
        If Licence.getLicence().isActionLicensed(CType(1, ProductAction.ProductActions)) AndAlso currentUserRights.userRightsSet Then
            PurchaseOrderForm.ContentTabs.TabPages.Add(PurchaseOrderForm.GeneralTab)
        End If
        If Licence.getLicence().isActionLicensed(CType(1, ProductAction.ProductActions)) Or Licence.getLicence().isActionLicensed(CType(13, ProductAction.ProductActions)) Then
            PurchaseOrderForm.ContentTabs.TabPages.Add(PurchaseOrderForm.AnalysisTab)
        End If
        ' The Items tab is selected before InitialiseForm runs, so the form initialises with every
        ' permitted tab already in place.
        PurchaseOrderForm.ContentTabs.SelectedTab = PurchaseOrderForm.ItemsTab
        PurchaseOrderForm.InitialiseForm()
    End Sub

    ''' <summary>
    ''' The form is hidden first because Windows Forms refuses ShowDialog on a form that is already
    ''' visible, and it was shown modeless during loading. Mono's ShowDialog disables every open
    ''' form, this one too once shown, so it is enabled again as the dialog's loop starts.
    ''' </summary>
    Private Sub ShowPurchaseOrderControlDialog()
        PurchaseOrderForm.Visible = False
        PurchaseOrderForm.BeginInvoke(Sub() PurchaseOrderForm.Enabled = True)
        Try
            ' A RecoverableException escaping the dialog is shown as information only when it
            ' carries text. Any other exception is written to the log, followed by a blank
            ' separator line and a timestamped warning line, and is then shown to the user.
            PurchaseOrderForm.ShowDialog()
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(StringTable.Lookup(-1251819680) & ex.Message & StringTable.Lookup(-1251756724), StringTable.Lookup(-1251819760), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            Cursor.Current = Cursors.Arrow
            Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251819765) & ex.Message, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251756631) & Now.ToString(StringTable.Lookup(-1251481498)), 0, 0, 0)
            Logger.WriteLog(Logger.LogLevel.NONE, StringTable.Lookup(-1251481411), 0, 0, 0)
            MessageBox.Show(StringTable.Lookup(-1251756676) & ex.Message & StringTable.Lookup(-1251756724), StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' The list is reset to empty before the request, so a failure leaves an empty list rather than
    ''' groups from an earlier load. On success the server's poaGroups list replaces it.
    ''' </summary>
    Friend Sub LoadAuthorisationGroups()
        _authorisationGroups = New List(Of PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_GET_AUTH_GROUPS
        msg.emailAddress = Licence.getUser().emailAddress
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Same send-and-deserialize pattern as the other routines: req.send().message holds
            ' the JSON reply, read with the application's shared serializer settings.
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                _authorisationGroups = resp.poaGroups
            Else
                MessageBox.Show("Could not retrieve a list of authorisation groups.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the edited group with the update command. A server refusal is only reported and
    ''' nothing is thrown, so EditAuthorisationGroup keeps the edited group in the local list
    ''' whatever the outcome.
    ''' </summary>
    Friend Sub SaveAuthorisationGroup(poag As PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_UPDATE_AUTH_GROUP
        msg.emailAddress = Licence.getUser().emailAddress
        msg.poaGroup = poag
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If Not resp.operationSucceeded Then
                MessageBox.Show("Could not update the group.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike its sibling routines, a server refusal here shows the server's own message and then
    ''' throws RecoverableException. That exception is not caught by the
    ''' ServerCommunicationException handler, so it leaves this method and the caller must handle
    ''' it.
    ''' </summary>
    Friend Sub DeleteAuthorisationGroup(poag As PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_DELETE_AUTH_GROUP
        msg.emailAddress = Licence.getUser().emailAddress
        msg.poaGroup = poag
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                MessageBox.Show("The group has been deleted.", "Delete success.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(resp.message, "Delete failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Throw New RecoverableException
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the new group with the add command and copies the server-assigned id into poag,
    ''' returning that same object. On failure the id keeps its previous value.
    ''' AddAuthorisationGroup relies on its starting value of -1 to detect this.
    ''' </summary>
    Friend Function CreateAuthorisationGroup(poag As PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup) As PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_ADD_AUTH_GROUP
        msg.emailAddress = Licence.getUser().emailAddress
        msg.poaGroup = poag
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                poag.id = resp.poaGroup.id
            Else
                MessageBox.Show("Could not create a new authorisation group.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return poag
    End Function

    ''' <summary>
    ''' Builds a removed-user placeholder locally, with no server call, when u is the removed-user
    ''' address. The placeholder has rights not set, group 1 and the group name "Requester". Any
    ''' other user's rights are requested with the signed-in user as sender. A server refusal throws
    ''' RecoverableException. A communication failure shows a box and returns the freshly
    ''' constructed default rights object.
    ''' </summary>
    Friend Function GetUserRightsForUser(u As User) As PurchaseOrderFunctions.PurchaseOrderUserRights
        Dim pour As New PurchaseOrderFunctions.PurchaseOrderUserRights
        If u.emailAddress = _REMOVED_USER._EMAIL_ADDRESS Then
            pour.userRightsSet = False
            pour.name = "Removed user"
            pour.emailAddress = _REMOVED_USER._EMAIL_ADDRESS
            pour.authorisationGroup = 1
            pour.authorisationGroupName = "Requester"
            Return pour
        End If
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_GET_USER_RIGHTS
        msg.emailAddress = Licence.getUser().emailAddress
        msg.userRights = New PurchaseOrderFunctions.PurchaseOrderUserRights
        ' Only the target user's email goes in the rights stub. The top-level emailAddress stays
        ' that of the signed-in user making the request.
        msg.userRights.emailAddress = u.emailAddress
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                ' The server's rights object replaces the local default. If the reply carries
                ' Nothing, that Nothing is returned, which is the case the If operator in
                ' initialisation covers.
                pour = resp.userRights
                Logger.WriteLog(Logger.LogLevel.TRACE, "Get user rights operation returned " & pour.userRightsSet & ", " & pour.maxUnauthorisedPurchaseOrderValue, 0, 0, 0)
            Else
                Throw New RecoverableException("Could not retrieve users' rights.")
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return pour
    End Function

    ''' <summary>
    ''' Sends one stub per user carrying only the email and name, along with the caller's
    ''' userListIsUpToDate flag, and returns the server's rights list. A communication failure
    ''' returns an empty list. The order of the returned list is whatever the server sends back.
    ''' </summary>
    Friend Function GetUserRightsForUsers(users As List(Of User), userListIsUpToDate As Boolean) As List(Of PurchaseOrderFunctions.PurchaseOrderUserRights)
        Dim l As New List(Of PurchaseOrderFunctions.PurchaseOrderUserRights)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_PROCESS_USER_LIMIT_LIST
        msg.emailAddress = Licence.getUser().emailAddress
        msg.userRightsList = New List(Of PurchaseOrderFunctions.PurchaseOrderUserRights)
        msg.userListIsUpToDate = userListIsUpToDate
        For Each u As User In users
            Dim pour As New PurchaseOrderFunctions.PurchaseOrderUserRights
            pour.emailAddress = u.emailAddress
            pour.name = u.name
            msg.userRightsList.Add(pour)
        Next
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                l = resp.userRightsList
            Else
                Throw New RecoverableException("Could not retrieve users' rights.")
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return l
    End Function

    ''' <summary>
    ''' When the server refuses, suppressWarning True shows a message box. False instead throws a
    ''' RecoverableException with no message, leaving the caller to report it. EditUserRights passes
    ''' True.
    ''' </summary>
    Friend Sub SaveUserRights(pour As PurchaseOrderFunctions.PurchaseOrderUserRights, suppressWarning As Boolean)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._SERVER_COMMAND_PROCESS_LIMIT_FOR_USER
        msg.emailAddress = Licence.getUser().emailAddress
        msg.userRights = pour
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If Not resp.operationSucceeded Then
                If suppressWarning Then
                    MessageBox.Show("Could not update user rights for this user.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Throw New RecoverableException
                End If
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the get-post-closed-amounts command and returns the userRightsList from the reply. A
    ''' refusal throws with a string-table message. A communication failure returns an empty list.
    ''' </summary>
    Friend Function GetAllUserRights() As List(Of PurchaseOrderFunctions.PurchaseOrderUserRights)
        Dim l As New List(Of PurchaseOrderFunctions.PurchaseOrderUserRights)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_GET_POST_CLOSED_AMOUNTS
        msg.emailAddress = Licence.getUser().emailAddress
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                l = resp.userRightsList
            Else
                Throw New RecoverableException(StringTable.Lookup(-1251822812))
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return l
    End Function

    ''' <summary>
    ''' isReset chooses between the reset command and the update command for post-closed amounts.
    ''' The suppresswarning flag works as in SaveUserRights: True shows a box and False throws.
    ''' </summary>
    Friend Sub SaveUserRightsChange(up As PurchaseOrderFunctions.PurchaseOrderUserRights, isReset As Boolean, suppresswarning As Boolean)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.emailAddress = Licence.getUser().emailAddress
        If isReset Then
            msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_RESET_POST_CLOSED_AMOUNTS
        Else
            msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_UPDATE_POST_CLOSED_AMOUNT
        End If
        msg.userRights = up
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If Not resp.operationSucceeded Then
                If suppresswarning Then
                    MessageBox.Show("Could not complete the update.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Throw New RecoverableException
                End If
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches a named settings object whose payload arrives as JSON text in poaObject. The text is
    ''' deserialized into the type that matches objName. A name with no matching case gives Nothing
    ''' even when the request succeeds. Callers assign the Object result straight to typed fields,
    ''' so the name-to-type mapping here must match what each caller expects.
    ''' </summary>
    Private Function getSettingObject(objName As String, action As String) As Object
        Dim o As Object = Nothing
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_HANDLE_SETTINGS_OBJECT
        msg.emailAddress = Licence.getUser().emailAddress
        msg.poaObjectName = objName
        ' The action is empty for normal loads. ReloadBudget is the one caller that passes a
        ' non-empty action.
        msg.actionToTake = action
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                Select Case objName
                    Case PurchaseOrderFunctions.PurchaseOrderConstants._OBJECT_NAME_SYSTEM_SETTINGS
                        o = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PocSystemSettings)(resp.poaObject, AppEnvironment.JsonSettings)
                    Case PurchaseOrderFunctions.PurchaseOrderConstants._OBJECT_NAME_BUDGET
                        o = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PocBudget)(resp.poaObject, AppEnvironment.JsonSettings)
                    Case PurchaseOrderFunctions.PurchaseOrderConstants._OBJECT_NAME_ACTUALS_PO_COSTS
                        o = JsonConvert.DeserializeObject(Of Dictionary(Of String, Double))(resp.poaObject, AppEnvironment.JsonSettings)
                End Select
            Else
                MessageBox.Show("Could not retrieve " & objName & " object.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return o
    End Function

    ''' <summary>
    ''' Sends o unchanged in poaObject under the given name, using a command from the string table.
    ''' A refusal is only reported.
    ''' </summary>
    Friend Sub SavePocObject(objName As String, o As Object)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = StringTable.Lookup(-1251823192)
        msg.emailAddress = Licence.getUser().emailAddress
        msg.poaObjectName = objName
        msg.poaObject = o
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If Not resp.operationSucceeded Then
                MessageBox.Show("Could not update" & objName & " object.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Caches the user list in application settings. When the loaded flag is set and the caller has
    ''' not asked for the licensing source, the cached JSON array is read and converted, with an
    ''' empty list replacing a missing value. Otherwise users are fetched fresh, their emails are
    ''' lower-cased, and the list and flag are saved. A RecoverableException from the fetch shows a
    ''' box and returns Nothing.
    ''' </summary>
    Friend Function LoadUsers(useLicencingProcessOnly As Boolean) As List(Of User)
        Dim l As List(Of User) = Nothing
        ' The And operator evaluates both operands. Setting useLicencingProcessOnly forces a fresh
        ' fetch even when a cache exists.
        If Settings.getBooleanValue(_SETTING_LIMITED_USER_LIST_LOADED) And Not useLicencingProcessOnly Then
            ' Without a target type, Json.NET returns a JArray for a JSON array, which is then
            ' converted to a List(Of User).
            Dim jSettingsArray As JArray = JsonConvert.DeserializeObject(Settings.getValue(_SETTING_LIMITED_USER_LIST), AppEnvironment.JsonSettings)
            If jSettingsArray IsNot Nothing Then
                l = jSettingsArray.ToObject(Of List(Of User))
            End If
            If l Is Nothing Then
                l = New List(Of User)
            End If
        Else
            Try
                l = JsonManipulation.getUsers()

                For Each u As User In l
                    'apply all email addresses to be lower case
                    u.emailAddress = u.emailAddress.ToLower
                Next

                ' The lower-cased list is what gets cached, so later cache reads also return
                ' lower-case emails.
                Settings.setValue(_SETTING_LIMITED_USER_LIST, JsonConvert.SerializeObject(l, AppEnvironment.JsonSettings))
                Settings.setValue(_SETTING_LIMITED_USER_LIST_LOADED, True)
                Settings.saveSettings()

            Catch ex As RecoverableException
                MessageBox.Show("A failure has occured while trying to retrieve the user list.  Please try again, and contact support if the problem persists.", NameOf(RecoverableException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
        Return l
    End Function

    ''' <summary>
    ''' Uses limitedUserIndex in both parallel lists. On OK the edited rights are timestamped and
    ''' saved, with any refusal shown as a message box. If the edited user is the signed-in user,
    ''' currentUserRights is replaced too, so later authorisation checks use the new limits without
    ''' reloading.
    ''' </summary>
    Friend Sub EditUserRights(limitedUserIndex As Integer)
        Dim u As User = limitedUserList(limitedUserIndex)
        Dim ur As PurchaseOrderFunctions.PurchaseOrderUserRights = limitedUserListRights(limitedUserIndex)
        Dim frm As New FrmEditUserRights
        frm.LoadUserRights(u, ur)
        If frm.ShowDialog = DialogResult.OK Then
            ur = frm.GetUserRights
            ur.timestamp = Now
            SaveUserRights(ur, True)
            If ur.emailAddress = Licence.getUser().emailAddress Then
                SetUserRights(ur)
            End If
        End If
    End Sub

    ''' <summary>
    ''' On OK the edited group is sent to the server and stored at the same index, whether or not
    ''' the save succeeded. On cancel the open-orders grid is refreshed instead.
    ''' </summary>
    Friend Sub EditAuthorisationGroup(groupIndex As Integer)
        Dim poag As PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup = _authorisationGroups(groupIndex)
        Dim frm As New FrmEditPocTeam
        frm.loadData(poag, False)
        If frm.ShowDialog = DialogResult.OK Then
            poag = frm.getAuthorisationGroup
            SaveAuthorisationGroup(poag)
            _authorisationGroups(groupIndex) = poag
        Else
            PurchaseOrderForm.RefreshPurchaseOrders()
        End If
    End Sub

    ''' <summary>
    ''' Starts from a placeholder with id -1, the name "-new group-", the value 1 and no
    ''' authorisers. The group is added to the local list only if the server gave it a real id. For
    ''' example, a reply id of 7 makes poag.id 7 and the group is appended, while a failure leaves
    ''' -1 and nothing is added.
    ''' </summary>
    Friend Sub AddAuthorisationGroup()
        Dim poag As New PurchaseOrderFunctions.PurchaseOrderAuthorisationGroup(-1, "-new group-", 1, New List(Of PurchaseOrderFunctions.PurchaseOrderAuthoriser))
        Dim frm As New FrmEditPocTeam
        frm.loadData(poag, True)
        If frm.ShowDialog = DialogResult.OK Then
            poag = frm.getAuthorisationGroup
            poag = CreateAuthorisationGroup(poag)
            If poag.id <> -1 Then
                _authorisationGroups.Add(poag)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets both parallel lists together. It must run before AddUserWithRights, which would
    ''' otherwise add to Nothing.
    ''' </summary>
    Friend Sub InitialiseUserLists()
        limitedUserList = New List(Of User)
        limitedUserListRights = New List(Of PurchaseOrderFunctions.PurchaseOrderUserRights)
    End Sub

    Friend Sub AddUserWithRights(u As User, r As PurchaseOrderFunctions.PurchaseOrderUserRights)
        limitedUserList.Add(u)
        limitedUserListRights.Add(r)
    End Sub

    ''' <summary>
    ''' Opens an editor for a new order carrying a fresh GUID and the default carriage nominal code
    ''' from settings. The editor context starts from the settings-based options and is then fixed
    ''' to a purchase-order document with these overrides: no line descriptions, no unit values,
    ''' split-job control hidden, not recurring, and full supplier details loaded.
    ''' </summary>
    Friend Sub CreatePurchaseOrder()
        Dim po As New PurchaseOrderFunctions.PurchaseOrder
        po.poGuid = Guid.NewGuid.ToString
        _currentEditor = New LedgerDocumentForm(po)
        _currentEditor._currentDocument.CARR_NOM_CODE = GetSystemSettings.defaultCarriageNominalCode

        Dim ldps As LedgerDocumentFunctions.DocumentContext = CreateLedgerDocumentOptions()
        ldps.setDocumentBeingCreated(LedgerDocumentFunctions.SageDocumentType.PURCHASE_ORDER)
        ldps.setDocumentBeingCreated(LedgerDocumentFunctions.DocumentMode.NO_LINE_DESC)
        ' Overrides the unit-values setting that CreateLedgerDocumentOptions copied from system
        ' settings. Reordering these calls so the options are built afterwards would bring the
        ' setting back.
        ldps.setUseUnitValues(False)
        ldps.setSplitJobControlIsVisibile(False)
        ldps.setCreatingRecurringTransactions(False)
        ldps.setLoadFullSupplierDetails(True)
        _currentEditor.LoadDocument(ldps)
        _currentEditor.PopulateFromDocument(_currentEditor._currentDocument, False)

        Dim result As DialogResult = _currentEditor.ShowDialog
        ' The shared editor is cleared before the list refreshes. Any result other than Cancel
        ' reloads the awaiting-authorisation list, while the open-orders grid is refreshed after
        ' every close.
        _currentEditor = Nothing
        If result <> DialogResult.Cancel Then
            LoadPurchaseOrders()
        End If
        RefreshPurchaseOrders()
    End Sub

    ''' <summary>
    ''' Copies five settings into a new context each time it is called. A context built earlier does
    ''' not see later changes made through SetSystemSettings.
    ''' </summary>
    Friend Function CreateLedgerDocumentOptions() As LedgerDocumentFunctions.DocumentContext
        Dim ldps As New LedgerDocumentFunctions.DocumentContext
        ldps.setProjectMandatory(GetSystemSettings.projectMandatory)
        ldps.setUnitsOfMeasureVisible(GetSystemSettings.unitsAsDropDown)
        ldps.setUseUnitValues(GetSystemSettings.unitValues)
        ldps.setDocumentRestrictedToNominals(GetSystemSettings.restrictToPurchaseNominalsThroughout)
        ldps.setRestrictedNominals(GetSystemSettings.purchaseNominals)
        Return ldps
    End Function

    ''' <summary>
    ''' When savedLdps asks for full supplier details, a new editor is built for every call and
    ''' _currentEditor is left alone. Otherwise the shared editor is reused if one exists, or
    ''' created, and is cleared after its dialog closes. Customer full-data loading is suppressed
    ''' around the populate and dialog steps and switched back on afterwards.
    ''' </summary>
    Friend Sub EditLedgerDocument(ByVal po As LedgerDocumentFunctions.LedgerDocument, savedLdps As LedgerDocumentFunctions.DocumentContext)
        Dim l As LedgerDocumentForm = Nothing
        If savedLdps.getLoadFullSupplierDetails Then
            l = New LedgerDocumentForm(po)
        Else
            If _currentEditor Is Nothing Then
                _currentEditor = New LedgerDocumentForm(po)
            End If
            l = _currentEditor
        End If
        l.LoadDocument(savedLdps)
        CustomerFunctions.Customer.setSuppressLoadFullData(True)
        l.PopulateFromDocument(po, False)
        l.ShowDialog()
        CustomerFunctions.Customer.setSuppressLoadFullData(False)
        l = Nothing
        If Not savedLdps.getLoadFullSupplierDetails Then
            _currentEditor = Nothing
        End If
    End Sub

    Friend Function EditLineItem(addAsNew As Boolean, pod As LineItemFunctions.LineItem, savedLdps As LedgerDocumentFunctions.DocumentContext) As LineItemFunctions.LineItem
        ' A deep clone is taken before the form sees pod, so an untouched copy of the original
        ' item survives whatever edits the form makes.
        Dim originalPod As LineItemFunctions.LineItem = CommonHelpers.DeepClone(Of LineItemFunctions.LineItem)(pod)
        Dim frm As New LineItemForm(pod, savedLdps)
        frm.setAddingNewItem(addAsNew)
        ' Nominal defaults are applied only when editing an existing item, not when adding a new
        ' one.
        If Not addAsNew Then
            frm.setNominalDefaults()
        End If
        ' A new item returns the form's item on OK and the pre-edit clone on cancel. When editing
        ' an existing item, the method reaches the final Return and gives Nothing in both
        ' outcomes.
        If frm.ShowDialog = DialogResult.OK Then
            If addAsNew Then
                Return frm.getLineItem
            End If
        ElseIf addAsNew Then
            Return originalPod
        End If
        Return Nothing
    End Function

    Friend Sub LoadPurchaseOrders()
        ' Fetches at most 1000 awaiting-authorisation orders for the signed-in user, from offset
        ' 0, sorted by raised date descending, with no team or text filter. Orders beyond the
        ' first 1000 are not loaded.
        _purchaseOrders = SearchPurchaseOrders(Licence.getUser().emailAddress, String.Empty, PurchaseOrderFunctions.PurchaseOrderConstants._ORDER_STATUS_AWAITING_AUTHORISATION, 1000, 0, PurchaseOrderFunctions.PurchaseOrderConstants._COLUMN_NAME_ORDER_BY_RAISED_DATE, PurchaseOrderFunctions.PurchaseOrderConstants._ORDER_BY_DESCENDING, String.Empty, String.Empty).poList
        PurchaseOrderForm.FillOrderGrid(_purchaseOrders, PurchaseOrderForm.LinesGrid, GridDisplayMode.AwaitingAuthorisation)
    End Sub

    Friend Sub RefreshPurchaseOrders()
        ' GetOpenPurchaseOrders sends the recurring-orders command, so the summary grid shows that
        ' list.
        _openPurchaseOrders = GetOpenPurchaseOrders().poList
        PurchaseOrderForm.FillOrderSummaryGrid(_openPurchaseOrders)
    End Sub

    ''' <summary>
    ''' The editor title is the same for every template type. A FatalException from fetching the
    ''' template is shown to the user. A RecoverableException, for example from SaveEmailTemplate,
    ''' ends the routine silently, and the template may or may not have been saved.
    ''' </summary>
    Friend Sub EditEmailTemplate(templateType As PurchaseOrderFunctions.PurchaseOrderTemplateTypes)
        Dim frm As New Advantage.HtmlEditor.AdvantageHtmlEditor("New purchase order - email template")
        Try
            Dim pet As PurchaseOrderFunctions.PocEmailTemplate = GetEmailTemplate(templateType)
            ' The editor is owned by the control form and returns the edited HTML. The returned
            ' HTML replaces the template's HTML before it is saved.
            Dim newHtml As String = frm.showHtmlForm(pet.html, PurchaseOrderForm)
            pet.html = newHtml
            SaveEmailTemplate(pet)
        Catch ex As FatalException
            MessageBox.Show(ex.Message, "Error occured", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As RecoverableException
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Opens the batch supplier-invoice form for the given line items. It returns the invoice
    ''' header list on OK, and Nothing on cancel or on a validation RecoverableException, whose text
    ''' is shown only if it is non-empty. This overload differs from the String-returning one below
    ''' only by parameter type.
    ''' </summary>
    Friend Function LinkHeaderDataToPoc(itemsToAdd As List(Of LineItemFunctions.LineItem)) As Object
        Dim shiList As List(Of HeaderData) = Nothing
        Dim frm As New FrmBatchSupplierInvoices
        Try
            frm.setItemsToBeAdded(itemsToAdd)
            If frm.ShowDialog = DialogResult.OK Then
                shiList = frm.getSupplierInvoices
            End If
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Validation failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return shiList
    End Function

    Friend Function LoadReferenceData() As Boolean
        Logger.WriteLog(Logger.LogLevel.INFO, "loadPocSettings:Starting to retrieve PurchaseOrderSettings object from server", 0, 0, 0)
        ' A Nothing restriction passed to a loader means no restriction is applied. Each rule is
        ' built only when its setting is switched on.
        Dim heSup As DataLoadFunctions.RestrictionRules = Nothing
        If currentSystemSettings.restrictSuppliers Then
            heSup = New DataLoadFunctions.RestrictionRules
            heSup.fieldName = currentSystemSettings.restrictSuppliersByFieldName
            heSup.ruleType = currentSystemSettings.restrictSuppliersRuleType
            ' Supplier restriction uses a single value from settings, wrapped as a one-item list
            ' together with the configured field and rule type.
            heSup.fieldValues = New List(Of String) From {currentSystemSettings.restrictSuppliersByFieldValue}
        End If
        Dim restrictionRulesSageProjects As DataLoadFunctions.RestrictionRules = Nothing
        If currentSystemSettings.restrictProjects Then
            restrictionRulesSageProjects = New DataLoadFunctions.RestrictionRules
            restrictionRulesSageProjects.fieldName = _FIELD_NAME_STATUS
            ' Projects are kept when their status field is one of the configured statuses, which
            ' are passed as a list.
            restrictionRulesSageProjects.ruleType = DataLoadFunctions.RestrictionRuleType.CONTAINED_IN
            restrictionRulesSageProjects.fieldValues = currentSystemSettings.restrictProjectsByStatus
        End If
        Try
            Cursor.Current = Cursors.WaitCursor
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821687), 0, 0, 0)
            ' The loaders run in a fixed order, with a log line before each. Any exception stops
            ' the remaining loads and shows a message, and the routine returns False. A False
            ' result therefore means the reference data may be only partly loaded.
            DataLoader.LoadSetupData()
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821728), 0, 0, 0)
            DataLoader.LoadSupplierCodes(heSup)
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821736), 0, 0, 0)
            DataLoader.LoadCustomers()
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821776), 0, 0, 0)
            DataLoader.LoadNominalCodes()
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821807), 0, 0, 0)
            DataLoader.LoadDepartmentCodes()
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821813), 0, 0, 0)
            DataLoader.LoadProductCodes()
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821856), 0, 0, 0)
            DataLoader.LoadProjects(restrictionRulesSageProjects)
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821863), 0, 0, 0)
            DataLoader.LoadCostCodes()
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821904), 0, 0, 0)
            DataLoader.LoadTaxCodes()
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821912), 0, 0, 0)
            DataLoader.LoadCharityFunds()
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821940), 0, 0, 0)
            DataLoader.LoadPriceLists()
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821978), 0, 0, 0)
            DataLoader.LoadPrices()
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251821987), 0, 0, 0)
            DataLoader.LoadCurrencies()
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251822028), 0, 0, 0)
            DataLoader.LoadAddresses(AddressFunctions.SageAddressTypes.COMPANY, Nothing)
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251822060), 0, 0, 0)
            DataLoader.LoadProjectStatuses()
            Cursor.Current = Cursors.Arrow
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Catch ex As RecoverableException
            MessageBox.Show("A failure occured in retrieving data from SAGE 50.  " & ex.Message &
                            " You may need to contact technical support.",
                            "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Catch ex As Exception
            MessageBox.Show(ex.Message, StringTable.Lookup(-1251822291), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Sets the status, approval group and raiser on po before sending it, so po has changed even
    ''' when the server rejects the write. Admin edits use the admin command; everything else uses
    ''' the write command. Returns whether the server took the order.
    ''' </summary>
    Friend Function UpdatePurchaseOrder(po As PurchaseOrderFunctions.PurchaseOrder, newAwaitingAuthorisationInGroup As Integer, isAdmin As Boolean, suppressWarnings As Boolean, originalPo As PurchaseOrderFunctions.PurchaseOrder) As Boolean
        Dim successMessage As String = Nothing
        Dim successCaption As String = Nothing
        ' Set first, then possibly overwritten in the admin reapproval branch below with the group
        ' pinned when the order was created.
        po.awaitingAuthorisationInGroup = newAwaitingAuthorisationInGroup
        ' For example, an order first written at group 3 keeps 3 as its original group. A later
        ' admin edit that needs reapproval goes back to group 3 even if the new total would have
        ' fallen into group 2.
        If po.poVersion = 1 Then
            'we are creating this PO for the first time so 'store the level at which first approval may be given so
            'it will always go to that group even if the total gets below it.
            po.originalAuthorisationInGroup = po.awaitingAuthorisationInGroup
        End If
        ' Ordinary writes record the current user as the raiser. Admin edits keep the raiser
        ' already stored on the order.
        If po.isAdminEdit = False Then
            po.raisedByName = currentUserRights.name
            po.raisedByEmailAddress = currentUserRights.emailAddress
        End If
        Dim commandString As String = Nothing
        If po.isAdminEdit Then
            commandString = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_ADMIN_PURCHASE_ORDER
            ' The And operator evaluates both sides, so checkLineItemChanges runs even for admins,
            ' but the result has no effect for them. For non-admins, a triggering change keeps the
            ' old status in previousPoStatus, moves the order to awaiting authorisation with
            ' reapproval flagged, and sends it back to the original group unless that group is 0.
            If Not isAdmin And checkLineItemChanges(po, originalPo) Then
                'don't actually change the value as we are waiting for the po to be reauthorised
                po.previousPoStatus = po.poStatus
                po.poStatus = PurchaseOrderFunctions.PurchaseOrderConstants._ORDER_STATUS_AWAITING_AUTHORISATION
                po.reapprovalRequired = True
                If po.originalAuthorisationInGroup <> 0 Then
                    po.awaitingAuthorisationInGroup = po.originalAuthorisationInGroup
                End If
                successMessage = StringTable.Lookup(-1251822379)

                successCaption = "Change success."
            Else
                ' An admin edit that needs no reapproval produces one of two messages, depending
                ' on whether the current status is one that stops editing. reapprovalRequired is
                ' cleared in both cases.
                If PurchaseOrderFunctions.PurchaseOrderStatusRules._ORDER_STATUSES_STOPPING_EDIT.Contains(po.poStatus) Then
                    successMessage = "The purchase order details have been updated."
                Else
                    successMessage = "The purchase order has been changed but the dataset has now changed substantially."
                    successMessage &= "  It should be closed and then completely rebuilt."
                End If
                successCaption = "Updated purchase order."
                po.reapprovalRequired = False
            End If
        Else
            commandString = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_WRITE_PURCHASE_ORDER
            ' A new or ordinary write by a non-admin whose amount exceeds their limit, and is not
            ' covered by actual costs, waits for authorisation. Otherwise the order is authorised
            ' at once. For example, with a limit of 500, a gross total of 600 and no cost entry,
            ' the order waits; with a limit of 1000 it is authorised.
            If Not isAdmin And userNeedsToStartAuthorisation(po) Then
                'don't actually change the value as we are waiting for the po to be authorised
                po.poStatus = PurchaseOrderFunctions.PurchaseOrderConstants._ORDER_STATUS_AWAITING_AUTHORISATION
                successMessage = "Your purchase order has been written but must now be authorised."
                successCaption = "Change success."
            Else
                po.poStatus = PurchaseOrderFunctions.PurchaseOrderConstants._ORDER_STATUS_AUTHORISED
                ' When notes 1 and 2 are not usable, NOTES_2 on authorised orders is overwritten
                ' with the automated-order tag.
                If Not GetSystemSettings.allowNotes1And2ToBeUsable Then
                    po.NOTES_2 = PurchaseOrderFunctions.PurchaseOrderConstants._AUTOMATED_PURCHASE_ORDER_TAG
                End If
                successMessage = "Your purchase order has been written to SAGE and is now authorised for use."
                successCaption = "Data writing success."
            End If
            po.reapprovalRequired = False
        End If
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.emailAddress = Licence.getUser().emailAddress
        msg.command = commandString
        msg.po = po
        msg.userRights = currentUserRights
        ' Extra logging is switched on for order writes only, not for the other requests in this
        ' module.
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3) With {
            .enableExtraLogging = True
        }
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                ' suppressWarnings hides only the success message. Failures are always shown, and
                ' they return False.
                If Not suppressWarnings Then
                    MessageBox.Show(successMessage, successCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                Dim errorMessage As String = "Could not complete the data update."
                If resp.message <> String.Empty Then
                    errorMessage &= "  " & resp.message
                End If
                errorMessage &= "  Please contact your system administrator."
                MessageBox.Show(errorMessage, "Data writing failure.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Sends the delete command with the order and the current rights through the error-handling
    ''' send. The outcome is shown in a message box only; the routine returns nothing and does not
    ''' throw on a server refusal.
    ''' </summary>
    Friend Sub SubmitPurchaseOrder(po As PurchaseOrderFunctions.PurchaseOrder)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.emailAddress = Licence.getUser().emailAddress
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_DELETE_PURCHASE_ORDER
        msg.po = po
        msg.userRights = currentUserRights
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Cursor.Current = Cursors.WaitCursor
        Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = req.sendWithErrorHandler(True)
        Cursor.Current = Cursors.Arrow
        If resp.operationSucceeded Then
            MessageBox.Show("The purchase order has now been deleted.", "Delete success", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Dim errorMessage As String = "Could not complete the delete of the purchase order."
            If resp.message <> String.Empty Then
                errorMessage &= "  " & resp.message
            End If
            errorMessage &= "  Please contact your system administrator."
            MessageBox.Show(errorMessage, "Delete failure.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Starts by assuming authorisation is needed. The amount compared is the gross total, or the
    ''' net total when settings say so. Two cases clear the need: an amount at or below the user's
    ''' limit, and actual costs for the order's account that already reach the amount. For example,
    ''' with a limit of 500 and an amount of 800, costs of 1000 give False, costs of 300 give True,
    ''' and an account missing from the map gives True.
    ''' </summary>
    Private Function userNeedsToStartAuthorisation(po As PurchaseOrderFunctions.PurchaseOrder) As Boolean
        Dim b As Boolean = True
        Dim amountToConsider As Decimal = po.baseGrossTotal
        If GetSystemSettings.useNetAmountForApprovalThresholds Then
            amountToConsider = po.BASE_TOT_NET
        End If

        If currentUserRights.maxUnauthorisedPurchaseOrderValue >= amountToConsider Then
            'the amount is below the threshold anyway
            b = False
        End If

        If b Then
            'perform another check based on how much has already been done against the project budget
            Try
                ' A missing key raises KeyNotFoundException, which is caught, so an account with
                ' no recorded costs keeps the result True.
                Dim projectActuals As Double = projectActualCostsToPurchaseOrderCosts(po.ACCOUNT_REF)
                If projectActuals >= amountToConsider Then
                    'we have already spent over the budget so no real need to try to say no to anything
                    b = False
                End If
            Catch ex As KeyNotFoundException
                'do nothing
            End Try
        End If
        Return b
    End Function

    ''' <summary>
    ''' Decides whether an admin edit needs reapproval. Added lines trigger it when that setting is
    ''' on. Otherwise lines are compared by position up to the shorter list, and a changed stock
    ''' code or a higher net amount triggers it under its own setting. The first trigger ends the
    ''' scan. A trigger counts only if userNeedsToStartAuthorisation also says the new amount
    ''' exceeds the user's authority.
    ''' </summary>
    Private Function checkLineItemChanges(po As PurchaseOrderFunctions.PurchaseOrder, originalPo As PurchaseOrderFunctions.PurchaseOrder) As Boolean
        Dim b = False
        ' When lines were added but the added-lines setting is off, the code falls through to the
        ' per-position comparison of the original lines.
        If po.lineItems.Count > originalPo.lineItems.Count AndAlso GetSystemSettings.requireReapprovalWhenLinesAreAdded Then
            b = True
        Else
            For i = 0 To originalPo.lineItems.Count - 1
                ' Removing lines never triggers reapproval by itself, and lower net amounts never
                ' do either. For example, original nets 100 and 200 against new nets 100 and 250
                ' trigger reapproval only when the value-increase setting is on.
                If i >= po.lineItems.Count Then
                    'we have removed an item.  It doesn't matter what happens with the others
                    Exit For
                End If
                Dim pod1 As LineItemFunctions.LineItem = po.lineItems(i)
                Dim pod2 As LineItemFunctions.LineItem = originalPo.lineItems(i)
                If pod1.STOCK_CODE <> pod2.STOCK_CODE Then
                    If GetSystemSettings.requireReapprovalWhenProductsChange Then
                        b = True
                        Exit For
                    End If
                End If
                If pod1.NET_AMOUNT > pod2.NET_AMOUNT Then
                    If GetSystemSettings.requireReapprovalWhenValueIncreases Then
                        b = True
                        Exit For
                    End If
                End If
            Next
        End If
        If b Then
            b = userNeedsToStartAuthorisation(po)
        End If

        Return b
    End Function

    ''' <summary>
    ''' Returns the server's analysis list, including closed projects when asked. A refusal or a
    ''' communication failure returns an empty list after showing a message.
    ''' </summary>
    Friend Function GetProjectCostAnalysis(includeClosedProjects As Boolean) As List(Of ProjectFunctions.ProjectCostAnalysis)
        Dim l As New List(Of ProjectFunctions.ProjectCostAnalysis)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_GET_PROJECT_COST_ANALYSIS
        msg.emailAddress = Licence.getUser().emailAddress
        msg.includeClosedProjects = includeClosedProjects
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                l = resp.projectCostAnalysisList
            Else
                MessageBox.Show("Could not retrieve project cost analysis list.  " & resp.message &
                                "  Please contact your system administrator.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return l
    End Function

    Friend Sub CheckServerConnection()
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        ' Round-trips a command from the string table and discards the reply. Only a communication
        ' failure is reported; a server refusal passes silently.
        msg.command = StringTable.Lookup(-1251833514)
        msg.emailAddress = Licence.getUser().emailAddress
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    'START OF PURCHASE ORDER RETRIEVAL


    Friend Function SearchPurchaseOrders(emailAddress As String, raisedInTeamString As String, poStatus As String, purchaseOrderListSize As Integer, purchaseOrderListOffset As Integer, purchaseOrderListOrderByColumn As String, purchaseOrderListOrderByDirection As String, filterText As String, filterby As String) As PurchaseOrderFunctions.PurchaseOrderList
        ' The status filter travels inside a stub order in msg.po, while paging, sorting and
        ' filter text go in their own message fields. On failure the empty list created here is
        ' returned. setParentDocumentOfLineItems runs on whichever list is returned, on both
        ' success and failure paths.
        Dim l As New PurchaseOrderFunctions.PurchaseOrderList
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.emailAddress = emailAddress
        msg.raisedInTeamString = raisedInTeamString
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_GET_PURCHASE_ORDERS
        msg.po = New PurchaseOrderFunctions.PurchaseOrder
        msg.po.poStatus = poStatus
        msg.purchaseOrderListSize = purchaseOrderListSize
        msg.purchaseOrderListOffset = purchaseOrderListOffset
        msg.purchaseOrderListOrderByColumn = purchaseOrderListOrderByColumn
        msg.purchaseOrderListOrderByDirection = purchaseOrderListOrderByDirection
        msg.filterText = filterText
        msg.filterby = filterby

        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                l = resp.purchaseOrders
            Else
                MessageBox.Show("Could not retrieve a list of purchase orders.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        l.setParentDocumentOfLineItems()

        Return l
    End Function

    Friend Function GetOpenPurchaseOrders() As PurchaseOrderFunctions.PurchaseOrderList
        ' Sends the recurring-orders command. RefreshPurchaseOrders treats the result as the
        ' open-orders list. On failure an empty list is returned.
        Dim l As New PurchaseOrderFunctions.PurchaseOrderList
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.emailAddress = Licence.getUser().emailAddress
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_GET_RECURRING_PURCHASE_ORDERS
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                l = resp.purchaseOrders
            Else
                MessageBox.Show(StringTable.Lookup(-1251833721), "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        l.setParentDocumentOfLineItems()
        Return l
    End Function

    ''' <summary>
    ''' Finds the order by id in the caller's list and sends the caller's command with the current
    ''' rights, returning the server's message text. A missing order, a server refusal and a
    ''' communication failure each show a message and then throw RecoverableException, so callers
    ''' must catch it.
    ''' </summary>
    Friend Function ProcessPurchaseOrderAction(ByRef polist As List(Of PurchaseOrderFunctions.PurchaseOrder), purchaseOrderId As Integer, serverCommand As String) As String
        Dim msg As String = String.Empty
        Dim msg2 As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg2.emailAddress = Licence.getUser().emailAddress
        msg2.command = serverCommand
        msg2.userRights = currentUserRights
        Try
            msg2.po = PurchaseOrderFunctions.PurchaseOrder.findPurchaseOrderByIdInList(polist, purchaseOrderId)
        Catch ex As PurchaseOrderFunctions.PurchaseOrderListMissingItemException
            MessageBox.Show("Could not find a purchase order with the id of " & purchaseOrderId & ".  It may have already been deleted.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Throw New RecoverableException
        End Try

        Dim req2 As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg2, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req2.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                msg = resp.message
            Else
                Dim errorMessage As String = "Could not retrieve the purchase order."
                If resp.message <> String.Empty Then
                    errorMessage &= "  " & resp.message
                End If
                errorMessage &= "  Please contact your system administrator."
                MessageBox.Show(errorMessage, "Create object failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Throw New RecoverableException
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Throw New RecoverableException
        End Try
        Return msg
    End Function

    ''' <summary>
    ''' Sends the order together with the delivery to record against it, and returns the server's
    ''' success text. Every failure is shown and then rethrown as RecoverableException.
    ''' </summary>
    Friend Function SavePurchaseOrderDelivery(po As PurchaseOrderFunctions.PurchaseOrder, podg As PurchaseOrderFunctions.PoDelivery) As String
        Dim successMessage As String = String.Empty
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.emailAddress = Licence.getUser().emailAddress
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_ADD_PO_DELIVERY
        msg.userRights = currentUserRights
        msg.po = po
        msg.delivery = podg
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                successMessage = resp.message
            Else
                Dim errorMessage As String = "Could not add the delivery."
                If resp.message <> String.Empty Then
                    errorMessage &= "  " & resp.message
                End If
                errorMessage &= "  Please contact your system administrator."
                MessageBox.Show(errorMessage, "Create object failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Throw New RecoverableException
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Throw New RecoverableException
        End Try
        Return successMessage
    End Function

    ''' <summary>
    ''' Same shape as SendPurchaseOrderReview and SendPurchaseOrderApproval, differing only in the
    ''' command and message texts taken from the string table. Each returns the server's text on
    ''' success and throws RecoverableException after showing any failure.
    ''' </summary>
    Friend Function SendPurchaseOrderCheck(po As PurchaseOrderFunctions.PurchaseOrder) As String
        Dim successMessage As String = String.Empty
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.emailAddress = Licence.getUser().emailAddress
        msg.command = StringTable.Lookup(-1251832038)
        msg.po = po
        msg.userRights = currentUserRights
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                successMessage = resp.message
            Else
                Dim errorMessage As String = StringTable.Lookup(-1251832080)
                If resp.message <> String.Empty Then
                    errorMessage &= "  " & resp.message
                End If
                errorMessage &= "  Please contact your system administrator."
                MessageBox.Show(errorMessage, StringTable.Lookup(-1251832097), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Throw New RecoverableException
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Throw New RecoverableException
        End Try
        Return successMessage
    End Function

    Friend Function SendPurchaseOrderReview(po As PurchaseOrderFunctions.PurchaseOrder) As String
        Dim successMessage As String = String.Empty
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.emailAddress = Licence.getUser().emailAddress
        msg.command = StringTable.Lookup(-1251832143)
        msg.po = po
        msg.userRights = currentUserRights
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                successMessage = resp.message
            Else
                Dim errorMessage As String = StringTable.Lookup(-1251832151)
                If resp.message <> String.Empty Then
                    errorMessage &= "  " & resp.message
                End If
                errorMessage &= "  Please contact your system administrator."
                MessageBox.Show(errorMessage, StringTable.Lookup(-1251832194), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Throw New RecoverableException
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Throw New RecoverableException
        End Try
        Return successMessage
    End Function

    Friend Function SendPurchaseOrderApproval(po As PurchaseOrderFunctions.PurchaseOrder) As String
        Dim successMessage As String = String.Empty
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.emailAddress = Licence.getUser().emailAddress
        msg.command = StringTable.Lookup(-1251832255)
        msg.userRights = currentUserRights
        msg.po = po
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                successMessage = resp.message
            Else
                Dim errorMessage As String = StringTable.Lookup(-1251832283)
                If resp.message <> String.Empty Then
                    errorMessage &= "  " & resp.message
                End If
                errorMessage &= "  Please contact your system administrator."
                MessageBox.Show(errorMessage, StringTable.Lookup(-1251832329), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Throw New RecoverableException
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Throw New RecoverableException
        End Try
        Return successMessage
    End Function

    ''' <summary>
    ''' Requests the generated PDF and writes its bytes through RunnerWithRelaunch under a filename
    ''' built from the settings template. [SUBJECT] becomes the order number or the id, depending on
    ''' settings, and [ACCOUNTNUMBER] becomes ACCOUNT_REF. For example,
    ''' "PO-[SUBJECT]-[ACCOUNTNUMBER].pdf" with id 42 and account ABC01 gives "PO-42-ABC01.pdf".
    ''' </summary>
    Friend Sub SavePurchaseOrderPdf(ByVal hd As PurchaseOrderFunctions.PurchaseOrder, p As PurchaseOrderFunctions.PurchaseOrderDocumentType)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._SERVER_COMMAND_GENERATE_PURCHASE_ORDER_PDF
        msg.emailAddress = Licence.getUser().emailAddress
        msg.po = hd
        msg.userRights = GetUserRights()
        msg.poDocType = p
        Dim successMessage As String
        Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage
        Dim thesubject As String
        Dim filename As String
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Cursor.Current = Cursors.WaitCursor
        Try
            resp = req.sendWithErrorHandler(True)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                Dim content As Byte() = resp.pdfContent
                thesubject = Nothing
                If GetSystemSettings.useSagePONumberInPdfFilenameAndEmailSubject Then
                    thesubject = hd.ORDER_NUMBER
                Else
                    ' hd.id is converted implicitly to a string so it can stand in as the subject
                    ' text.
                    thesubject = hd.id
                End If
                Dim epf As New RunnerWithRelaunch(content)
                filename = GetSystemSettings.pdfFilename.Replace("[SUBJECT]", thesubject)
                filename = filename.Replace("[ACCOUNTNUMBER]", hd.ACCOUNT_REF)
                epf.SetLocation(filename, Nothing)
                epf.RunAndRelaunch()
            Else
                successMessage = "Could not complete the PDF generation."
                If resp.message <> String.Empty Then
                    successMessage &= "  " & resp.message
                End If
                successMessage &= "  Please contact your system administrator."
                MessageBox.Show(successMessage, "Data validation failure.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Throw New RecoverableException
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Throw New RecoverableException
        End Try
    End Sub

    ''' <summary>
    ''' The command comes from the string table, and the server's reply text is shown on success. A
    ''' refusal or a communication failure is shown and then rethrown as RecoverableException.
    ''' </summary>
    Friend Sub PrintPurchaseOrder(ByVal hd As PurchaseOrderFunctions.PurchaseOrder, p As PurchaseOrderFunctions.PurchaseOrderDocumentType)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = StringTable.Lookup(-1251832445)
        msg.emailAddress = Licence.getUser().emailAddress
        msg.po = hd
        msg.userRights = GetUserRights()
        msg.poDocType = p
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = req.sendWithErrorHandler(True)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                MessageBox.Show(resp.message, "Email success.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Dim successMessage As String = "Could not complete the email operation."
                If resp.message <> String.Empty Then
                    successMessage &= "  " & resp.message
                End If
                successMessage &= "  Please contact your system administrator."
                MessageBox.Show(successMessage, "Data validation failure.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Throw New RecoverableException
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Throw New RecoverableException
        End Try
    End Sub

    Friend Sub EmailPurchaseOrder(ByVal hd As PurchaseOrderFunctions.PurchaseOrder, ByVal e As CreditControllerFunctions.EmailTarget, p As PurchaseOrderFunctions.PurchaseOrderDocumentType)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        Dim successMessage As String
        Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage
        ' INTERNAL and SUPPLIER each choose their own email command. Any other target leaves
        ' msg.command at its default value.
        Select Case e
            Case CreditControllerFunctions.EmailTarget.INTERNAL
                msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._SERVER_COMMAND_EMAIL_INTERNAL_PURCHASE_ORDER
            Case CreditControllerFunctions.EmailTarget.SUPPLIER
                msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._SERVER_COMMAND_EMAIL_SUPPLIER_PURCHASE_ORDER
        End Select
        msg.emailAddress = Licence.getUser().emailAddress
        msg.po = hd
        msg.userRights = GetUserRights()
        msg.poDocType = p
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Cursor.Current = Cursors.WaitCursor
        Try
            resp = req.sendWithErrorHandler(True)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                MessageBox.Show(resp.message, "Email success.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                successMessage = "Could not complete the email operation."
                If resp.message <> String.Empty Then
                    successMessage &= "  " & resp.message
                End If
                successMessage &= "  Please contact your system administrator."
                MessageBox.Show(successMessage, "Data validation failure.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Throw New RecoverableException
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Throw New RecoverableException
        End Try
    End Sub

    ''' <summary>
    ''' Throws FatalException when the server refuses or returns no template. The server's message
    ''' is appended to the error text. EditEmailTemplate catches this exception and shows it.
    ''' </summary>
    Friend Function GetEmailTemplate(ttype As PurchaseOrderFunctions.PurchaseOrderTemplateTypes) As PurchaseOrderFunctions.PocEmailTemplate
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._SERVER_COMMAND_GET_EMAIL_TEMPLATE
        msg.emailAddress = Licence.getUser().emailAddress
        msg.templateType = ttype
        Cursor.Current = Cursors.WaitCursor
        Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3).sendWithErrorHandler(True)
        Cursor.Current = Cursors.Arrow
        If Not resp.operationSucceeded Or resp.theEmailTemplate Is Nothing Then
            Throw New FatalException("Could not find the email template." & resp.message)
        End If
        Return resp.theEmailTemplate
    End Function

    ''' <summary>
    ''' A refusal throws RecoverableException with a string-table prefix and the server's message,
    ''' which EditEmailTemplate catches without showing anything.
    ''' </summary>
    Friend Sub SaveEmailTemplate(et As PurchaseOrderFunctions.PocEmailTemplate)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._SERVER_COMMAND_SAVE_EMAIL_TEMPLATE
        msg.emailAddress = Licence.getUser().emailAddress
        msg.theEmailTemplate = et
        Cursor.Current = Cursors.WaitCursor
        Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3).sendWithErrorHandler(True)
        Cursor.Current = Cursors.Arrow
        If Not resp.operationSucceeded Then
            Throw New RecoverableException(StringTable.Lookup(-1251772148) & resp.message)
        End If
    End Sub

    Friend Sub SaveMemorisedPurchaseOrder(memorisedPurchaseName As String, po As PurchaseOrderFunctions.PurchaseOrder, isNew As Boolean)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.emailAddress = Licence.getUser().emailAddress
        ' isNew chooses between the add and update commands. The order is sent with its memorised
        ' name and memorised status set just before sending.
        If isNew Then
            msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_ADD_MEMORISED_PURCHASE_ORDER
        Else
            msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_UPDATE_MEMORISED_PURCHASE_ORDER
        End If
        msg.po = po
        msg.po.memorisedName = memorisedPurchaseName
        msg.po.poStatus = PurchaseOrderFunctions.PurchaseOrderConstants._ORDER_STATUS_MEMORISED
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If Not resp.operationSucceeded Then
                MessageBox.Show("Could not write the memorised purchase order.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the order with the update-recurrence command. A refusal or a communication failure is
    ''' only reported.
    ''' </summary>
    Friend Sub CancelPurchaseOrder(po As PurchaseOrderFunctions.PurchaseOrder)
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.emailAddress = Licence.getUser().emailAddress
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_UPDATE_RECURRENCE
        msg.po = po
        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If Not resp.operationSucceeded Then
                MessageBox.Show("Could not write the recurring purchase order settings.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Friend Function GetPurchaseOrderList() As PurchaseOrderFunctions.PurchaseOrderList
        ' Sends the overdue-orders command. On failure the empty list created here is returned,
        ' and line-item parents are set on whichever list is returned.
        Dim l As New PurchaseOrderFunctions.PurchaseOrderList
        Dim msg As New PurchaseOrderFunctions.PurchaseOrderMessage
        msg.emailAddress = Licence.getUser().emailAddress
        msg.command = PurchaseOrderFunctions.PurchaseOrderConstants._ACTION_GET_OVERDUE_PURCHASE_ORDERS

        Dim req As New ServerMessage(Of PurchaseOrderFunctions.PurchaseOrderMessage)(msg, 3)
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim resp As PurchaseOrderFunctions.PurchaseOrderMessage = JsonConvert.DeserializeObject(Of PurchaseOrderFunctions.PurchaseOrderMessage)(req.send().message, AppEnvironment.JsonSettings)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                l = resp.purchaseOrders
            Else
                MessageBox.Show("Could not retrieve overdue purchase orders.", "List failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As ServerCommunicationException
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        l.setParentDocumentOfLineItems()

        Return l
    End Function

    ''' <summary>
    ''' Uses the general request message tied to the purchase-order module and returns the server
    ''' filename and uploaded flag. On failure a default SaveFileInformation is returned after the
    ''' message. This ServerMessage is built without the second argument used by the purchase-order
    ''' requests above.
    ''' </summary>
    Friend Function UploadAttachedDocument(ad As AttachedDocument, ByRef fileContent As Byte()) As SaveFileInformation
        Dim sfi As New SaveFileInformation
        Dim msg As New GeneralRequestMessage
        msg.command = StringTable.Lookup(-1251835082)
        msg.document = ad
        msg.fileContent = fileContent
        msg.relatedModule = OperationId._PURCHASE_ORDERS
        Dim req As New ServerMessage(Of GeneralResponseMessage)(msg)
        Cursor.Current = Cursors.WaitCursor
        Dim resp As GeneralResponseMessage = req.sendWithErrorHandler(True)
        Cursor.Current = Cursors.Arrow
        If resp.operationSucceeded Then
            sfi.filename = resp.serverFilename
            sfi.fileUploaded = resp.fileUploaded
        Else
            Dim errorMessage As String = "Could not retrieve the attached document."
            If resp.message <> String.Empty Then
                errorMessage &= "  " & resp.message
            End If
            errorMessage &= "  Please contact your system administrator."
            MessageBox.Show(errorMessage, "Document attachment failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return sfi
    End Function

    ''' <summary>
    ''' Identifies the attachment by the document and the order's id, and returns its bytes. On
    ''' failure it returns Nothing after showing a message.
    ''' </summary>
    Friend Function DownloadAttachedDocument(ad As AttachedDocument, po As PurchaseOrderFunctions.PurchaseOrder) As Byte()
        Dim b As Byte() = Nothing
        Dim msg As New GeneralRequestMessage
        msg.command = _ACTION_GET_PURCHASE_ORDER_ATTACHMENT
        msg.document = ad
        msg.relatedModule = OperationId._PURCHASE_ORDERS
        msg.relatedObjectId = po.id
        Dim req As New ServerMessage(Of GeneralResponseMessage)(msg)
        Cursor.Current = Cursors.WaitCursor
        Dim resp As GeneralResponseMessage = req.sendWithErrorHandler(True)
        Cursor.Current = Cursors.Arrow
        If resp.operationSucceeded Then
            b = resp.fileContent
        Else
            Dim errorMessage As String = "Could not upload the attached document."
            If resp.message <> String.Empty Then
                errorMessage &= "  " & resp.message
            End If
            errorMessage &= "  Please contact your system administrator."
            MessageBox.Show(errorMessage, "Document attachment failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return b
    End Function

    ''' <summary>
    ''' Converts the invoice headers to transport form and asks the server to link them to purchase
    ''' orders. The sender email comes from GetUserRights, so it is a default object's email if
    ''' rights were never loaded. A failure is shown and then rethrown as RecoverableException.
    ''' </summary>
    Friend Function LinkHeaderDataToPoc(shiList As List(Of HeaderData)) As String
        Dim successMessage As String = String.Empty
        Dim msg As New GeneralRequestMessage
        msg.command = _ACTION_BATCH_PROCESS_SUPPLIER_INVOICES
        msg.transactions = HeaderData.toTransportHeaderDataList(shiList)
        msg.linkToPoc = True
        msg.emailAddress = GetUserRights().emailAddress
        Dim req As New ServerMessage(Of GeneralResponseMessage)(msg)
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim resp As GeneralResponseMessage = req.sendWithErrorHandler(True)
            Cursor.Current = Cursors.Arrow
            If resp.operationSucceeded Then
                successMessage = resp.message
            Else
                Dim errorMessage As String = "Could not process the supplier invoices."
                If resp.message <> String.Empty Then
                    errorMessage &= "  " & resp.message
                End If
                errorMessage &= "  Please contact your system administrator."
                MessageBox.Show(errorMessage, "Data writing failure", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Throw New RecoverableException
            End If
        Catch ex As ServerCommunicationException
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, NameOf(ServerCommunicationException), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Throw New RecoverableException
        End Try
        Return successMessage
    End Function

    ''' <summary>
    ''' Requires currentBudget to be loaded. The report at reportIndex is built with the
    ''' purchase-nominal restriction from settings and written to Excel.
    ''' </summary>
    Friend Sub ExportBudgetReport(reportIndex As Integer)
        Dim br As AdvantageCommonCode.BasicReport
        br = currentBudget.getReport(reportIndex, GetSystemSettings.restrictToPurchaseNominalsThroughout, GetSystemSettings.purchaseNominals)
        br.writeReportToExcel()
    End Sub

End Module
