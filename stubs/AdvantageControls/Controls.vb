' Stand-in for the maker's AdvantageControls library (not served): plain Windows Forms
' subclasses for the base form and the controls the program's designers create.
Namespace AdvantageControls

    ''' <summary>The program's base window: the house colours on a plain form.</summary>
    Public Class FrmAdvantageBaseForm
        Inherits Form
    End Class

    ''' <summary>A drop-down list of records, optionally limited to its items.</summary>
    Public Class AdvantageDropdown
        Inherits ComboBox

        Public Property RestrictContentToListItems As Boolean
            Get
                Return DropDownStyle = ComboBoxStyle.DropDownList
            End Get
            Set(value As Boolean)
                DropDownStyle = If(value, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        ''' <summary>Shows the records; the given one, or else the first when asked, is selected.</summary>
        Public Sub populate(records As IEnumerable, selectFirst As Boolean, selected As Object)
            Items.Clear()
            For Each record In records
                Items.Add(record)
            Next
            If selected IsNot Nothing Then
                SelectedItem = selected
            ElseIf selectFirst AndAlso Items.Count > 0 Then
                SelectedIndex = 0
            End If
        End Sub
    End Class

End Namespace
