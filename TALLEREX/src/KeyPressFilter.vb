''' <summary>
''' The key-press filters the code grids attach to their editing boxes: a code takes letters,
''' digits and the minus sign; a numeric code digits and the minus sign; a name or description any
''' printable character. Editing keys (backspace and the like) always pass. A refused key is
''' swallowed.
''' </summary>
Public Class KeyPressFilter

    Private Shared ReadOnly defaultFilter As New KeyPressFilter()

    Friend Shared Function GetDefault() As KeyPressFilter
        Return defaultFilter
    End Function

    Friend Sub CodeKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        e.Handled = Not (Char.IsLetterOrDigit(e.KeyChar) OrElse e.KeyChar = "-"c OrElse Char.IsControl(e.KeyChar))
    End Sub

    Friend Sub NumbersAndMinusSignOnly(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        e.Handled = Not (Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "-"c OrElse Char.IsControl(e.KeyChar))
    End Sub

    Friend Sub NameKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        e.Handled = Char.IsControl(e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back
    End Sub

    Friend Sub TextOnly(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        NameKeyPress(sender, e)
    End Sub

End Class

''' <summary>Where the code grids find the filters.</summary>
Partial Friend NotInheritable Class AppServices

    Friend NotInheritable Class KeyPressFilters
        Friend Shared Function GetDefault() As KeyPressFilter
            Return KeyPressFilter.GetDefault()
        End Function
    End Class

    Partial Friend NotInheritable Class MyForms
        Friend Shared Function GetKeyPressFilter() As KeyPressFilter
            Return KeyPressFilter.GetDefault()
        End Function
    End Class

End Class

''' <summary>The entry screen's names for the code and name filters.</summary>
Friend NotInheritable Class FrmEntry
    Friend Shared Sub CodeNames_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        KeyPressFilter.GetDefault().CodeKeyPress(sender, e)
    End Sub

    Friend Shared Sub CodeNames_EntryField_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        KeyPressFilter.GetDefault().NameKeyPress(sender, e)
    End Sub
End Class

''' <summary>The main window hands the grids the same filters.</summary>
Partial Class FrmMain
    Friend Sub CodeKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        KeyPressFilter.GetDefault().CodeKeyPress(sender, e)
    End Sub
    Friend Sub NC_Txt_Editing_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        KeyPressFilter.GetDefault().CodeKeyPress(sender, e)
    End Sub
    Friend Sub DescriptionKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        KeyPressFilter.GetDefault().NameKeyPress(sender, e)
    End Sub
End Class
