Imports System.ComponentModel
Imports System.Threading

Public Class FrmMessage

    Dim pTh As Thread = Nothing
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Friend Sub ShowMessage(ByVal msg As String)
        MessageLabel.Text = msg
        MessageLabel.AutoSize = True
        Dim nHeight As Integer = Me.Height
        Dim nWidth As Integer = Me.Width
        ' Centers the label in the form from the size AutoSize just gave it; a 300-wide form and a
        ' 100-wide label give Left 100.
        MessageLabel.Left = CInt((nWidth / 2) - (MessageLabel.Width / 2))
        MessageLabel.Top = CInt((nHeight / 2) - (MessageLabel.Height / 2))

        ' Manual is needed so the Location set below is kept when the dialog opens, centering it
        ' over FrmMain.
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(CInt(FrmMain.Location.X + ((FrmMain.Width - Me.Width) / 2)), _
           CInt(FrmMain.Location.Y + ((FrmMain.Height - Me.Height) / 2)))

        ' The modal dialog runs on its own thread so ShowMessage returns at once; StopThread ends
        ' it.
        pTh = New Thread(AddressOf RunDialogThread)
        pTh.Name = "SM Invoice"
        pTh.Start()

    End Sub
    Friend Sub RunDialogThread()
        Try
            Me.TopMost = True
            Me.ShowDialog()
        Catch ex As ThreadAbortException
            ' Reached when StopThread aborts the thread; the form is hidden here.
            Me.TopMost = False
            Me.WindowState = FormWindowState.Minimized
            Me.Visible = False
            Me.Hide()
        End Try
    End Sub
    Friend Sub StopThread()
        pTh.Abort()
        Try
            pTh.Priority = ThreadPriority.AboveNormal
        Catch ex As ThreadStateException
            ' The thread has already ended, so there is no priority to raise.
        End Try
        ' Blocks the caller until the dialog thread has finished.
        pTh.Join()
    End Sub

End Class
