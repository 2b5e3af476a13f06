''' <summary>
''' The data editor: choose a table of the accounts and a record (by its number, or by the table's
''' key field), see its fields and change them.
''' </summary>
Public Class FrmDataEditor
    Inherits Form

    Friend lblTableName As New Label With {.Text = "Table", .Location = New Point(12, 15), .AutoSize = True}
    ''' <summary>
    ''' DropDownList allows only the added items to be chosen, and the Find handler casts
    ''' SelectedItem back to ExportTarget.
    ''' </summary>
    Friend WithEvents TablesCombo As New ComboBox With {.Location = New Point(110, 12), .Size = New Size(220, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend lblTypeCode As New Label With {.Text = "Key", .Location = New Point(12, 42), .AutoSize = True}
    Friend txtTypeCode As New TextBox With {.Location = New Point(110, 39), .Size = New Size(220, 20)}
    Friend lblTransactionNo As New Label With {.Text = "Record number", .Location = New Point(12, 69), .AutoSize = True}
    Friend txtTransactionNo As New TextBox With {.Location = New Point(110, 66), .Size = New Size(100, 20)}
    Friend lblTransactionRef As New Label With {.Text = "Reference", .Location = New Point(12, 96), .AutoSize = True}
    Friend txtTransactionRef As New TextBox With {.Location = New Point(110, 93), .Size = New Size(220, 20)}
    Friend WithEvents FocusButtonC As New Button With {.Text = "Find", .Location = New Point(350, 64), .AutoSize = True}
    Friend FieldsGrid As New DataGridView With {.Location = New Point(12, 124), .Size = New Size(560, 260), .AllowUserToAddRows = False, .RowHeadersVisible = False}
    ''' <summary>
    ''' Save stays disabled until a Find locates a record.
    ''' </summary>
    Friend WithEvents SaveButton As New Button With {.Text = "Save", .Location = New Point(12, 394), .AutoSize = True, .Enabled = False}
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .Location = New Point(100, 394), .AutoSize = True, .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' A late-bound accounts object whose MoveFirst, MoveNext, Fields, Edit and Update are resolved
    ''' at run time. The object from the last Find is reused by Save.
    ''' </summary>
    Private records As Object
    ''' <summary>
    ''' Zero means no record was found. Otherwise it holds the found RecordNumber, which Save passes
    ''' to Edit and Update.
    ''' </summary>
    Private recordNumber As Integer

    Public Sub New()
        Me.Text = "Data editor"
        Me.ClientSize = New Size(590, 430)
        FieldsGrid.Columns.Add("FieldColumn", "Field")
        FieldsGrid.Columns.Add("ValueColumn", "Value")
        FieldsGrid.Columns(0).ReadOnly = True
        FieldsGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.Controls.AddRange(New Control() {lblTableName, TablesCombo, lblTypeCode, txtTypeCode, lblTransactionNo, txtTransactionNo, lblTransactionRef, txtTransactionRef, FocusButtonC, FieldsGrid, SaveButton, CloseButton})
        Me.CancelButton = CloseButton
    End Sub

    ''' <summary>Offers the table (its name, key field and fields) for editing.</summary>
    Friend Sub addKVP(ByVal target As DataExporter.ExportTarget)
        TablesCombo.Items.Add(target)
        ' The first table added is selected, so the combo is not blank once any table has been
        ' added.
        If TablesCombo.SelectedIndex < 0 Then TablesCombo.SelectedIndex = 0
    End Sub

    ''' <summary>Turns the finding of records on or off.</summary>
    Friend Sub ActivateSearch(ByVal active As Boolean)
        ' Turns off the table choice and Find together; SaveButton is left as it is.
        TablesCombo.Enabled = active
        FocusButtonC.Enabled = active
    End Sub

    ''' <summary>
    ''' Finds the record through the open session: the record number when one is given, else the
    ''' first record whose key field is the key typed. Its fields fill the grid.
    ''' </summary>
    Private Sub FocusButtonC_Click(sender As Object, e As EventArgs) Handles FocusButtonC.Click
        Dim target = TryCast(TablesCombo.SelectedItem, DataExporter.ExportTarget)
        If target Is Nothing Then Return
        Dim wanted As Integer
        ' TryParse leaves wanted at 0 for empty or non-numeric text, so "abc" counts as no record
        ' number given.
        Integer.TryParse(txtTransactionNo.Text, wanted)
        ' Without a number, a key search needs both the typed key and the table's key field name
        ' (Window) to be non-empty.
        If wanted = 0 AndAlso (txtTypeCode.Text = String.Empty OrElse target.Window = String.Empty) Then
            MessageBox.Show("Enter a record number or a key.", Me.Text)
            Return
        End If
        Try
            ' A new object is created on each Find, and recordNumber is reset so a search that
            ' finds nothing leaves no earlier record behind.
            records = SageAccountsSession.GetAccountsObject(False, False).CreateObject(target.Parent)
            recordNumber = 0
            records.MoveFirst()
            ' The first record is tested before MoveNext is called. The loop stops at the first
            ' match or when MoveNext returns False.
            Do
                ' The number takes priority over the key. With wanted = 5, only RecordNumber 5
                ' matches, whatever key is typed. The key field's value is compared to the typed
                ' text as a string.
                If (wanted <> 0 AndAlso CInt(records.RecordNumber) = wanted) OrElse (wanted = 0 AndAlso CStr(records.Fields(target.Window).Value) = txtTypeCode.Text) Then
                    recordNumber = CInt(records.RecordNumber)
                    Exit Do
                End If
            Loop While records.MoveNext
        Catch ex As Exception
            ' Any failure of the session or of the record access is shown, and the handler returns
            ' before the grid is touched.
            MessageBox.Show(ex.Message, Me.Text)
            Return
        End Try
        FieldsGrid.Rows.Clear()
        SaveButton.Enabled = recordNumber <> 0
        If recordNumber = 0 Then
            MessageBox.Show("No such record.", Me.Text)
            Return
        End If
        ' The found number is written back to the box, so the next Find with unchanged boxes goes
        ' by number rather than by key.
        txtTransactionNo.Text = recordNumber.ToString()
        For Each field In target.Spreadsheets
            ' Rows follow the order of target.Spreadsheets. Column 0 holds the field name that
            ' Save uses to write each value back.
            FieldsGrid.Rows.Add(field, CStr(records.Fields(field).Value))
        Next
    End Sub

    ''' <summary>Writes the values in the grid to the record found.</summary>
    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        Try
            ' Fields are written only when Edit returns True; on False nothing changes and no
            ' message is shown.
            If records.Edit(recordNumber) Then
                For Each row As DataGridViewRow In FieldsGrid.Rows
                    ' Every grid row is written, including values the user did not change.
                    records.Fields(CStr(row.Cells(0).Value)).Value = row.Cells(1).Value
                Next
                records.Update(recordNumber)
            End If
        Catch ex As Exception
            ' An exception from Edit, from a field assignment or from Update is reported here.
            MessageBox.Show(ex.Message, Me.Text)
        End Try
    End Sub

End Class
