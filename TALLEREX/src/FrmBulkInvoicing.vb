' Manages bulk-invoicing sites and routes on one form, filling grids with rows whose Tag holds the
' underlying site or route object. Edits, additions and removals go through BulkInvoicing and
' BulkInvoicingClient, and then either patch the affected row in place or reload through
' ReloadAll, which fetches the sites and then rebuilds the rows. Search filtering hides rows
' rather than removing them. It shares MatchesSearch with RefreshSites, so rows built at load time
' and rows filtered later follow the same match rule.
Imports AdvantageCommonCode
Imports AdvantageCommonCodeCSharp
Imports AdvantageControls

Partial Public Class FrmBulkInvoicing
    Inherits FrmAdvantageBaseForm

    Friend WithEvents RefColumn As DataGridViewTextBoxColumn
    Friend WithEvents NameColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents AddressColumn As DataGridViewTextBoxColumn
    Friend WithEvents AddSiteButton As Button
    Friend WithEvents ToolbarPanel2 As Panel
    Friend WithEvents StartDatePicker As DateTimePicker
    Friend WithEvents RefreshButton2 As Button
    Friend WithEvents SearchLabel As Label
    Friend WithEvents SitePanel As Panel
    Friend WithEvents EditSiteButton As Button
    Friend WithEvents DeleteSiteButton As Button
    Friend WithEvents PrintButton2 As Button
    Friend WithEvents RouteFilterBox As ComboBox
    Friend WithEvents RouteLabel As Label
    Friend WithEvents EndDatePicker As DateTimePicker
    Friend WithEvents StartDateLabel As Label
    Friend WithEvents EndDateLabel As Label
    Friend WithEvents FromLabel As Label
    Friend WithEvents InvoicePanel As Panel
    Friend WithEvents InvoiceLabel As Label
    Friend WithEvents DueLabel As Label
    Friend WithEvents InvoiceDatePicker As DateTimePicker
    Friend WithEvents GenerateButton As Button
    Friend WithEvents SiteFilterBox As ComboBox
    Friend WithEvents SiteFilterLabel As Label
    Friend WithEvents RoutePanel As Panel
    Friend WithEvents AddRouteButton As Button
    Friend WithEvents RemoveRouteButton As Button
    Friend WithEvents RouteNameLabel As Label
    Friend WithEvents ActiveLabel As Label
    Friend WithEvents ReportDatePicker As DateTimePicker
    Friend WithEvents ReportLabel As Label
    Friend WithEvents TotalLabel2 As Label
    Friend WithEvents RouteSelectBox As ComboBox
    Friend WithEvents StatusLabel2 As Label
    Friend WithEvents DueDatePicker As DateTimePicker
    Friend WithEvents CloseButton As Button
    Friend WithEvents SearchHintLabel As Label
    Friend WithEvents SearchBox As TextBox
    Friend WithEvents ClearSearchButton As Button
    Friend WithEvents MoveUpButton As Button
    Friend WithEvents MoveDownButton As Button
    ''' <summary>
    ''' True only while LoadDefaults assigns initial control values, and False from its last line
    ''' onward.
    ''' </summary>
    Dim IsLoading As Boolean

