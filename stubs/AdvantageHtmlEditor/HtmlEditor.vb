' Stand-in for the maker's HTML editor (Advantage.HtmlEditor, not served): the template's HTML is
' edited as text in a dialog. OK returns the edited HTML; closing otherwise cancels.
Imports AdvantageCommonCode

Namespace Advantage.HtmlEditor

    Public Class AdvantageHtmlEditor
        Public ReadOnly Property TemplateName As String

        Public Sub New(templateName As String)
            Me.TemplateName = templateName
        End Sub

        ''' <summary>Shows the HTML for editing; a cancelled edit throws a RecoverableException.</summary>
        Public Function showHtmlForm(html As String, owner As IWin32Window) As String
            Using form As New Form With {.Text = TemplateName, .Size = New Size(640, 480)}
                Dim box As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Text = If(html, String.Empty)}
                Dim ok As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                form.Controls.Add(box)
                form.Controls.Add(ok)
                form.AcceptButton = ok
                If form.ShowDialog(owner) <> DialogResult.OK Then Throw New RecoverableException()
                Return box.Text
            End Using
        End Function
    End Class

End Namespace
