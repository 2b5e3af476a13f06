' Shows and edits one month of bin collections for one route in PreviewGrid, with one row per site
' and product and one column per day, each row's Tag holding the BinCollection it displays. Dialog
' edits, merges of collections read from BulkInvoicing and resets of the invoiced flag change
' those Tag objects in place, then show the save buttons, whose visibility serves as the
' unsaved-changes marker checked before closing or switching month. Saving reads the Tags back and
' writes them for the selected route and month. Month-wide actions gather collections from every
' route and reject any day with unset values. They then either submit invoices grouped by site and
' product or pass the collections to ApplyBinCollections. Route rows in LineItemGrid are edited
' and saved directly.
Partial Public Class FrmBulkInvoicing
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>
    ''' Kept equal to the visibility of tbSave and RefreshButton by SetActionButtonsVisible, its
    ''' only writer here.
    ''' </summary>
    Private _hasUnsavedChanges As Boolean
    ''' <summary>
    ''' The picker value the grid's rows were last loaded for. RefreshGrid records it, and
    ''' OnMonthChanged puts the picker back to it when the user keeps unsaved edits; it holds today
    ''' until the first load.
    ''' </summary>
    Private _shownMonth As Date = Today

    ''' <summary>
    ''' Edits the route behind a clicked name cell of LineItemGrid, whose row Tag holds the Route.
    ''' The row's Tag, name cell and active cell change only after SaveRoute returns, so a failed
    ''' edit or save leaves the row as it was. An exception with an empty message is swallowed
    ''' without a message box.
    ''' </summary>
    Private Sub OnRouteCellClick(sender As Object, e As DataGridViewCellEventArgs)
        ' A click on the column header comes with row -1 and has no route.
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            Dim r As BulkInvoicingFunctions.Route = LineItemGrid.Rows(e.RowIndex).Tag
            Try
                Dim editedRoute As BulkInvoicingFunctions.Route = BulkInvoicing.EditRoute(r)
                ' True is passed for an edit of an existing route, where OnNewRouteClick passes
                ' False for a freshly created one.
                BulkInvoicingClient.SaveRoute(editedRoute, True)
                LineItemGrid.Rows(e.RowIndex).Tag = editedRoute
                LineItemGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = editedRoute.name
                ' Column 1 shows the active flag and is refreshed because the edit can change it.
                LineItemGrid.Rows(e.RowIndex).Cells(1).Value = editedRoute.active
            Catch ex As AdvantageCommonCode.RecoverableException
                If ex.Message <> String.Empty Then
                    MessageBox.Show(StringTable.Lookup(-1251596482) + ex.Message, StringTable.Lookup(-1251598253), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates a route that starts active, lets the user fill it in and saves it. It then reloads
    ''' the client's route list before the form's own LoadRoutes, so the new route appears. If
    ''' EditRoute or SaveRoute raise a RecoverableException, nothing is reloaded.
    ''' </summary>
    Private Sub OnNewRouteClick(sender As Object, e As EventArgs)
        Dim r As New BulkInvoicingFunctions.Route
        r.active = True
        Try
            BulkInvoicingClient.SaveRoute(BulkInvoicing.EditRoute(r), False)
            BulkInvoicingClient.LoadRoutes()

            LoadRoutes()
        Catch ex As AdvantageCommonCode.RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(StringTable.Lookup(-1251596482) + ex.Message, StringTable.Lookup(-1251598253), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reloads PreviewGrid from the server for the selected route and the picker month. This
    ''' discards any unsaved edits held in the row Tags and hides the save buttons. With no route
    ''' selected it only restyles and re-sorts. The sort is always reapplied ascending on the
    ''' previously sorted column, whatever direction it had before.
    ''' </summary>
    Friend Sub RefreshGrid()
        GridHelper.StyleGrid(PreviewGrid, False)
        If PreviewGrid.SortedColumn Is Nothing = False Then
            PreviewGrid.Sort(PreviewGrid.SortedColumn, System.ComponentModel.ListSortDirection.Ascending)
        End If


        If GetRouteFilterBox.SelectedItem Is Nothing = False Then
            Dim r As BulkInvoicingFunctions.Route = GetRouteFilterBox.SelectedItem
            ' Recorded before the load, so it already holds the new month even if
            ' LoadBinCollections then fails.
            _shownMonth = dtpMonth.Value
            Dim y As Integer = dtpMonth.Value.Year
            Dim m As Integer = dtpMonth.Value.Month
            Try
                Dim siteCollections As List(Of BulkInvoicingFunctions.BinCollection) = BulkInvoicingClient.LoadBinCollections(r, y, m)
                PopulateGrid(siteCollections)

                PreviewGrid.ClearSelection()

                ' A fresh load has nothing to save, so the unsaved marker is cleared.
                SetActionButtonsVisible(False)
            Catch ex As AdvantageCommonCode.RecoverableException
                If ex.Message <> String.Empty Then
                    MessageBox.Show(ex.Message, StringTable.Lookup(-1251596563), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End Try
        End If
    End Sub

    Private Sub OnRouteFilterChanged(sender As Object, e As EventArgs)
        RefreshGrid()
    End Sub

    Private Overloads Sub OnFormClosing(sender As Object, e As FormClosingEventArgs)
        ' tbSave being visible is the unsaved-changes marker set by SetActionButtonsVisible.
        If tbSave.Visible = True Then
            ' Answering No keeps the form open with the unsaved edits, as OnMonthChanged keeps them.
            If MessageBox.Show(StringTable.Lookup(-1251588062), StringTable.Lookup(-1251586049), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub OnMonthChanged(sender As Object, e As EventArgs)
        ' Setting dtpMonth.Value below raises this handler again, and IsLoading makes that nested
        ' call return at once instead of prompting a second time.
        If IsLoading = True Then Return

        If tbSave.Visible = True Then
            ' Answering No keeps the unsaved edits on screen, and the picker goes back to the month
            ' they belong to, so a save writes them under it. Otherwise RefreshGrid reloads the
            ' grid and discards them.
            If MessageBox.Show(StringTable.Lookup(-1251588062), StringTable.Lookup(-1251586049), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                IsLoading = True
                dtpMonth.Value = _shownMonth
                IsLoading = False
                Return
            End If
        End If

        ' Example: February 2024 has 29 days, so the 31 and 30 columns are hidden and GetRefColumn
        ' stays shown. February 2023 has 28 days and hides all three. April has 30 days and hides
        ' only GetAddressColumn.
        Dim countDays As Integer = GetDaysInSelectedMonth()

        'change the visibility of the 31st, 30th and 29th columns to match the days in the month
        GetAddressColumn.Visible = countDays >= 31
        colHead30.Visible = countDays >= 30
        GetRefColumn.Visible = countDays >= 29

        RefreshGrid()
    End Sub

    ''' <summary>
    ''' Date.DaysInMonth accounts for leap years. The result sets both which day columns are visible
    ''' and how many day cells PopulateGrid adds to each row.
    ''' </summary>
    Private Function GetDaysInSelectedMonth() As Integer
        Dim m As Integer = dtpMonth.Value.Month
        Dim day As Integer = Date.DaysInMonth(dtpMonth.Value.Year, m)
        Return day
    End Function


    ''' <summary>
    ''' tbSave's visibility doubles as the unsaved-changes marker read by OnFormClosing and
    ''' OnMonthChanged. Showing the buttons is how an edit is flagged, and hiding them is how a save
    ''' or reload clears it.
    ''' </summary>
    Private Sub SetActionButtonsVisible(ByVal doShow As Boolean)
        tbSave.Visible = doShow
        RefreshButton.Visible = doShow
        _hasUnsavedChanges = doShow
    End Sub


    ''' <summary>
    ''' Merges the collections returned by BulkInvoicing.ReadRouteBinCollections into the grid, but
    ''' only if every one belongs to the selected route and the picker's year and month. The first
    ''' mismatch shows a message and leaves the grid untouched. Merged rows are not saved here; the
    ''' save buttons are shown so the user can save them.
    ''' </summary>
    Private Sub OnCreateInvoicesClick(sender As Object, e As EventArgs)
        If GetRouteFilterBox.SelectedItem Is Nothing Then
            MessageBox.Show(StringTable.Lookup(-1251596619), StringTable.Lookup(-1251596683), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Dim r As BulkInvoicingFunctions.Route = GetRouteFilterBox.SelectedItem

        Dim y As Integer = dtpMonth.Value.Year
        Dim m As Integer = dtpMonth.Value.Month

        Cursor.Current = Cursors.WaitCursor
        Try
            Dim siteCollections As List(Of BulkInvoicingFunctions.BinCollection) = BulkInvoicing.ReadRouteBinCollections()

            'check all the collection have matching route, month and year
            For Each c In siteCollections
                If c.routeId <> r.id Then
                    MessageBox.Show(StringTable.Lookup(-1251596691), StringTable.Lookup(-1251596737), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Return inside Try still runs the Finally block, so the cursor is restored.
                    Return
                End If
                If c.year <> y Or c.month <> m Then
                    MessageBox.Show(StringTable.Lookup(-1251596773), StringTable.Lookup(-1251596836), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
            Next

            Cursor.Current = Cursors.WaitCursor

            ' MergeCollections redraws the grid either way. False means nothing was added or
            ' changed, for example when every incoming row matched an already invoiced row.
            If MergeCollections(siteCollections) = True Then
                SetActionButtonsVisible(True)
                MessageBox.Show(StringTable.Lookup(-1251596869), StringTable.Lookup(-1251596975), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(StringTable.Lookup(-1251597006), StringTable.Lookup(-1251597113), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As AdvantageCommonCode.RecoverableException
            Cursor.Current = Cursors.Arrow
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Logged at INFO level, and only when the message is not empty.
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Finally
            Cursor.Current = Cursors.Arrow
        End Try
    End Sub


    ''' <summary>
    ''' Merges incoming collections into the grid's current rows, redraws the grid from the result
    ''' and returns True when anything was added or updated. Rows match on site id plus product
    ''' code. ReadGridCollections returns the rows' own Tag objects, so a matched row is updated in
    ''' place. An incoming row that matches an already invoiced row is dropped and does not count as
    ''' a change.
    ''' </summary>
    Private Function MergeCollections(ByVal siteCollections As List(Of BulkInvoicingFunctions.BinCollection)) As Boolean
        Dim change As Boolean = False
        Dim i As Integer
        Dim existingCollections As List(Of BulkInvoicingFunctions.BinCollection) = ReadGridCollections()

        ' Each incoming collection is scanned against the list as it now stands, including rows
        ' inserted for earlier incoming items.
        For Each collectionToInsert As BulkInvoicingFunctions.BinCollection In siteCollections
            Dim itemInserted As Boolean = False

            ' Stays 0 if no existing row sorts before the incoming one, which puts such a row at
            ' the top.
            Dim indexToInsert As Integer = 0

            'loop through existing records and insert in the correct place
            For i = 0 To existingCollections.Count - 1

                Dim existingCollection As BulkInvoicingFunctions.BinCollection = existingCollections(i)
                'does both collections have the same site and product?
                If existingCollection.siteId = collectionToInsert.siteId And existingCollection.productCode = collectionToInsert.productCode Then
                    'check if invoices have been created already for the records we want to replace and if so ignore them
                    If existingCollection.invoicesCreated = True Then
                        'invoices have already been created so we dont want to remove them as we are going to do a grid save in the end
                        itemInserted = True
                        Exit For
                    End If

                    'we already know that the collections have the same site and product code
                    'for each collection site update the existing with the values from the collection to insert.
                    If existingCollection.siteCollections Is Nothing Then
                        existingCollection.siteCollections = New List(Of BulkInvoicingFunctions.CollectionSite)
                    End If

                    'note for each collectionsite in the new collection check to see if it already exists and if not aadd the new one to the existing collection
                    For Each collectionToInsertSite In collectionToInsert.siteCollections
                        Dim siteRowExists As Boolean = False
                        For Each existingCollectionSite In existingCollection.siteCollections
                            If existingCollectionSite.d = collectionToInsertSite.d Then
                                existingCollectionSite.cb = collectionToInsertSite.cb
                                existingCollectionSite.cw = collectionToInsertSite.cw
                                existingCollectionSite.ab = collectionToInsertSite.ab
                                existingCollectionSite.aw = collectionToInsertSite.aw
                                existingCollectionSite.s = collectionToInsertSite.s

                                siteRowExists = True
                                Exit For
                            End If
                        Next
                        If siteRowExists = False Then
                            existingCollection.siteCollections.Add(collectionToInsertSite)
                        End If

                    Next
                    change = True
                    itemInserted = True
                    Exit For
                Else
                    ' Not the same site and product, so work out where the incoming row belongs,
                    ' ordered by site ref and then product code. indexToInsert becomes i + 1 each
                    ' time an existing row sorts before the incoming one, so the last such row
                    ' wins. With existing refs A and C and an incoming B, i = 0 gives 1, i = 1
                    ' leaves 1, and B goes between them. The position is only correct when the
                    ' existing rows are already in this order. A RecoverableException from
                    ' getSiteById propagates to OnCreateInvoicesClick.
                    Dim existingLookup1 = BulkInvoicingFunctions.BinSite.getSiteById(existingCollections(i).siteId).ref
                    Dim existingLookup2 = BulkInvoicingFunctions.BinSite.getSiteById(collectionToInsert.siteId).ref

                    If existingLookup1 < existingLookup2 Then
                        'the collection comes after
                        indexToInsert = i + 1
                    ElseIf existingLookup1 = existingLookup2 Then
                        'same site, now we have to check the product
                        If existingCollections(i).productCode < collectionToInsert.productCode Then
                            'the collection comes after
                            indexToInsert = i + 1
                        End If
                    End If
                End If
            Next

            ' No row matched on site and product, so the incoming collection is added as a new row
            ' at the computed position.
            If itemInserted = False Then
                existingCollections.Insert(indexToInsert, collectionToInsert)
                change = True
            End If
        Next

        ' Restyled the same way RefreshGrid does before PopulateGrid adds a row for every merged
        ' collection.
        GridHelper.StyleGrid(PreviewGrid, False)
        PopulateGrid(existingCollections)
        Return change
    End Function

    ''' <summary>
    ''' Clears the invoiced flag on every row's collection in memory only. The save buttons appear
    ''' only if at least one row was flagged, and nothing is written until the user saves. Cleared
    ''' rows again accept new days in OnGridCellDoubleClick.
    ''' </summary>
    Private Sub OnResetInvoicesClick(sender As Object, e As EventArgs)
        'loop through each record and remove invoicesCreated flag
        Dim unMarked As Boolean = False
        For Each row As DataGridViewRow In PreviewGrid.Rows
            ' Each row's Tag is the BinCollection that PopulateGrid attached to it.
            Dim bc As BulkInvoicingFunctions.BinCollection = row.Tag
            If bc.invoicesCreated = True Then
                bc.invoicesCreated = False
                unMarked = True
            End If
        Next

        If unMarked = True Then
            SetActionButtonsVisible(True)
        End If
    End Sub

    ''' <summary>
    ''' Writes every grid row, read back from the rows' Tags, for the selected route and the
    ''' picker's year and month, then clears the unsaved marker. If SaveBinCollections fails, the
    ''' buttons stay visible, so the edits are still treated as unsaved. Does nothing when no route
    ''' is selected.
    ''' </summary>
    Private Sub OnClearRouteClick(sender As Object, e As EventArgs)
        If GetRouteFilterBox.SelectedItem Is Nothing Then Return

        Dim r As BulkInvoicingFunctions.Route = GetRouteFilterBox.SelectedItem
        Dim year As Integer = dtpMonth.Value.Year
        Dim month As Integer = dtpMonth.Value.Month

        Try
            Dim siteCollections As List(Of BulkInvoicingFunctions.BinCollection) = ReadGridCollections()
            BulkInvoicingClient.SaveBinCollections(r, year, month, siteCollections)
            SetActionButtonsVisible(False)
        Catch ex As AdvantageCommonCode.RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, StringTable.Lookup(-1251597123), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reloads from the server without asking, so unlike a month change it discards unsaved edits
    ''' with no prompt.
    ''' </summary>
    Private Sub OnReloadClick(sender As Object, e As EventArgs)
        RefreshGrid()
    End Sub

    ''' <summary>
    ''' Appends one row per collection. Column 0 holds the site ref, and columns 1 to the month's
    ''' day count hold one cell per day, so a cell's column index equals its day number.
    ''' OnGridCellDoubleClick relies on that when it matches d to the clicked column. The row's Tag
    ''' is the collection object itself, which later edits change in place.
    ''' </summary>
    Private Sub PopulateGrid(ByVal siteCollections As List(Of BulkInvoicingFunctions.BinCollection))
        'add a row for each collection
        For Each collection As BulkInvoicingFunctions.BinCollection In siteCollections
            Dim row As New DataGridViewRow

            Dim site As BulkInvoicingFunctions.BinSite = Nothing
            ' A site id that getSiteById cannot resolve still gets a row, labelled with a
            ' placeholder ref from the string table.
            Try
                site = BulkInvoicingFunctions.BinSite.getSiteById(collection.siteId)
            Catch ex As AdvantageCommonCode.RecoverableException
                site = New BulkInvoicingFunctions.BinSite
                site.ref = StringTable.Lookup(-1251478026)
            End Try

            'add the site cell
            row.Cells.Add(GridHelper.CreateTextCell(site.ref))

            'put the dates our collections take place on for this route and product in a list
            Dim daysCollected As New List(Of Integer)
            For Each col In collection.siteCollections
                daysCollected.Add(col.d)
            Next

            'run through each day and check if collected
            Dim countDays As Integer = GetDaysInSelectedMonth()
            For day As Integer = 1 To countDays
                'for that date look for a collection
                Dim cell As DataGridViewTextBoxCell = Nothing
                Dim cellColour As Color
                If daysCollected.Contains(day) Then
                    'find collection
                    Dim col As BulkInvoicingFunctions.CollectionSite = BulkInvoicingFunctions.BinCollection.getCollectionSiteForDayInMonth(collection, day)
                    'add the collection to the cell
                    cell = GridHelper.CreateTextCell(col.cb & StringTable.Lookup(-1251481603) & col.cw)

                    'set the colour
                    If col.ab >= 0 And col.aw >= 0 Then
                        cellColour = Color.Green
                    Else
                        cellColour = Color.Orange
                    End If
                Else
                    cell = GridHelper.CreateTextCell(String.Empty)
                    cellColour = Color.White
                End If

                cell.Style.BackColor = cellColour
                row.Cells.Add(cell)
            Next
            row.Tag = collection
            PreviewGrid.Rows.Add(row)
        Next
    End Sub


    ''' <summary>
    ''' Returns a new list, but its items are the rows' Tag objects in their current row order.
    ''' Changes made to those objects therefore reach the grid rows without a redraw.
    ''' </summary>
    Private Function ReadGridCollections() As List(Of BulkInvoicingFunctions.BinCollection)
        Dim existingCollections As New List(Of BulkInvoicingFunctions.BinCollection)
        For Each row As DataGridViewRow In PreviewGrid.Rows
            existingCollections.Add(row.Tag)
        Next
        Return existingCollections
    End Function

    ''' <summary>
    ''' A double-click on column 0 opens the row's collection summary; on a day column it adds,
    ''' edits or deletes that day's entry. Clicks on headers arrive with a -1 index and are ignored.
    ''' </summary>
    Private Sub OnGridCellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then
            Return
        End If

        If e.ColumnIndex = 0 Then
            'if the select site then open a screen showing the collections until the invoicing is created
            Dim row As DataGridViewRow = PreviewGrid.Rows(e.RowIndex)
            Dim bc As BulkInvoicingFunctions.BinCollection = row.Tag

            Dim fCollectionsInvoiced As New FrmShowCollection

            ' The price is refreshed from the site's product list only for rows not yet invoiced;
            ' invoiced rows keep their stored price. An unknown product code is shown, and the
            ' dialog does not open.
            If bc.invoicesCreated = False Then
                Dim site As BulkInvoicingFunctions.BinSite = BulkInvoicingFunctions.BinSite.getSiteById(bc.siteId)
                Dim pp As BulkInvoicingFunctions.ProductPrice = Nothing
                Dim foundPP As Boolean = False

                'find the product price
                For Each prodPrice In site.products
                    If prodPrice.productCode = bc.productCode Then
                        pp = prodPrice
                        foundPP = True
                        Exit For
                    End If
                Next
                If foundPP = True Then
                    'set price to be the unit price
                    bc.price = pp.price
                Else
                    MessageBox.Show(StringTable.Lookup(-1251597159) + bc.productCode + StringTable.Lookup(-1251597175) + site.ref + StringTable.Lookup(-1251481103), StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
            End If

            fCollectionsInvoiced.initialise(bc)
            If fCollectionsInvoiced.ShowDialog() = DialogResult.OK Then
                ' Removing a row marks the grid unsaved even for an invoiced row, unlike a day
                ' edit, so the next save writes the grid without that row.
                If fCollectionsInvoiced.deleteRow Then
                    PreviewGrid.Rows.Remove(row)
                    SetActionButtonsVisible(True)
                End If
            End If
        Else
            Dim year As Integer = dtpMonth.Value.Year
            Dim month As Integer = dtpMonth.Value.Month

            Dim row As DataGridViewRow = PreviewGrid.Rows(e.RowIndex)
            Dim cell As DataGridViewTextBoxCell = PreviewGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)

            Dim collection As BulkInvoicingFunctions.BinCollection = row.Tag
            ' Because of PopulateGrid's layout, the column index is the day number.
            Dim columnIndex As Integer = e.ColumnIndex
            Dim coll As BulkInvoicingFunctions.CollectionSite = Nothing
            Dim collIndex As Integer = 0

            ' Linear search for the entry whose d equals the clicked column; collIndex stays 0
            ' when none is found.
            For i As Integer = 0 To collection.siteCollections.Count - 1
                If collection.siteCollections(i).d = columnIndex Then
                    coll = collection.siteCollections(i)
                    collIndex = i
                    Exit For
                End If
            Next

            Dim collExists As Boolean = (coll Is Nothing = False)

            If coll Is Nothing Then
                'there no collection on that day so create one if invoices haven't been created for that row
                If collection.invoicesCreated = True Then
                    Return 'dont allow the row to be added to the selected collections as the invoices have already been created and changes havent been saved
                End If

                ' A new day starts with ab and aw at -1, meaning unset. It shows orange, and until
                ' both are set any month-wide run that selects this collection makes
                ' GetCollectionsForMonth throw.
                coll = New BulkInvoicingFunctions.CollectionSite
                coll.d = columnIndex
                coll.ab = -1
                coll.aw = -1
            End If

            Dim eCollection As New FrmEditCollectionSite
            eCollection.initialise(collection, coll, month, year, collExists)
            If eCollection.ShowDialog = DialogResult.OK Then
                Dim colour As Color
                If eCollection.deleteCol Then
                    'remove and add to delete list
                    collection.siteCollections.RemoveAt(collIndex)
                    PreviewGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = String.Empty
                    colour = Color.White
                    If collection.siteCollectionsToBeDeleted Is Nothing Then
                        collection.siteCollectionsToBeDeleted = New List(Of Integer)
                    End If
                    ' The removed entry's id is queued in siteCollectionsToBeDeleted, created on
                    ' first use, so the collection records which days were removed.
                    collection.siteCollectionsToBeDeleted.Add(coll.id)
                Else
                    coll = eCollection.CollectionSiteReturn

                    'add collection site back into the collectionsite collection
                    If collExists Then collection.siteCollections.Item(collIndex) = coll Else collection.siteCollections.Add(coll)

                    ' Cell text and colour follow the same rule as PopulateGrid, so the cell
                    ' matches what a reload would show.
                    PreviewGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = coll.cb & StringTable.Lookup(-1251481603) & coll.cw
                    If coll.ab >= 0 And coll.aw >= 0 Then
                        colour = Color.Green
                    Else
                        colour = Color.Orange
                    End If
                End If

                PreviewGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = colour
                PreviewGrid.ClearSelection()

                'if already processed then no changes required
                If collection.invoicesCreated = False Then
                    SetActionButtonsVisible(True)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Asks for confirmation, gathers collections from every route for the picker month, hands them
    ''' to ApplyBinCollections with False and reloads the grid. GetCollectionsForMonth compares its
    ''' flag directly with invoicesCreated, so passing True selects collections already marked
    ''' invoiced. A day with unset values anywhere in the selection raises a RecoverableException
    ''' before anything is applied.
    ''' </summary>
    Private Sub OnGenerateAllClick(sender As Object, e As EventArgs)
        Dim year As Integer = dtpMonth.Value.Year
        Dim month As Integer = dtpMonth.Value.Month
        Dim siteCollections As List(Of BulkInvoicingFunctions.BinCollection)
        If MessageBox.Show(StringTable.Lookup(-1251597204), StringTable.Lookup(-1251597298), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Return
        End If
        Try
            siteCollections = GetCollectionsForMonth(year, month, True)

            If siteCollections.Count = 0 Then
                MessageBox.Show(StringTable.Lookup(-1251591203), StringTable.Lookup(-1251591348), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            ApplyBinCollections(siteCollections, year, month, False)
            RefreshGrid()
        Catch ex As AdvantageCommonCode.RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub OnSettingsClick(sender As Object, e As EventArgs)
        ' Opens the shared settings form on the bulk invoicing tab and operation.
        AppEnvironment.CommonLibrary.showSettingsForm(AdvantageCommonCode.Settings.SettingsSection.Settings, AdvantageCommonCode.Licencing.ProgramTab.BulkInvoicing, AdvantageCommonCode.Licencing.Operation.getOperationById(AdvantageCommonCode.Licencing.OperationId.BulkInvoicing))
    End Sub

    ''' <summary>
    ''' Takes the month from GetStartDatePicker rather than dtpMonth, and passes GetEndDatePicker's
    ''' full date on to BuildInvoices. Only the current calendar month needs extra confirmation. The
    ''' grid refresh afterwards still uses dtpMonth's month.
    ''' </summary>
    Private Sub OnCreateForMonthClick(sender As Object, e As EventArgs)
        Dim year As Integer = GetStartDatePicker.Value.Year
        Dim month As Integer = GetStartDatePicker.Value.Month

        'ask for confirmation if the selected month is the current month
        If year = Today.Year And month = Today.Month Then
            If MessageBox.Show(StringTable.Lookup(-1251591368), StringTable.Lookup(-1251591446), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Return
            End If
        End If

        Dim date1 As Date = GetEndDatePicker.Value

        Try
            CreateInvoicesForMonth(year, month, date1)
            RefreshGrid()

            MessageBox.Show(StringTable.Lookup(-1251591479), StringTable.Lookup(-1251591525), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As AdvantageCommonCode.RecoverableException
            If ex.Message <> String.Empty Then
                MessageBox.Show(StringTable.Lookup(-1251591558) + ex.Message, StringTable.Lookup(-1251591602), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Gathers the collections from every route that are not yet marked invoiced, groups them by
    ''' site and product, and submits the invoices built from those groups. Only then does it call
    ''' ApplyBinCollections with True, so if submission throws, ApplyBinCollections is not reached.
    ''' An empty month throws a RecoverableException, which the caller shows.
    ''' </summary>
    Private Sub CreateInvoicesForMonth(ByVal year As Integer, ByVal month As Integer, ByVal date1 As Date)
        Dim siteCollections As List(Of BulkInvoicingFunctions.BinCollection) = GetCollectionsForMonth(year, month, False)
        If siteCollections.Count = 0 Then
            Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251591635))
        End If

        Dim siteProductDic As Dictionary(Of BulkInvoicingFunctions.BinSite, Dictionary(Of String, List(Of BulkInvoicingFunctions.BinCollection))) = GroupBySiteAndProduct(siteCollections)
        BulkInvoicingClient.SubmitBulkInvoices(BuildInvoices(siteProductDic, date1))
        ApplyBinCollections(siteCollections, year, month, True)
    End Sub

    ''' <summary>
    ''' Loads each route's collections for the month and keeps those whose invoicesCreated equals
    ''' the flag. If any kept collection has a day whose ab or aw is still -1, the whole call stops
    ''' with a RecoverableException naming the date, site and route, and nothing is returned.
    ''' </summary>
    Private Function GetCollectionsForMonth(ByVal year As Integer, ByVal month As Integer, ByVal unInvoicedOnly As Boolean) As List(Of BulkInvoicingFunctions.BinCollection)
        Dim collections As New List(Of BulkInvoicingFunctions.BinCollection)

        For Each r As BulkInvoicingFunctions.Route In BulkInvoicingFunctions.Route.getRoutes
            Dim routeCollections As List(Of BulkInvoicingFunctions.BinCollection) = BulkInvoicingClient.LoadBinCollections(r, year, month)
            For Each rc In routeCollections
                If rc.invoicesCreated = unInvoicedOnly Then
                    For Each x As BulkInvoicingFunctions.CollectionSite In rc.siteCollections
                        If x.ab = -1 Or x.aw = -1 Then
                            ' x.d must be a valid day of this month for the Date constructor.
                            Dim d As New Date(year, month, x.d)
                            Dim s As BulkInvoicingFunctions.BinSite = BulkInvoicingFunctions.BinSite.getSiteById(rc.siteId)
                            Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251591786) + d.ToString(StringTable.Lookup(-1251574787)) + StringTable.Lookup(-1251591811) + s.ref + StringTable.Lookup(-1251591834) + r.name + StringTable.Lookup(-1251591855))
                        End If
                    Next
                    'set the route for the collection
                    rc.routeId = r.id

                    ' Like the route id above, the requested year and month are stamped on every
                    ' kept collection, so items from different routes carry their period in the
                    ' combined list.
                    rc.year = year
                    rc.month = month

                    collections.Add(rc)
                End If
            Next
        Next
        Return collections
    End Function

    ''' <summary>
    ''' Builds a two-level map from site to product code to the collections for that pair, keeping
    ''' input order within each list. Example: collections a (S1, P1), b (S1, P2) and c (S1, P1)
    ''' give S1 mapped to P1 with [a, c] and P2 with [b]. Site keys use BinSite's default equality,
    ''' so two collections share a site group only if getSiteById returns equal BinSite values for
    ''' their ids. Product codes compare as case-sensitive strings.
    ''' </summary>
    Private Function GroupBySiteAndProduct(ByVal siteCollections As List(Of BulkInvoicingFunctions.BinCollection)) As Dictionary(Of BulkInvoicingFunctions.BinSite, Dictionary(Of String, List(Of BulkInvoicingFunctions.BinCollection)))
        'create dictionary for site and product
        Dim siteProductDic As New Dictionary(Of BulkInvoicingFunctions.BinSite, Dictionary(Of String, List(Of BulkInvoicingFunctions.BinCollection)))

        'loop through list of binCollections, populating dictionarys if required
        Dim site As BulkInvoicingFunctions.BinSite
        Dim productCode As String

        For Each bc In siteCollections
            site = BulkInvoicingFunctions.BinSite.getSiteById(bc.siteId)

            If (siteProductDic.Keys.Contains(site)) = False Then
                'add new site and new product
                siteProductDic.Add(site, New Dictionary(Of String, List(Of BulkInvoicingFunctions.BinCollection)))
            End If

            'add new product
            productCode = bc.productCode
            If siteProductDic(site).Keys.Contains(productCode) = False Then
                siteProductDic(site).Add(productCode, New List(Of BulkInvoicingFunctions.BinCollection))
            End If

            siteProductDic(site)(productCode).Add(bc)

        Next

        Return siteProductDic
    End Function
End Class