#Region "Form load, closing and set up"

    ''' <summary>
    ''' Binds status-bar links to four buttons and shows or hides PrintButton, RemoveButton and
    ''' MoveUpButton from stored Boolean settings. It then sets the date pickers, all relative to
    ''' today's month.
    ''' </summary>
    Friend Sub LoadDefaults()
        IsLoading = True
        GridHelper.BindButtonLink(ExportButton, AppEnvironment.DefaultStatus & StringTable.Lookup(-1251598027))
        GridHelper.BindButtonLink(CancelButton, AppEnvironment.DefaultStatus & StringTable.Lookup(-1251598042))
        GridHelper.BindButtonLink(ApplyButton, AppEnvironment.DefaultStatus & StringTable.Lookup(-1251598062))
        GridHelper.BindButtonLink(RefreshButton2, AppEnvironment.DefaultStatus & StringTable.Lookup(-1251598068))
        PrintButton.Visible = AdvantageCommonCode.Settings.getBooleanValue(StringTable.Lookup(-1251598083))
        RemoveButton.Visible = AdvantageCommonCode.Settings.getBooleanValue(StringTable.Lookup(-1251598140))
        MoveUpButton.Visible = AdvantageCommonCode.Settings.getBooleanValue(StringTable.Lookup(-1251598140))
        ' The first day of the previous month. For example, on 15 March this gives 1 February, and
        ' in January AddMonths rolls back to 1 December of the prior year.
        InvoiceDatePicker.Value = New DateTime(Today.Year, Today.Month, 1).AddMonths(-1)
        ReportDatePicker.Value = New DateTime(Today.Year, Today.Month, 1).AddMonths(-1)
        ' The first day of the current month, on 15 March giving 1 March.
        DatePicker.Value = New DateTime(Today.Year, Today.Month, 1)
        IsLoading = False
    End Sub

#End Region

    ''' <summary>
    ''' Builds one InvoiceGrid row per site, with the columns ref (as a link), name and address.
    ''' Each row's visibility comes from the current search text, so a grid reload keeps the active
    ''' filter.
    ''' </summary>
    Friend Sub RefreshSites()
        Dim site As BulkInvoicingFunctions.BinSite
        Dim row As DataGridViewRow
        Dim isVisible As Boolean
        Dim searchText As String
        Dim sites As List(Of BulkInvoicingFunctions.BinSite)
        Dim siteAddress As String
        GridHelper.StyleGrid(InvoiceGrid, False)
        searchText = SearchBox.Text.ToLower()
        sites = BulkInvoicingFunctions.BinSite.getSites()
        If sites IsNot Nothing Then
            For Each site In sites
                row = New DataGridViewRow()
                row.Cells.Add(GridHelper.CreateLinkCell(site.ref))
                row.Cells.Add(GridHelper.CreateTextCell(site.name))
                siteAddress = site.getAddress()
                row.Cells.Add(GridHelper.CreateTextCell(siteAddress))
                isVisible = False
                ' An empty search shows every row without calling MatchesSearch.
                If searchText = String.Empty Then
                    isVisible = True
                Else
                    isVisible = MatchesSearch(site.ref, site.name, siteAddress, searchText)
                End If
                row.Visible = isVisible
                ' The site object is kept on the row so that click handlers can get it back
                ' without a lookup.
                row.Tag = site
                InvoiceGrid.Rows.Add(row)
            Next
        End If
    End Sub

    ''' <summary>
    ''' MoveDownButton is enabled only with exactly one selected row, which OnRemoveRouteClick
    ''' relies on when it reads SelectedRows(0).
    ''' </summary>
    Private Sub UpdateButtonStates(sender As Object, e As EventArgs)
        If InvoiceGrid.SelectedRows.Count = 1 Then
            MoveDownButton.Enabled = True
        Else
            MoveDownButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only clicks on the ref link column open the editor. After a successful save, the row's Tag
    ''' and its three cells are updated in place instead of reloading the whole grid.
    ''' </summary>
    Private Sub OnSiteCellClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.ColumnIndex = 0 Then
            Dim site As BulkInvoicingFunctions.BinSite = CType(InvoiceGrid.Rows(e.RowIndex).Tag, BulkInvoicingFunctions.BinSite)
            Try
                Dim editedSite As BulkInvoicingFunctions.BinSite = CType(BulkInvoicing.EditBinSite(site), BulkInvoicingFunctions.BinSite)
                ' If the edit or the save throws, the row updates below are skipped, so the grid
                ' keeps showing the old values.
                BulkInvoicingClient.SaveBinSite(editedSite, True)
                InvoiceGrid.Rows(e.RowIndex).Tag = editedSite
                InvoiceGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = editedSite.ref
                InvoiceGrid.Rows(e.RowIndex).Cells(1).Value = editedSite.name
                InvoiceGrid.Rows(e.RowIndex).Cells(2).Value = editedSite.getAddress()
            Catch ex As RecoverableException
                ' A RecoverableException with an empty message is swallowed without any dialog.
                If ex.Message <> String.Empty Then
                    MessageBox.Show(StringTable.Lookup(-1251598161) & ex.Message, StringTable.Lookup(-1251598253), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Edits a brand-new site, saves it with the flag False (the edit path passes True), and then
    ''' reloads the full list so that the new row appears in its fetched position.
    ''' </summary>
    Private Sub OnAddSiteClick(sender As Object, e As EventArgs)
        Dim site As New BulkInvoicingFunctions.BinSite()
        Try
            BulkInvoicingClient.SaveBinSite(CType(BulkInvoicing.EditBinSite(site), BulkInvoicingFunctions.BinSite), False)
            BulkInvoicingClient.LoadBinSites()
            RefreshSites()
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(StringTable.Lookup(-1251598161) & ex.Message, StringTable.Lookup(-1251598253), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes confirmation, reloads the site list and the grid, writes a value to the same
    ''' setting that controls PrintButton visibility in LoadDefaults, and hides PrintButton. A No
    ''' answer returns before anything changes.
    ''' </summary>
    Private Sub OnDeleteSiteClick(sender As Object, e As EventArgs)
        Try
            If MessageBox.Show(StringTable.Lookup(-1251598264), StringTable.Lookup(-1251596299), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Return
            End If
            BulkInvoicingClient.LoadBinSiteList()
            ReloadAll()
            ' The setting is written after the reload, so if the reload throws a
            ' RecoverableException, the setting and PrintButton stay as they were.
            AdvantageCommonCode.Settings.setValue(StringTable.Lookup(-1251598083), StringTable.Lookup(-1251596321))
            PrintButton.Visible = False
        Catch ex As RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(StringTable.Lookup(-1251596349) & ex.Message, StringTable.Lookup(-1251598253), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Wired to CloseButton.Click, and only reloads the sites; it does not close the form.
    ''' </summary>
    Private Sub OnRefreshClick(sender As Object, e As EventArgs) Handles CloseButton.Click
        ReloadAll()
    End Sub

    ''' <summary>
    ''' Wired to MoveDownButton.Click. After confirmation, sends the selected row's site through
    ''' FetchBinSiteResponse and removes that row from the grid only if the response reports
    ''' success.
    ''' </summary>
    Private Sub OnRemoveRouteClick(sender As Object, e As EventArgs) Handles MoveDownButton.Click
        If MessageBox.Show(StringTable.Lookup(-1251596417), StringTable.Lookup(-1251596437), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
            Dim row As DataGridViewRow = InvoiceGrid.SelectedRows(0)
            Dim response As BulkInvoicingFunctions.BulkInvoicingResponseMessage = BulkInvoicingClient.FetchBinSiteResponse(CType(row.Tag, BulkInvoicingFunctions.BinSite))
            ' On failure, the server's error message is shown and the row is kept, so the grid
            ' stays in step with the stored data.
            If Not response.operationSucceeded Then
                MessageBox.Show(response.errorMessage, StringTable.Lookup(-1251596475), MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Return
            End If
            InvoiceGrid.Rows.Remove(row)
        End If
    End Sub

    ''' <summary>
    ''' Fetches the sites through BulkInvoicingClient first and then rebuilds the rows, so
    ''' RefreshSites reads freshly loaded data.
    ''' </summary>
    Private Sub ReloadAll()
        BulkInvoicingClient.LoadBinSites()
        RefreshSites()
    End Sub

    ''' <summary>
    ''' Re-filters the rows already in the grid without fetching, showing a wait cursor for the loop
    ''' and an arrow afterwards.
    ''' </summary>
    Private Sub OnSearchTextChanged(sender As Object, e As EventArgs) Handles SearchBox.TextChanged
        Cursor.Current = Cursors.WaitCursor
        Dim searchText As String = SearchBox.Text.ToLower()
        For Each row As DataGridViewRow In InvoiceGrid.Rows
            Dim isVisible As Boolean = False
            If searchText = String.Empty Then
                isVisible = True
            Else
                ' Values are read from the cells rather than the Tag, so in-place edits from
                ' OnSiteCellClick are searched as displayed.
                Dim siteRef As String = CStr(row.Cells(0).Value)
                Dim siteName As String = CStr(row.Cells(1).Value)
                Dim siteAddress As String = CStr(row.Cells(2).Value)
                isVisible = MatchesSearch(siteRef, siteName, siteAddress, searchText)
            End If
            row.Visible = isVisible
        Next
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Case-insensitive substring match across ref, name and address, with Nothing fields skipped.
    ''' Callers pass searchText already lowercased. For example, the search "High" becomes "high"
    ''' and matches the name "High Street" through "high street".
    ''' </summary>
    Private Function MatchesSearch(siteRef As String, siteName As String, siteAddress As String, searchText As String) As Boolean
        Dim matches As Boolean = False
        If siteRef IsNot Nothing Then
            siteRef = siteRef.ToLower()
        End If
        If siteName IsNot Nothing Then
            siteName = siteName.ToLower()
        End If
        If siteAddress IsNot Nothing Then
            siteAddress = siteAddress.ToLower()
        End If
        ' Any one field containing the text is enough, so a match in the address alone makes the
        ' row visible.
        If (siteRef IsNot Nothing AndAlso siteRef.Contains(searchText)) OrElse (siteName IsNot Nothing AndAlso siteName.Contains(searchText)) OrElse (siteAddress IsNot Nothing AndAlso siteAddress.Contains(searchText)) Then
            matches = True
        End If
        Return matches
    End Function

    ''' <summary>
    ''' Clearing the box raises TextChanged, which makes every row visible again through
    ''' OnSearchTextChanged.
    ''' </summary>
    Private Sub OnClearSearchClick(sender As Object, e As EventArgs) Handles ClearSearchButton.Click
        SearchBox.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Fills LineItemGrid with route name links and active checkboxes. It also loads the same Route
    ''' objects into both route combo boxes.
    ''' </summary>
    Friend Sub LoadRoutes()
        Dim routeItem As BulkInvoicingFunctions.Route
        Dim row As DataGridViewRow
        Dim routes As List(Of BulkInvoicingFunctions.Route)
        GridHelper.StyleGrid(LineItemGrid, False)
        ' Both combo boxes are cleared first so that repeated calls do not pile up duplicate route
        ' entries.
        RouteFilterBox.Items.Clear()
        RouteSelectBox.Items.Clear()
        routes = BulkInvoicingFunctions.Route.getRoutes()
        If routes IsNot Nothing Then
            For Each routeItem In routes
                row = New DataGridViewRow()
                row.Cells.Add(GridHelper.CreateLinkCell(routeItem.name))
                row.Cells.Add(GridHelper.CreateCheckBoxCell(routeItem.active))
                row.Tag = routeItem
                LineItemGrid.Rows.Add(row)
                RouteFilterBox.Items.Add(routeItem)
                RouteSelectBox.Items.Add(routeItem)
            Next
        End If
    End Sub

End Class
