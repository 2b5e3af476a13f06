''' <summary>
''' The sales consultants told when a customer nears its credit limit, and at what share of the limit.
''' </summary>
Friend NotInheritable Class FrmConfigureCreditLimitThresholdNotifications
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>
    ''' Adding rows is allowed, so the grid keeps a trailing new row, and getList skips it.
    ''' </summary>
    Private ReadOnly consultantsGrid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = True}
    Private ReadOnly okButton As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Friend Sub New()
        Text = "Credit limit notifications"
        Size = New Size(600, 350)
        consultantsGrid.Columns.Add("Name", "Name")
        consultantsGrid.Columns.Add("Email", "Email")
        consultantsGrid.Columns.Add("Threshold", "Threshold %")
        ' Columns 0 to 3 (name, email, threshold, notify) set the order that setList's Rows.Add
        ' and getList's cell indexes depend on.
        consultantsGrid.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Notify", .HeaderText = "Notify"})
        Controls.Add(consultantsGrid)
        Controls.Add(okButton)
        AddHandler okButton.Click, AddressOf OkButton_Click
    End Sub

    ''' <summary>
    ''' Every existing row is replaced. A Nothing list leaves the grid empty.
    ''' </summary>
    Friend Sub setList(list As List(Of SalesConsultant))
        consultantsGrid.Rows.Clear()
        For Each consultant In If(list, New List(Of SalesConsultant))
            consultantsGrid.Rows.Add(consultant.name, consultant.emailAddress, consultant.creditLimitThresholdPercent, consultant.notify)
        Next
    End Sub

    ''' <summary>The rows as consultants; a threshold must be a whole number from 0 to 100.</summary>
    Friend Function getList() As List(Of SalesConsultant)
        Dim list As New List(Of SalesConsultant)
        For Each row As DataGridViewRow In consultantsGrid.Rows
            If row.IsNewRow Then Continue For
            Dim threshold As Integer
            ' An empty cell gives Nothing, which fails TryParse. For example, "75" passes, while
            ' "75.5", "-1" and "101" throw.
            If Not Integer.TryParse(CStr(row.Cells(2).Value), threshold) OrElse threshold < 0 OrElse threshold > 100 Then
                Throw New FormatException("The threshold of " & CStr(row.Cells(0).Value) & " must be a whole number from 0 to 100.")
            End If
            ' A check box never set has a Nothing value, which is read as False.
            list.Add(New SalesConsultant With {.name = CStr(row.Cells(0).Value), .emailAddress = CStr(row.Cells(1).Value), .creditLimitThresholdPercent = threshold, .notify = CBool(If(row.Cells(3).Value, False))})
        Next
        Return list
    End Function

    Private Sub OkButton_Click(sender As Object, e As EventArgs)
        Try
            ' The result is built here only to validate the rows and is then discarded, so the
            ' caller reads the values with getList after OK. On a FormatException the message is
            ' shown and DialogResult stays unset, so the form stays open.
            getList()
            DialogResult = DialogResult.OK
        Catch ex As FormatException
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
