Option Explicit On
Option Infer Off

Friend Module FixedAssetsLoader

    ''' <summary>
    ''' Open the FrmFixedAssets form.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ShowFixedAssets()

        Dim newForm As New FrmFixedAssets
        ' The form is shown first so its warning label can be displayed while posting values are
        ' recalculated.
        newForm.Show()

        Cursor.Current = Cursors.WaitCursor

        ' Recalculation runs before the grid is filled, so the grid shows the updated
        ' undepreciated amounts.
        _calculatePostingValues(newForm)

        LoadLookupData(newForm)

        Cursor.Current = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Populate the grid and load the common code data structures.
    ''' </summary>
    ''' <param name="newForm">FrmFixedAssets object.</param>
    Friend Sub LoadLookupData(ByVal newForm As FrmFixedAssets)

        PopulateAssetGrid(newForm, -1)

        'Data structs to warrent SageGrid
        AppServices.MyForms.Data().NominalCodes = CodeData.getNominalCodes()
        AppServices.MyForms.Data().DepartmentCodes = DepartmentFunctions.DepartmentCode.getDepartmentCodes(TALLEREX.Constants.AccountFilter.None, False, False, False, Nothing)
        AppServices.MyForms.Data().NominalCodesDirect = NominalFunctions.NominalCode.loadNominalCodesDirect(TALLEREX.Constants.AccountFilter.None, SageAccountsSession.GetCompanyVersion())
        AppServices.MyForms.Data().SupplierCodesDirect = SupplierFunctions.SupplierCode.loadSupplierCodesDirect(SageAccountsSession.GetCompanyVersion())

        ' PricingCategory receives the values just stored in Data(), so these assignments must
        ' stay after the ones above.
        AppServices.MyForms.PricingCategory().departmentCodes = AppServices.MyForms.Data().DepartmentCodes
        AppServices.MyForms.PricingCategory().nominalCodeDirect = AppServices.MyForms.Data().NominalCodesDirect

    End Sub

    ''' <summary>
    ''' Load data-items and populate datagrid. Also handle status bar. This function is also called from functions present in FrmFixedAssets form.
    ''' </summary>
    ''' <param name="newForm">FrmFixedAssets object.</param>
    ''' <param name="reSelectRow">Row to be reselected after reloading FrmFixedAssets DataGridView.</param>
    Friend Sub PopulateAssetGrid(ByVal newForm As FrmFixedAssets, ByVal reSelectRow As Integer)

        'Load fixed assets and populate grid
        Dim dataItems As List(Of CodeData.CodeItem) = CodeData.loadFixedAssetDataItems()
        newForm.AssetsGrid.Rows.Clear()

        For Each dataItem As CodeData.CodeItem In dataItems

            ' One value per grid column, in the designer's column order, the asset id last in the
            ' hidden IdColumn that the form reads back.
            newForm.AssetsGrid.Rows.Add(New Object() {
                                   dataItem.getDdInvoiceNumber(),
                                   dataItem.getDescription(),
                                   dataItem.getPostDate(),
                                   dataItem.getDeTotalAmount().ToString(StringTable.Lookup(-1251574804)),
                                   dataItem.getDeCumulativeDepreciation().ToString(StringTable.Lookup(-1251574804)),
                                   dataItem.getDeUndepreciatedAmount().ToString(StringTable.Lookup(-1251574804)),
                                   dataItem.getId()
                                   })

        Next

        'Update grid footer
        newForm.StatusLabel().Text = newForm.AssetsGrid.Rows.Count.ToString + StringTable.Lookup(-1251784043)
        ' Rows are sorted by the first column after loading, so reSelectRow indexes the sorted
        ' order and must be below the row count.
        newForm.AssetsGrid.Sort(newForm.AssetsGrid.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        newForm.AssetsGrid.ClearSelection()

        ' A negative reSelectRow, such as the -1 used on first load, leaves nothing selected.
        If reSelectRow >= 0 Then
            newForm.AssetsGrid.CurrentCell = newForm.AssetsGrid.Rows(reSelectRow).Cells(0)
            newForm.AssetsGrid.Rows(reSelectRow).Selected = True
        End If

    End Sub

    Private Sub _calculatePostingValues(ByVal newForm As FrmFixedAssets)

        If AdvantageCommonCode.Settings.getBooleanValue(StringTable.Lookup(-1251784040)) Then

            newForm.WarningLabel().Visible = True

            ' DoEvents lets the warning label paint before the recalculation loop blocks the UI
            ' thread.
            Application.DoEvents()

            calculatePostValue()

            newForm.WarningLabel().Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Calculates undepreciated amount field values of the fixed assets.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub calculatePostValue()

        'Set Undepreciated amount to Total Minus cumulativeDepreciation for all depreciated assets
        Dim dataItems As List(Of CodeData.CodeItem) = CodeData.loadFixedAssetDataItems()

        For Each dataItem As CodeData.CodeItem In dataItems

            ' Undepreciated amount must equal total minus cumulative depreciation, e.g. 1000 - 250
            ' = 750; only items that differ are written back.
            If dataItem.getDeUndepreciatedAmount() <> Convert.ToDouble(dataItem.getDeTotalAmount() - dataItem.getDeCumulativeDepreciation()) Then

                dataItem.setDeUndepreciatedAmount(Convert.ToDouble(dataItem.getDeTotalAmount() - dataItem.getDeCumulativeDepreciation()))
                CodeData.updateFixedAssetDataItem(dataItem)

            End If

        Next

    End Sub

End Module
