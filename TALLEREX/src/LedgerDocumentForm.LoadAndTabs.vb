' Manages this ledger document form's tabs, side panels, attachments, field reset, totals and
' authorisation menu. On Load the visibility of four panels is stored in _selectionStates. Each
' tab switch first passes through OnTabSelecting, which may cancel it or restore those panels, and
' then OnSelectedTabChanged, which hides panels or the second action button for the new tab.
' ResetForNewDocument fills the dropdowns before ClearFields resets them and builds a fresh
' _currentDocument. SetLineItemRow writes formatted net and tax text into grid columns 4 and 5,
' which RecalculateTotals parses back into the totals stored on _currentDocument.
Imports AdvantageControls
Imports TALLEREX.LedgerDocumentFunctions
Imports TALLEREX.PurchaseOrderFunctions
Imports AdvantageCommonCode.TransportClasses
Imports System.IO

Partial Public NotInheritable Class LedgerDocumentForm
    Inherits FrmAdvantageBaseForm

#Region "Variables"

#End Region

#Region "Form Functions"

    ''' <summary>
    ''' Runs after a switch has been allowed. The items and SupplierTab cases keep the panels that
    ''' RestoreTabVisibility just set, documents hides the panels but keeps the button, and the last
    ''' three hide both. A tab whose Name matches no case gets a warning box, so a renamed tab must
    ''' be renamed here too.
    ''' </summary>
    Private Sub OnSelectedTabChanged(sender As Object, e As EventArgs)
        Select Case DocumentTabControl.SelectedTab.Name
            Case "items"
                _actionButton2?.Hide()
            Case "SupplierTab"
                _actionButton2?.Hide()
            Case "documents"
                HideTabPanels()
            Case "DeliveryTab"
                HideTabPanels()
                _actionButton2?.Hide()
            Case "SettingsTab"
                HideTabPanels()
                _actionButton2?.Hide()
            Case "ExtraTab"
                HideTabPanels()
                _actionButton2?.Hide()
            Case Else
                MessageBox.Show("Specified unknown tab.", "tabShowing", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Select
    End Sub

    ''' <summary>
    ''' Runs before the tab changes, so setting e.Cancel keeps the user on the current tab, and
    ''' OnSelectedTabChanged does not run.
    ''' </summary>
    Private Sub OnTabSelecting(sender As Object, e As TabControlCancelEventArgs)

        ' Prevent tab switching if the data has not been validated.

        If CurrentDocumentState.validationFlag() Then
            Dim strCaption As String = Nothing
            Dim strMsg As String = Nothing

            ' The caption and text depend on which check CurrentDocumentState reports as failing.
            Select Case CurrentDocumentState.validationType()
                Case "CustomerValidation"
                    strCaption = "Missing Customer Details"
                    strMsg = "The user has not added a customer for the purchase order." & _
                                " This must be set before proceeding."
                Case "LineItemValidation"
                    strCaption = "Missing Line Item Details"
                    strMsg = "The user has not added an item for the purchase order. " & _
                                "This must be set before proceeding."
            End Select

            MessageBox.Show(strMsg, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The cancel must be set before Exit Sub, or the switch goes ahead after the message.
            e.Cancel = True
            Exit Sub
        End If
        ' A document from Excel may not open the documents tab, and one from CSV may not open
        ' SettingsTab. Both cases share one message and cancel.
        Dim changingWithNonEditableDocument As Boolean = False
        If CurrentDocumentState.isDocumentFromExcel() AndAlso e.TabPage.Name = "documents" Then
            changingWithNonEditableDocument = True
        End If
        If CurrentDocumentState.isDocumentFromCSV() AndAlso e.TabPage.Name = "SettingsTab" Then
            changingWithNonEditableDocument = True
        End If
        If changingWithNonEditableDocument Then
            MessageBox.Show("Cannot make amendments to a document not created in Sage 50.", "Editing Not Available",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
            Exit Sub
        Else
            ' Every allowed switch first undoes any earlier HideTabPanels. The changed-tab handler
            ' then hides panels again only for the tabs that need it.
            RestoreTabVisibility()
        End If
    End Sub

    ''' <summary>
    ''' Runs on Load, so the stored values are the designer-time visibility of each panel. The key
    ''' strings are fixed names paired with panels, and RestoreTabVisibility must read the same
    ''' pairs.
    ''' </summary>
    Private Sub SaveTabVisibility() Handles MyBase.Load

        _selectionStates = New Dictionary(Of String, Boolean)
        _selectionStates.Add("ProjectGroupBox", HeaderPanel.Visible)
        _selectionStates.Add("UserGroupBox", ToolPanel.Visible)
        _selectionStates.Add("AuthGroupBox", SecondaryPanel.Visible)
        _selectionStates.Add("DocumentSpecifics", AdditionalRightPanel.Visible)

    End Sub

    ''' <summary>
    ''' Hides the same four panels that SaveTabVisibility records, so RestoreTabVisibility can bring
    ''' them back.
    ''' </summary>
    Private Sub HideTabPanels()
        HeaderPanel.Hide()
        AdditionalRightPanel.Hide()
        ToolPanel.Hide()
        SecondaryPanel.Hide()
    End Sub

    Private Sub RestoreTabVisibility()
        ' Before Load has run the dictionary is Nothing, and restoring does nothing.
        If _selectionStates IsNot Nothing Then
            HeaderPanel.Visible = _selectionStates("ProjectGroupBox")
            ToolPanel.Visible = _selectionStates("UserGroupBox")
            SecondaryPanel.Visible = _selectionStates("AuthGroupBox")
            AdditionalRightPanel.Visible = _selectionStates("DocumentSpecifics")
        End If
    End Sub

    Private Sub OnGridCellClick(sender As Object, e As DataGridViewCellEventArgs)
        ' A click on the column header gives row -1, and a click on the row header gives column
        ' -1. Both are ignored.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            ' Each data row's Tag must hold an AttachmentTag giving the document and its purchase
            ' order.
            Dim tag As AttachmentTag = DirectCast(DirectCast(sender, DataGridView).Rows(e.RowIndex).Tag, AttachmentTag)
            OpenAttachedDocument(tag.getDocument(), tag.getPurchaseOrder())
        End If
    End Sub

    ''' <summary>
    ''' Downloads the attached document, writes it to a file and opens it.
    ''' </summary>
    Private Sub OpenAttachedDocument(document As AttachedDocument, order As PurchaseOrder)
        ' A Nothing result means nothing was downloaded, and the method ends without a message.
        Dim fileBytes As Byte() = PurchaseOrderModule.DownloadAttachedDocument(document, order)
        If fileBytes IsNot Nothing Then
            Try
                ' Files go in an Attachments subfolder of the TempPath setting, which is created
                ' if needed.
                Dim folder As String = AdvantageCommonCode.Settings.getValue("TempPath") & "\Attachments\"
                CommonUtilities.EnsureDirectory(folder)
                Dim fileName As String = document.name
                ' The stored name is split into its last segment and the rest, and both are passed
                ' to PathUtility.GetUniqueFilePath. The returned path is what is written, opened
                ' and recorded.
                fileName = PathUtility.GetUniqueFilePath(folder, PathUtility.RemoveLastSegment(fileName), PathUtility.GetLastSegment(fileName), -1)
                Using stream As FileStream = File.Create(fileName)
                    stream.Write(fileBytes, 0, fileBytes.Length)
                    stream.Close()
                End Using
                ' Process.Start with a file path opens it in the application associated with its
                ' type.
                Process.Start(fileName)
                ' A path is recorded only after the write and open both succeed. Any exception on
                ' the way shows a warning and leaves the list unchanged.
                _openedFiles.Add(fileName)
            Catch ex As Exception
                MessageBox.Show("Unable to open the attachment: " & ex.Message, "Open Attachment", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets the combo and list box to the default value or selection.
    ''' </summary>
    Friend Sub ClearFields()
        AccountComboBox.SelectedIndex = -1
        DeliveryAddress1TextBox.Text = String.Empty
        DeliveryAddress2TextBox.Text = String.Empty
        DeliveryAddress3TextBox.Text = String.Empty
        DeliveryAddress4TextBox.Text = String.Empty
        DeliveryAddress5TextBox.Text = String.Empty
        OrderNumberTextBox.Text = String.Empty
        OrderDatePicker.Value = Now
        CommentTextBox.Text = String.Empty

        ' Setting index 0 on an empty list throws, so an empty project list falls back to no
        ' selection.
        Try
            ProjectComboBox.SelectedIndex = 0
        Catch
            ProjectComboBox.SelectedIndex = -1
        End Try
        Try
            CostCodeComboBox.SelectedIndex = 0
        Catch
            CostCodeComboBox.SelectedIndex = -1
        End Try
        LineItemsGrid.Rows.Clear()

        ' Format(0, "###0.00") gives "0.00", the same two-decimal form that RecalculateTotals
        ' writes.
        ItemsNetTextBox.Text = Format(0, "###0.00")
        ItemsTaxTextBox.Text = Format(0, "###0.00")
        CarriageNetTextBox.Text = Format(0, "###0.00")
        ReferenceTextBox.Text = Format(0, "###0.00")
        SummaryTotalTextBox.Text = Format(0, "###0.00")

        txtOnHold.Text = String.Empty
        txtPOLocation.Text = String.Empty
        txtTransactionsPosted.Text = String.Empty
        txtInvoiceStatus.Text = String.Empty
        txtProjectRef2.Text = String.Empty
        txtProjectRef.Text = String.Empty
        ApprovalTextBox.Text = String.Empty
        ApprovalTextBox.Text = String.Empty
        txtCISXXRate.Text = String.Empty
        Notes3TextBox.Text = String.Empty
        txtWaterRate.Text = String.Empty
        txtGasRate.Text = String.Empty
        txtElecRate.Text = String.Empty
        TotalTextBox.Text = String.Empty
        DueDateTextBox.Text = String.Empty
        Analysis3TextBox.Text = String.Empty

        CarriageNetTextBox.Text = Format(0, "###0.00")
        ReferenceTextBox.Text = Format(0, "###0.00")
        SupplierTextBox.Text = Format(0, "###0.00")
        ' StatusComboBox holds the tax codes from LoadDropdowns. Unlike the project and cost code
        ' boxes, there is no fallback here, so the list needs at least two entries.
        StatusComboBox.SelectedIndex = 1
        CategoryComboBox.SelectedValue = String.Empty
        TypeComboBox.SelectedIndex = 0

        ' Create a new document of the selected type.
        Select Case GetDocumentType()
            Case SageDocumentType.INVOICE
                _currentDocument = New SalesInvoiceFunctions.Invoice()
                _currentDocument.documentType = SageDocumentType.INVOICE
            Case SageDocumentType.SALES_ORDER
                _currentDocument = New SalesOrderFunctions.SalesOrder
                _currentDocument.documentType = SageDocumentType.SALES_ORDER
            Case SageDocumentType.PURCHASE_ORDER
                _currentDocument = New PurchaseOrder
                _currentDocument.documentType = SageDocumentType.PURCHASE_ORDER
        End Select
    End Sub

    ''' <summary>
    ''' Gets and fills the data found in the document passed to it into the
    ''' controls on the form.
    ''' </summary>
    ''' <param name="qpx"></param>
    Friend Sub LoadDocument(qpx As DocumentContext)
        ' The context is stored in CurrentDocumentState before ApplyDocumentState runs.
        ' OnTabSelecting later reads its validation and source flags.
        AttachLineItems()
        CurrentDocumentState = qpx
        ApplyDocumentState(qpx.isNewDocument(), qpx.isCopy(), qpx.isReadOnly(), qpx.documentType(), qpx.documentStatus())
        ApplyBoldHeaderFont()
    End Sub

    ''' <summary>
    ''' Keeps the grid's current font families but sets both to size 10, with bold headers and
    ''' regular cells.
    ''' </summary>
    Private Sub ApplyBoldHeaderFont()
        ' Change the font of the text and the headers in the grid
        Dim myarial As Font = LineItemsGrid.ColumnHeadersDefaultCellStyle.Font
        Dim myarial2 As Font = LineItemsGrid.DefaultCellStyle.Font
        Dim myBoldStyle As FontStyle = FontStyle.Bold
        Dim myRegularStyle As FontStyle = FontStyle.Regular
        Dim mysize As Single = 10
        Dim myBoldFont As New Font(myarial.FontFamily, mysize, myBoldStyle)
        LineItemsGrid.ColumnHeadersDefaultCellStyle.Font = myBoldFont
        Dim myNewFont As New Font(myarial2.FontFamily, mysize, myRegularStyle)
        LineItemsGrid.DefaultCellStyle.Font = myNewFont
    End Sub

    ''' <summary>
    ''' Row Index must already exist in LineItemsGrid. Columns 4 and 5 receive formatted text, which
    ''' RecalculateTotals parses back.
    ''' </summary>
    Friend Sub SetLineItemRow(Index As Integer, item As TALLEREX.LineItemFunctions.LineItem)
        LineItemsGrid.Rows(Index).Cells(0).Value = item.STOCK_CODE
        LineItemsGrid.Rows(Index).Cells(1).Value = item.DESCRIPTION
        LineItemsGrid.Rows(Index).Cells(2).Value = CommonHelpers.FormatQuantity(item.QTY_ORDER)
        LineItemsGrid.Rows(Index).Cells(3).Value = CommonHelpers.FormatUnitPrice(item.UNIT_PRICE)
        LineItemsGrid.Rows(Index).Cells(4).Value = Format(item.NET_AMOUNT, "###0.00")
        LineItemsGrid.Rows(Index).Cells(5).Value = Format(item.TAX_AMOUNT, "###0.00")
        ' A Date compared with Nothing is the default 1/1/0001, so only set dates are copied. When
        ' several rows have a date, the last row written wins.
        If item.DUE_DATE <> Nothing Then
            _currentDocument.DUE_DATE = item.DUE_DATE
            DueDatePicker.Value = _currentDocument.DUE_DATE
        End If
    End Sub

    ''' <summary>
    ''' Updates the purchase order grand totals based on total net, total 
    ''' vat and the sum of the two.
    ''' </summary>
    Friend Sub RecalculateTotals()
        ' Sums the grid rows, adds carriage, stores everything on _currentDocument, then converts
        ' to base currency by dividing by FOREIGN_RATE.
        Dim itemNet As Decimal = 0
        Dim itemVat As Decimal = 0
        Dim itemGross As Decimal = 0
        ' Compute the new item total, net, vat and gross values.
        For Each row As DataGridViewRow In LineItemsGrid.Rows
            Dim rowNetTotal As Decimal = NumericInputHelpers.ParseDecimalText(row.Cells(4).Value)
            Dim rowVatTotal As Decimal = NumericInputHelpers.ParseDecimalText(row.Cells(5).Value)
            itemNet += System.Math.Round(rowNetTotal, 2)
            itemVat += System.Math.Round(rowVatTotal, 2)
            ' Gross rounds each row's net plus tax on its own, so it can differ by a penny from
            ' the rounded parts. For net 10.004 and tax 2.004, net and tax add 10.00 and 2.00,
            ' while gross adds 12.01.
            itemGross += System.Math.Round(rowNetTotal + rowVatTotal, 2)
        Next
        Dim carriageNet As Decimal = 0
        Dim carriageVat As Decimal = 0
        ' If parsing fails, the exception is swallowed and any value not yet parsed stays 0.
        ' Carriage tax is read from ReferenceTextBox.
        Try
            carriageNet = System.Math.Round(NumericInputHelpers.ParseControlDecimal(CarriageNetTextBox, _allowBlankAsZero), 2)
            carriageVat = System.Math.Round(NumericInputHelpers.ParseControlDecimal(ReferenceTextBox, _allowBlankAsZero), 2)
        Catch
        End Try

        ' Carriage counts only towards gross. ITEMS_NET and ITEMS_TAX hold line items only.
        itemGross += (carriageNet + carriageVat)

        ' Set the props on the purchase order object.
        _currentDocument.ITEMS_NET = itemNet
        _currentDocument.ITEMS_TAX = itemVat
        _currentDocument.CARR_NET = carriageNet
        _currentDocument.CARR_TAX = carriageVat
        _currentDocument.grossTotal = itemGross
        ' A rate of zero or below is forced to 1, so the divisions below never divide by zero, and
        ' base values then equal the document values.
        If _currentDocument.FOREIGN_RATE <= 0 Then
            _currentDocument.FOREIGN_RATE = 1
        End If
        ' Base values are not rounded. For example, at rate 1.25, a net of 100.00 gives a base of
        ' 80.
        _currentDocument.BASE_TOT_NET = itemNet / _currentDocument.FOREIGN_RATE
        _currentDocument.BASE_TOT_TAX = itemVat / _currentDocument.FOREIGN_RATE
        _currentDocument.BASE_CARR_NET = carriageNet / _currentDocument.FOREIGN_RATE
        _currentDocument.BASE_CARR_TAX = carriageVat / _currentDocument.FOREIGN_RATE
        _currentDocument.baseGrossTotal = itemGross / _currentDocument.FOREIGN_RATE

        ' Adjust the controls:
        ItemsNetTextBox.Text = Format(itemNet, "###0.00")
        ItemsTaxTextBox.Text = Format(itemVat, "###0.00")
        ' The summary shows gross including carriage. The carriage boxes are left as typed.
        SummaryTotalTextBox.Text = Format(itemGross, "###0.00")
    End Sub

    ''' <summary>
    ''' Dropdowns are filled before ClearFields, so its index resets apply to the new lists, with
    ''' user restrictions in force.
    ''' </summary>
    Friend Sub ResetForNewDocument()
        LoadDropdowns(True)
        ClearFields()
    End Sub

#End Region

#Region "Document Functions"

    ''' <summary>
    ''' With applyRestrictions False, a new rights object is used, and each And with
    ''' applyRestrictions turns every restriction off.
    ''' </summary>
    Private Sub LoadDropdowns(applyRestrictions As Boolean)
        Dim rights As PurchaseOrderUserRights = Nothing
        If applyRestrictions Then
            rights = PurchaseOrderModule.GetUserRights()
        Else
            rights = New PurchaseOrderUserRights()
        End If

        Select Case GetDocumentType()
            ' Sales documents list all customers. Purchase orders list suppliers, limited to the
            ' allowed codes when restricted.
            Case SageDocumentType.INVOICE, SageDocumentType.SALES_ORDER
                AccountComboBox.populate(CustomerFunctions.Customer.getCustomers(TALLEREX.Constants.AccountFilter.All, False, True, TALLEREX.Constants.OpenStatus.All, Nothing), False, Nothing)
            Case SageDocumentType.PURCHASE_ORDER
                AccountComboBox.populate(SupplierFunctions.SupplierCode.getSupplierCodes(TALLEREX.Constants.AccountFilter.All, False, True, False, applyRestrictions And rights.areSuppliersRestricted, rights.allowedSupplierCodes, Nothing), False, Nothing)
        End Select

        ' Populates the project and cost code combo boxes, only for purchase orders.
        If (GetDocumentType() = SageDocumentType.PURCHASE_ORDER) Then
            ProjectComboBox.Items.Clear()
            ' Fills the projects available dropdown in the receiving form
            For Each projectCode As ProjectFunctions.Project In ProjectFunctions.Project.getProjects(TALLEREX.Constants.AccountFilter.All, False, True, applyRestrictions And rights.areProjectsRestricted, rights.allowedProjectCodes, Nothing)
                ProjectComboBox.Items.Add(projectCode)
            Next
            CostCodeComboBox.Items.Clear()
            ' Fills the cost codes dropdown in the form
            For Each costCode As CostCodeFunctions.CostCode In CostCodeFunctions.CostCode.getCostCodes(TALLEREX.Constants.AccountFilter.All, False, True, applyRestrictions And rights.areCostCodesRestricted, rights.allowedCostCodes)
                CostCodeComboBox.Items.Add(costCode)
            Next
        End If
        ' Department codes fill TypeComboBox, nominal codes fill CategoryComboBox and tax codes
        ' fill StatusComboBox for every document type.
        Me.TypeComboBox.Items.Clear()
        ' Fills the departments dropdown in the form
        For Each departCode As DepartmentFunctions.DepartmentCode In DepartmentFunctions.DepartmentCode.getDepartmentCodes(TALLEREX.Constants.AccountFilter.All, False, False, applyRestrictions And rights.areDepartmentsRestricted, rights.allowedDepartmentCodes)
            TypeComboBox.Items.Add(departCode)
        Next
        ' Fills the nominals dropdown in the form
        Me.CategoryComboBox.Items.Clear()
        For Each nominaCode As NominalFunctions.NominalCode In NominalFunctions.NominalCode.getNominalCodes(TALLEREX.Constants.AccountFilter.All, False, applyRestrictions And rights.areNominalsRestricted, rights.allowedNominalCodes)
            CategoryComboBox.Items.Add(nominaCode)
        Next
        ComboBoxFill.FillComboBox(Me.StatusComboBox, TaxFunctions.TaxCode.getTaxCodes(TALLEREX.Constants.AccountFilter.All, False), False)
    End Sub

#End Region

#Region "Form functions"

#Region "Authorisation"

    Private Sub BuildAuthorisationMenu()
        ' Error checking - if the authorisation groups have not been populated.
        If PurchaseOrderModule._authorisationGroups Is Nothing Then
            PurchaseOrderModule.LoadAuthorisationGroups()
        End If
        Dim userAuthGroupId As Integer = PurchaseOrderModule.GetUserRights().authorisationGroup
        ' Populate the authorisation groups.
        For Each auth As PurchaseOrderAuthorisationGroup In PurchaseOrderModule._authorisationGroups
            ' The user's own group is skipped, so the menu offers only other groups. Items are
            ' appended without clearing RaiseContextMenu, so each call adds another set.
            If auth.id = userAuthGroupId Then
                Continue For
            End If
            AddAuthorisationMenuItem(auth)
        Next
    End Sub


    Private Sub AddAuthorisationMenuItem(auth As PurchaseOrderAuthorisationGroup)
        Dim item As New ToolStripMenuItem
        item.Text = "Airside - " + auth.name + " Access"
        ' The Tag holds the group id that OnAuthorisationMenuClick passes on.
        item.Tag = auth.id
        AddHandler item.Click, AddressOf OnAuthorisationMenuClick
        RaiseContextMenu.Items.Add(item)
    End Sub

    Private Sub OnAuthorisationMenuClick(sender As ToolStripMenuItem, e As EventArgs)
        ' The clicked item's group id is passed to SaveDocument as an Integer.
        SaveDocument(CInt(sender.Tag))
    End Sub

#End Region

#End Region


End Class
