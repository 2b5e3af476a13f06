' Shows a project's cost transactions in one grid, either actual costs and revenue or future costs
' still outstanding on orders. The caller sizes and centres the form, then loads the project by
' id. GetCompleteProject must run before SetHeading, because the heading reads the loaded
' project's reference. One populate method then fills the grid. Both populate methods share the
' same grid, and the future-cost version removes its first column, so the two layouts use
' different column positions.
Option Strict On
Public Class FrmProjectCostDetail

#Region " CLASS VARIABLES "

    ' PROJECT OBJECT
    Private costProject As ProjectFunctions.Project = Nothing

#End Region

#Region " FORM ENTRY "

    ''' <summary>
    ''' Percentages are of the primary screen's working area. For example, 80 on a 1600-pixel-wide
    ''' area gives a width of 1280, with CInt rounding any fraction.
    ''' </summary>
    Friend Sub SetFormSize(ByVal percentWidth As Decimal, ByVal percentHeight As Decimal)

        ' Set the size of the form as a ratio of the primary screen size
        Dim newFormWidth = CInt(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width * percentWidth / 100)
        Dim newFormHeight = CInt(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height * percentHeight / 100)
        Me.Size = New System.Drawing.Size(newFormWidth, newFormHeight)

        ' Set the location so it's centred
        Dim formLeft = (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width \ 2) - (Me.Width \ 2)
        ' Uses the form's size after it is set. With a 1600-wide area and a 1280-wide form, the
        ' left edge is 800 - 640 = 160.
        Dim formTop = (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height \ 2) - (Me.Height \ 2)
        Me.Location = New System.Drawing.Point(formLeft, formTop)

    End Sub

    ''' <summary>
    ''' If the lookup throws for any reason, the form falls back to the project with id 0. If that
    ''' lookup also throws, the exception reaches the caller.
    ''' </summary>
    Friend Sub GetCompleteProject(ByVal projectId As Integer)
        Try
            ' Set the project object
            costProject = ProjectFunctions.Project.getProjectFromList(projectId, True)
        Catch ex As Exception
            ' Unable to set the project object
            costProject = ProjectFunctions.Project.getProjectFromList(0, True)
        End Try
    End Sub

    ''' <summary>
    ''' Needs costProject to be set by GetCompleteProject first.
    ''' </summary>
    Friend Sub SetHeading(ByVal headingText As String)
        Me.lblHead.Text = costProject.Reference & " - " & headingText
    End Sub

    Friend Sub PopulateActualCostGrid(theCosts As List(Of ProjectFunctions.ProjectActualCostOrRevenue), _
                                      includeGroup As Boolean)

        ' Style the grid
        GridHelper.StyleGrid(Me.dgvHistory, False)
        ' Indices follow the cell order below: 7 is quantity and 10 is net amount, so numeric
        ' headers align right.
        Me.dgvHistory.Columns(7).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.dgvHistory.Columns(10).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        If includeGroup = False Then
            ' Cells for column 8, the cost code, are still added to each row, and only the column
            ' is hidden.
            Me.dgvHistory.Columns(8).Visible = False
        End If

        For Each tranCost As ProjectFunctions.ProjectActualCostOrRevenue In theCosts

            ' Add a row for the costs
            Dim newRow As New DataGridViewRow

            Dim tranNumberString = String.Empty
            ' A transaction number of zero is shown as a blank cell.
            If tranCost.tranNumber <> 0 Then
                tranNumberString = CStr(tranCost.tranNumber)
            End If

            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.projTranNumber))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranNumberString))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.tranType))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.accountRef))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.tranDate.ToString(My.Resources.BasicDateFormat)))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.reference))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.departmentNumber))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.quantity))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.costCodeRef))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.details))
            newRow.Cells.Add(GridHelper.CreateTextCell(Format(tranCost.netAmount, My.Resources.CurrencyFormat)))
            Me.dgvHistory.Rows.Add(newRow)

        Next

    End Sub

    Friend Sub PopulateFutureCostGrid(theCosts As List(Of ProjectFunctions.ProjectFutureCost))

        ' Style the grid
        GridHelper.StyleGrid(Me.dgvHistory, False)
        ' Removing the first column shifts every index down by one. The quantity and value columns
        ' become 6 and 9, and the first two columns take the order number and product code.
        Me.dgvHistory.Columns.RemoveAt(0)
        Me.dgvHistory.Columns(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.dgvHistory.Columns(9).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Adjust the headings
        Me.dgvHistory.Columns(0).HeaderText = "Tran No."
        Me.dgvHistory.Columns(1).HeaderText = "Code"

        For Each tranCost As ProjectFunctions.ProjectFutureCost In theCosts

            Dim costCode As String = Nothing
            ' If the cost code cannot be resolved, the cell is left empty.
            Try
                costCode = CostCodeFunctions.CostCode.getCostCodeFromList(tranCost.costCodeId, True).Reference
            Catch ex As Exception
                costCode = String.Empty

            End Try

            ' Add a row for the costs
            Dim newRow As New DataGridViewRow

            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.orderNumber))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.productCode))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.ACCOUNT_REF))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.orderDate.ToString(My.Resources.BasicDateFormat)))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.orderRef))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.DEPT_NUMBER))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.QTY_ORDER))
            newRow.Cells.Add(GridHelper.CreateTextCell(costCode))
            newRow.Cells.Add(GridHelper.CreateTextCell(tranCost.DESCRIPTION))
            ' Outstanding value is the uninvoiced quantity times unit price, less the discount as
            ' a percentage. For example, 10 ordered, 4 invoiced, price 5 and discount 20 gives 6 ×
            ' 5 × 80 / 100 = 24.
            newRow.Cells.Add(GridHelper.CreateTextCell(Format(((((tranCost.QTY_ORDER - tranCost.QTY_INVOICED) * tranCost.UNIT_PRICE) * (100 - tranCost.DISCOUNT_AMOUNT)) / 100), My.Resources.CurrencyFormat)))
            Me.dgvHistory.Rows.Add(newRow)

        Next

    End Sub

#End Region

End Class
