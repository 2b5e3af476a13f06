' Fills ItemsGrid2 either with purchase orders or with one row per project cost analysis, and
' opens a cost detail dialog when a positive amount is clicked. Each cost row keeps its
' ProjectCostAnalysis in the row's Tag, and OnCostGridCellClick reads it back by row index. The
' cell order set in LoadProjectCostGrid must match the column numbers tested in the click handler.
' ColumnSpec carries per-column header, sort, alignment, width and visibility settings.
Imports System.Object
Imports System.Security

Imports Newtonsoft.Json

Imports Act.Shared.Collections
Imports Act.Framework

Imports AdvantageControls
Imports TALLEREX.PurchaseOrderFunctions
Imports TALLEREX.ProjectFunctions

Partial Public Class FrmPurchaseOrderControl
    Inherits FrmAdvantageBaseForm

    Private Sub LoadPurchaseOrderGrid()
        ' The search is called with fixed lookup strings and the numbers 1000 and 0, and only the
        ' poList member of its result is kept and handed to FillOrderGrid in LastUpdatedOn mode.
        Dim poList As List(Of PurchaseOrderFunctions.PurchaseOrder) = PurchaseOrderModule.SearchPurchaseOrders(StringLookup.GetString(-1251491753), String.Empty, StringLookup.GetString(-1251657654), 1000, 0, StringLookup.GetString(-1251630292), StringLookup.GetString(-1251663704), String.Empty, String.Empty).poList
        Me.FillOrderGrid(poList, ItemsGrid2, GridDisplayMode.LastUpdatedOn)
    End Sub

    Private Sub LoadProjectCostGrid()
        Dim pcaList As List(Of ProjectCostAnalysis) = PurchaseOrderModule.GetProjectCostAnalysis(False)

        For Each pca As ProjectCostAnalysis In pcaList
            Dim row As New DataGridViewRow
            Dim p As Project = Nothing
            ' If the project lookup throws, the error is logged and Continue For drops this
            ' analysis, so the partly built row is never added to the grid.
            Try
                p = Project.getProjectFromList(pca.projectId, False)
            Catch ex As Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
                Continue For
            End Try

            ' Cells are added in a fixed order: reference 0, name 1, empty image 2, actual 3,
            ' committed 4, unapproved 5, the two totals 6 and 7, revenue 8. OnCostGridCellClick
            ' relies on these indexes.
            row.Cells.Add(GridHelper.CreateTextCell(p.Reference))
            row.Cells.Add(GridHelper.CreateTextCell(p.Name))
            row.Cells.Add(GridHelper.CreateImageCell(Nothing))

            ' Only amounts above zero become link cells, matching the > 0 checks in the click
            ' handler. An amount of 0 or below is shown as plain text and clicking it does
            ' nothing.
            If pca.actualCosts > 0 Then
                row.Cells.Add(GridHelper.CreateLinkCell(Format(pca.actualCosts, StringLookup.GetString(-1251587867))))
            Else
                row.Cells.Add(GridHelper.CreateTextCell(Format(pca.actualCosts, StringLookup.GetString(-1251587867))))
            End If

            If pca.committedCosts > 0 Then
                row.Cells.Add(GridHelper.CreateLinkCell(Format(pca.committedCosts, StringLookup.GetString(-1251587867))))
            Else
                row.Cells.Add(GridHelper.CreateTextCell(Format(pca.committedCosts, StringLookup.GetString(-1251587867))))
            End If

            If pca.unapprovedCosts > 0 Then
                row.Cells.Add(GridHelper.CreateLinkCell(Format(pca.unapprovedCosts, StringLookup.GetString(-1251587867))))
            Else
                row.Cells.Add(GridHelper.CreateTextCell(Format(pca.unapprovedCosts, StringLookup.GetString(-1251587867))))
            End If

            ' Both totals are always plain text cells, because the click handler returns at once
            ' for columns 6 and 7.
            Dim totalCostsNoTaxNoBudget As Decimal = pca.getTotalCosts(True, False)
            row.Cells.Add(GridHelper.CreateTextCell(Format(totalCostsNoTaxNoBudget, StringLookup.GetString(-1251587867))))

            Dim totalCostsNoTax As Decimal = pca.getTotalCosts(True, True)
            row.Cells.Add(GridHelper.CreateTextCell(Format(totalCostsNoTax, StringLookup.GetString(-1251587867))))

            If pca.revenue > 0 Then
                row.Cells.Add(GridHelper.CreateLinkCell(Format(pca.revenue, StringLookup.GetString(-1251587867))))
            Else
                row.Cells.Add(GridHelper.CreateTextCell(Format(pca.revenue, StringLookup.GetString(-1251587867))))
            End If

            ' The analysis object is kept on the row so a later click can open its detail lists
            ' without looking the project up again.
            row.Tag = pca

            ItemsGrid2.Rows.Add(row)
        Next
    End Sub

    Private Sub OnCostGridCellClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Header cells report an index of -1, so clicks on them are ignored.
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Return
        Dim selectedIndex As Integer = cboPurchaseOrderSelection.SelectedIndex

        ' Only selection index 3 goes on to open details. The empty Case 3 simply leaves the
        ' Select, while 0, 1, 2 and every other index return.
        Select Case selectedIndex
            Case 0, 1, 2
                Return
            Case 3
            Case Else
                Return
        End Select

        ' The Tag is cast straight to ProjectCostAnalysis, so this only works when the grid holds
        ' rows built by LoadProjectCostGrid.
        Dim pca As ProjectCostAnalysis = CType(ItemsGrid2.Rows(e.RowIndex).Tag, ProjectCostAnalysis)

        ' For example, a row with committedCosts 250 clicked in column 4 opens the committed
        ' detail. With committedCosts 0 the same click does nothing, and columns 0 to 2 fall
        ' through without any action.
        Select Case e.ColumnIndex
            Case 6, 7
                Return
            Case 3
                If pca.actualCosts > 0 Then
                    ShowActualCostDetail(pca)
                End If
            Case 4
                If pca.committedCosts > 0 Then
                    ShowCommittedCostDetail(pca)
                End If
            Case 5
                If pca.unapprovedCosts > 0 Then
                    ShowUnapprovedCostDetail(pca)
                End If
            Case 8
                If pca.revenue > 0 Then
                    ShowRevenueDetail(pca)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Each Show method follows the same steps on a new modal FrmProjectCostDetail: size 80, 80,
    ''' load the project, set a heading of the formatted amount plus a lookup suffix, fill the grid,
    ''' then ShowDialog. Actual costs and revenue use PopulateActualCostGrid, passing True and False
    ''' respectively, while committed and unapproved costs use PopulateFutureCostGrid.
    ''' </summary>
    Private Sub ShowActualCostDetail(pca As ProjectCostAnalysis)
        Dim f As FrmProjectCostDetail = New FrmProjectCostDetail
        f.SetFormSize(80, 80)
        f.GetCompleteProject(pca.projectId)
        f.SetHeading(Format(pca.actualCosts, StringLookup.GetString(-1251587867)) & StringLookup.GetString(-1251657706))
        f.PopulateActualCostGrid(pca.actuals, True)
        f.ShowDialog()
    End Sub

    Private Sub ShowCommittedCostDetail(pca As ProjectCostAnalysis)
        Dim f As FrmProjectCostDetail = New FrmProjectCostDetail
        f.SetFormSize(80, 80)
        f.GetCompleteProject(pca.projectId)
        f.SetHeading(Format(pca.committedCosts, StringLookup.GetString(-1251587867)) & StringLookup.GetString(-1251657724))
        f.PopulateFutureCostGrid(pca.committed)
        f.ShowDialog()
    End Sub

    Private Sub ShowUnapprovedCostDetail(pca As ProjectCostAnalysis)
        Dim f As FrmProjectCostDetail = New FrmProjectCostDetail
        f.SetFormSize(80, 80)
        f.GetCompleteProject(pca.projectId)
        f.SetHeading(Format(pca.unapprovedCosts, StringLookup.GetString(-1251587867)) & StringLookup.GetString(-1251655689))
        f.PopulateFutureCostGrid(pca.unapproved)
        f.ShowDialog()
    End Sub

    Private Sub ShowRevenueDetail(pca As ProjectCostAnalysis)
        Dim f As FrmProjectCostDetail = New FrmProjectCostDetail
        f.SetFormSize(80, 80)
        f.GetCompleteProject(pca.projectId)
        f.SetHeading(Format(pca.revenue, StringLookup.GetString(-1251587867)) & StringLookup.GetString(-1251655711))
        f.PopulateActualCostGrid(pca.revenueItems, False)
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each constructor sets a little more than the one before it. Anything a constructor does not
    ''' set keeps the field default: not sortable, NotSet alignment, width -1, visible.
    ''' </summary>
    Friend NotInheritable Class ColumnSpec
        Private HeaderText As String
        Private SortMode As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable
        Private Alignment As DataGridViewContentAlignment = DataGridViewContentAlignment.NotSet
        ''' <summary>
        ''' This stays -1 unless the four-argument constructor supplies a width.
        ''' </summary>
        Private Width As Single = -1
        Private Visible As Boolean = True

        Friend Sub New(name As String, columnSortMode As DataGridViewColumnSortMode)
            HeaderText = name
            SortMode = columnSortMode
        End Sub

        Friend Sub New(name As String, columnSortMode As DataGridViewColumnSortMode, columnAlignment As DataGridViewContentAlignment)
            HeaderText = name
            SortMode = columnSortMode
            Alignment = columnAlignment
        End Sub

        Friend Sub New(name As String, columnSortMode As DataGridViewColumnSortMode, columnAlignment As DataGridViewContentAlignment, columnWidth As Single)
            HeaderText = name
            SortMode = columnSortMode
            Alignment = columnAlignment
            Width = columnWidth
        End Sub

        ''' <summary>
        ''' This constructor sets only Visible, so HeaderText remains Nothing.
        ''' </summary>
        Friend Sub New(isVisible As Boolean)
            Visible = isVisible
        End Sub
    End Class

    Private NotInheritable Class PlaceholderState
        Public Sub New()
        End Sub
    End Class

End Class
