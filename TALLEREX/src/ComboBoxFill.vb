''' <summary>
''' Repopulates a ComboBox from any sequence between BeginUpdate and EndUpdate, optionally selecting
''' the first item; FillComboBoxAndSelect fills without that selection and then selects a given
''' item.
''' </summary>
Friend Module ComboBoxFill

    Public Sub FillComboBox(Of T)(ByVal comboBox As ComboBox, ByVal items As IEnumerable(Of T), ByRef selectFirst As Boolean)
        ' A Nothing sequence leaves the items, text and selection as they were.
        If items IsNot Nothing Then
            Try
                comboBox.BeginUpdate()
                comboBox.ResetText()
                comboBox.Items.Clear()

                For Each item As T In items
                    comboBox.Items.Add(item)
                Next

                If selectFirst AndAlso comboBox.Items.Count > 0 Then
                    comboBox.SelectedItem = comboBox.Items(0)
                End If
            Finally
                comboBox.EndUpdate()
            End Try
        End If
    End Sub

    Public Sub FillComboBoxAndSelect(Of T)(ByVal comboBox As ComboBox, ByVal items As IEnumerable(Of T), ByVal selectedItem As T)
        FillComboBox(comboBox, items, False)
        comboBox.SelectedItem = selectedItem
    End Sub

End Module
