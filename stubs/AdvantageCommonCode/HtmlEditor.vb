' Stand-in for the maker's HTML editor (Advantage.HtmlEditor, not served): a window that edits a
' template's HTML as text and hands back the edited text.
Namespace Advantage.HtmlEditor

    Public Class AdvantageHtmlEditor
        Inherits System.Windows.Forms.Form

        Private ReadOnly htmlText As New System.Windows.Forms.TextBox With {.Multiline = True, .ScrollBars = System.Windows.Forms.ScrollBars.Both, .Dock = System.Windows.Forms.DockStyle.Fill, .AcceptsReturn = True, .AcceptsTab = True}

        Public Sub New(title As String)
            Text = title
            Size = New System.Drawing.Size(800, 600)
            StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Dim buttons As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Bottom, .Height = 32, .FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft}
            Dim cancelButton As New System.Windows.Forms.Button With {.Text = "Cancel", .DialogResult = System.Windows.Forms.DialogResult.Cancel}
            Dim saveButton As New System.Windows.Forms.Button With {.Text = "Save", .DialogResult = System.Windows.Forms.DialogResult.OK}
            buttons.Controls.AddRange(New System.Windows.Forms.Control() {cancelButton, saveButton})
            Controls.AddRange(New System.Windows.Forms.Control() {htmlText, buttons})
            AcceptButton = saveButton
            Me.CancelButton = cancelButton
        End Sub

        ''' <summary>Shows the HTML for editing; the edited HTML when saved, the HTML as given when cancelled.</summary>
        Public Function showHtmlForm(html As String, owner As System.Windows.Forms.IWin32Window) As String
            htmlText.Text = If(html, String.Empty)
            If ShowDialog(owner) = System.Windows.Forms.DialogResult.OK Then Return htmlText.Text
            Return html
        End Function
    End Class

End Namespace
