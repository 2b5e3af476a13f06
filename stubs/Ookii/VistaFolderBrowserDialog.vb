' Stands in for Ookii.Dialogs (not served here): its folder picker, over the Windows Forms
' FolderBrowserDialog.
Imports System.Windows.Forms

Namespace Ookii.Dialogs

    Public Class VistaFolderBrowserDialog

        Public Property SelectedPath As String = String.Empty
        Public Property Description As String = String.Empty

        Public Function ShowDialog() As DialogResult
            Using dialog As New FolderBrowserDialog With {.SelectedPath = SelectedPath, .Description = Description}
                Dim result = dialog.ShowDialog()
                If result = DialogResult.OK Then SelectedPath = dialog.SelectedPath
                Return result
            End Using
        End Function

    End Class

End Namespace
