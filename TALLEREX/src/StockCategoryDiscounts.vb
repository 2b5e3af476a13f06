Imports AdvantageCommonCode
Imports AdvantageCommonCode.TransportClasses

Partial Friend Module Discounts

    Partial Friend NotInheritable Class DiscountLevel
        ''' <summary>True for a percentage a discount cannot take: below 0 or above 100.</summary>
        Friend Shared Function IsInvalidPercent(percent As Decimal) As Boolean
            ' Both bounds are allowed: 0 and 100 return False, while -0.5 or 100.5 return True.
            Return percent < 0 OrElse percent > 100
        End Function
    End Class

End Module

''' <summary>
''' The quantity-break discounts of each stock category: ten quantity and percentage pairs a row,
''' checked as discount schedules and kept by the maker's server.
''' </summary>
Friend NotInheritable Class FrmStockCategoryDiscountScheduling
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>
    ''' The same object name is asked for on load and sent with the value on save, so saving
    ''' replaces what ShowSchedules reads.
    ''' </summary>
    Private Const ServerName As String = "stockCategoryDiscountSchedules"
    Private ReadOnly schedulesGrid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = True}
    Private ReadOnly saveButton As New Button With {.Text = "Save", .Dock = DockStyle.Bottom}

    Friend Sub New()
        Text = "Stock category discounts"
        Size = New Size(900, 400)
        ' Column 0 holds the category and columns 1 to 20 alternate quantity and percent, so pair
        ' i sits at columns 2i-1 and 2i; ShowSchedules and ReadSchedules both rely on this order.
        schedulesGrid.Columns.Add("Category", "Category")
        For i = 1 To 10
            schedulesGrid.Columns.Add("Quantity" & i, "Qty " & i)
            schedulesGrid.Columns.Add("Percent" & i, "% " & i)
        Next
        Controls.Add(schedulesGrid)
        Controls.Add(saveButton)
        AddHandler saveButton.Click, Sub() SaveSchedules()
        AddHandler Load, Sub() ShowSchedules()
    End Sub

    Private Sub ShowSchedules()
        Dim reply = ServerCommunication.MakerServer.Answer(New Newtonsoft.Json.Linq.JObject From {{"objectName", ServerName}})
        ' With no stored value the grid stays empty.
        If reply("objectValue") Is Nothing Then Return
        For Each schedule In Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of TransportCategoryDiscountSchedule))(CStr(reply("objectValue")))
            Dim cells As New List(Of Object) From {schedule.productCategoryId}
            ' Ordering by levelId puts each level's pair in its matching columns.
            For Each level In schedule.levels.OrderBy(Function(l) l.levelId)
                cells.Add(level.quantity) : cells.Add(level.discountPerc)
            Next
            schedulesGrid.Rows.Add(cells.ToArray())
        Next
    End Sub

    ''' <summary>The rows as schedules; a row whose percentages a schedule refuses raises ArgumentException.</summary>
    Friend Function ReadSchedules() As List(Of TransportCategoryDiscountSchedule)
        Dim result As New List(Of TransportCategoryDiscountSchedule)
        For Each row As DataGridViewRow In schedulesGrid.Rows
            ' AllowUserToAddRows keeps a blank entry row at the end, which is not a schedule.
            If row.IsNewRow Then Continue For
            ' Val takes the leading number of the cell text, so "5 units" reads as 5 and text with
            ' no leading number as 0; values(0) and values(1) are level 0's quantity and percent.
            Dim values = Enumerable.Range(1, 20).Select(Function(c) CDec(Val(row.Cells(c).Value))).ToArray()
            ' Building the schedule runs its check, and a refused row stops the read, so
            ' SaveSchedules sends nothing.
            Dim checked As New Discounts.DiscountSchedule(CStr(row.Cells(0).Value), values)
            result.Add(New TransportCategoryDiscountSchedule With {.productCategoryId = CInt(Val(row.Cells(0).Value)),
                       .levels = Enumerable.Range(0, 10).Select(Function(l) New TransportCategoryDiscountLevel With {.levelId = l, .quantity = values(l * 2), .discountPerc = values(l * 2 + 1)}).ToList()})
        Next
        Return result
    End Function

    Private Sub SaveSchedules()
        Try
            ServerCommunication.MakerServer.Answer(New Newtonsoft.Json.Linq.JObject From {{"objectName", ServerName}, {"objectValue", Newtonsoft.Json.JsonConvert.SerializeObject(ReadSchedules())}})
            ' Close runs only after the server call returns without an ArgumentException.
            Close()
        Catch ex As ArgumentException
            ' The form stays open with the rows as typed, so they can be corrected and saved
            ' again.
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
