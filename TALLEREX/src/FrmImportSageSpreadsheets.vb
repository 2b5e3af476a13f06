' Provides a form for importing a chosen folder and watching its progress. Browse fills the path
' box, and Import checks that the folder exists before passing it to CellClassifier.ImportFolder.
' UpdateProgress sets the progress bar and status text. The log box is capped at 500 lines, stays
' scrolled to its end, and copies its newest non-blank line to Logger at TRACE level.
Imports System.Linq
Imports System.Windows.Forms

Partial Public Class FrmImportSageSpreadsheets

    Private Sub FrmImportSageSpreadsheets_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    End Sub

    Friend Sub UpdateProgress(ByVal perc As Double, ByVal message As String)
        ' CInt rounds to the nearest integer, with halves going to even, so 42.5 becomes 42 and
        ' 43.5 becomes 44. The result must be within the progress bar's range, or setting Value
        ' throws.
        Dim percentage As Integer = CInt(perc)
        Me.importProgress.Value = percentage
        Me.statusLabel.Text = message
    End Sub

    Private Sub browseButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles browseButton.Click
        Dim fb = New Ookii.Dialogs.VistaFolderBrowserDialog()
        Dim ret As DialogResult = fb.ShowDialog()
        ' Any result other than Cancel replaces the path box text.
        If Not ret = DialogResult.Cancel Then
            Me.pathTextBox.Text = fb.SelectedPath
        End If
    End Sub

    Private Sub importButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles importButton.Click
        Dim dirText As String = Me.pathTextBox.Text
        ' Nothing, empty or nonexistent paths stop here with a message instead of starting an
        ' import.
        If Not dirText Is Nothing AndAlso Not dirText.Equals(String.Empty) AndAlso IO.Directory.Exists(dirText) Then
            CellClassifier.ImportFolder(Me.pathTextBox.Text)
        Else
            MessageBox.Show("Please select a valid directory.")
        End If
    End Sub

    Private trimmingLog As Boolean

    Private Sub logTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles logTextBox.TextChanged
        If trimmingLog Then Return
        ' Keeps the log to 500 lines by cutting the oldest text through the first carriage return.
        ' Setting Text raises this handler again; that nested call returns at once.
        trimmingLog = True
        Try
            Do While Me.logTextBox.Lines.Length > 500
                Dim content = Me.logTextBox.Text
                ' For "a\r\nb", IndexOf returns 1 and two characters are removed, leaving "\nb".
                content = content.Remove(0, content.IndexOf(vbCr) + 1)
                Me.logTextBox.Text = content
            Loop
        Finally
            trimmingLog = False
        End Try

        ' Scans from the last line backwards and logs only the newest non-blank line, once per
        ' text change.
        For i = Me.logTextBox.Lines.Count - 1 To 0 Step -1
            If Not Me.logTextBox.Lines(i).Trim() = String.Empty Then
                Logger.WriteLog(Logger.LogLevel.TRACE, Me.logTextBox.Lines(i), 0, 0, 0)
                Exit For
            End If
        Next
        ' Moving the caret to the end and scrolling keeps the newest log text in view.
        Me.logTextBox.SelectionStart = Me.logTextBox.Text.Length
        Me.logTextBox.ScrollToCaret()
    End Sub

    Private Sub closeButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles closeButton.Click
        Me.Close()
    End Sub

End Class
