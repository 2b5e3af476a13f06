''' <summary>
''' The year-end fund and department fix: the adjustments that move the profit-and-loss totals of
''' a date range to their funds' accounts, built for the range chosen and then posted.
''' </summary>
Public Class FrmYearEndFundDeptFix
    Inherits Form

    Friend FromLabel As New Label With {.Text = "From", .Location = New Point(12, 15), .AutoSize = True}
    Friend FromPicker As New DateTimePicker With {.Location = New Point(60, 12), .Size = New Size(110, 20), .Format = DateTimePickerFormat.Short}
    Friend ToLabel As New Label With {.Text = "To", .Location = New Point(180, 15), .AutoSize = True}
    Friend ToPicker As New DateTimePicker With {.Location = New Point(210, 12), .Size = New Size(110, 20), .Format = DateTimePickerFormat.Short}
    Friend WithEvents BuildButton As New Button With {.Text = "Build", .Location = New Point(330, 10), .AutoSize = True}
    Friend AdjustmentsGrid As New DataGridView With {.Location = New Point(12, 42), .Size = New Size(560, 260), .AllowUserToAddRows = False, .ReadOnly = True, .RowHeadersVisible = False}
    ''' <summary>
    ''' Post starts disabled. Build enables it only when it made at least one adjustment.
    ''' </summary>
    Friend WithEvents PostButton As New Button With {.Text = "Post", .Location = New Point(12, 312), .AutoSize = True, .Enabled = False}
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .Location = New Point(100, 312), .AutoSize = True, .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' The adjustments from the last Build, which the grid shows and Post posts.
    ''' </summary>
    Private adjustments As New List(Of HeaderData)

    Public Sub New()
        Me.Text = "Year end fund and department fix"
        Me.ClientSize = New Size(590, 350)
        For Each heading In {"Type", "Nominal", "Date", "Net", "Details"}
            AdjustmentsGrid.Columns.Add(heading & "Column", heading)
        Next
        Me.Controls.AddRange(New Control() {FromLabel, FromPicker, ToLabel, ToPicker, BuildButton, AdjustmentsGrid, PostButton, CloseButton})
        Me.CancelButton = CloseButton
    End Sub

    Private Sub BuildButton_Click(sender As Object, e As EventArgs) Handles BuildButton.Click
        ' Old rows are cleared first, so a failed build leaves no stale adjustments on screen.
        AdjustmentsGrid.Rows.Clear()
        Try
            ' .Date drops the time of day, so both ends of the range are whole dates.
            adjustments = YearEndFundDeptData.BuildFixHeaders(FromPicker.Value.Date, ToPicker.Value.Date)
        Catch ex As Exception
            ' On failure the list is emptied, so Post stays disabled and earlier adjustments
            ' cannot be posted.
            adjustments = New List(Of HeaderData)
            MessageBox.Show(ex.Message, Me.Text)
        End Try
        For Each header In adjustments
            ' The Nominal column shows the header's BANK_CODE.
            AdjustmentsGrid.Rows.Add(header.type, header.BANK_CODE, header.[DATE].ToShortDateString(), header.NET_AMOUNT, header.DETAILS)
        Next
        PostButton.Enabled = adjustments.Count > 0
    End Sub

    Private Sub PostButton_Click(sender As Object, e As EventArgs) Handles PostButton.Click
        Dim problems As New List(Of String)
        For Each header In adjustments
            Try
                ' Each header is posted with the YearEnd filter and saveHeader True, so the header
                ' record is written as well as its splits. An exception skips only that header.
                problems.AddRange(header.createTransactionPost(TALLEREX.Constants.AccountFilter.YearEnd, True))
            Catch ex As Exception
                problems.Add(ex.Message)
            End Try
        Next
        ' A single message shows either success or every problem, one per line.
        MessageBox.Show(If(problems.Count = 0, "The adjustments are posted.", String.Join(vbNewLine, problems)), Me.Text)
        ' Post is disabled even when there were problems, so posting again needs a new Build.
        PostButton.Enabled = False
    End Sub

End Class
