''' <summary>
''' The data searcher: the records of a data set of the accounts whose field holds the value typed.
''' </summary>
Public Class FrmDataSearcher
    Inherits Form

    Friend DataSetLabel As New Label With {.Text = "Data set", .Location = New Point(12, 15), .AutoSize = True}
    ''' <summary>
    ''' The default DropDown style also lets a name be typed, and the search uses the combo's Text
    ''' rather than SelectedItem.
    ''' </summary>
    Friend DataSetCombo As New ComboBox With {.Location = New Point(90, 12), .Size = New Size(200, 21)}
    Friend FieldLabel As New Label With {.Text = "Field", .Location = New Point(12, 42), .AutoSize = True}
    Friend FieldBox As New TextBox With {.Location = New Point(90, 39), .Size = New Size(200, 20)}
    Friend ValueLabel As New Label With {.Text = "Value", .Location = New Point(12, 69), .AutoSize = True}
    Friend ValueBox As New TextBox With {.Location = New Point(90, 66), .Size = New Size(200, 20)}
    Friend WithEvents SearchButton As New Button With {.Text = "Search", .Location = New Point(310, 64), .AutoSize = True}
    Friend ResultsList As New ListBox With {.Location = New Point(12, 96), .Size = New Size(460, 240)}
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .Location = New Point(12, 346), .AutoSize = True, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Data searcher"
        Me.ClientSize = New Size(490, 380)
        ' Each table's Parent is added as an Object, so the combo shows its ToString.
        DataSetCombo.Items.AddRange(DataExporter.Tables.Select(Function(t) CObj(t.Parent)).ToArray())
        Me.Controls.AddRange(New Control() {DataSetLabel, DataSetCombo, FieldLabel, FieldBox, ValueLabel, ValueBox, SearchButton, ResultsList, CloseButton})
        Me.CancelButton = CloseButton
    End Sub

    Private Sub SearchButton_Click(sender As Object, e As EventArgs) Handles SearchButton.Click
        ' Cleared first so that results from an earlier search don't mix in.
        ResultsList.Items.Clear()
        Try
            ' The data set, field name and value are passed as text. Each object returned becomes
            ' one list item, shown by its ToString.
            For Each found In SearchWorkflow.FindMatchingObjects(DataSetCombo.Text, FieldBox.Text, ValueBox.Text)
                ResultsList.Items.Add(found)
            Next
            ' A message row appears instead of an empty list, in the same list as the results.
            If ResultsList.Items.Count = 0 Then ResultsList.Items.Add("No record matches.")
        Catch ex As Exception
            ' On an error, the message is added after any results already listed.
            ResultsList.Items.Add(ex.Message)
        End Try
    End Sub

End Class
