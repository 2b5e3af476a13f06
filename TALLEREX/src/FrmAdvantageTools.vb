''' <summary>
''' The tools form: one button per batch repair tool (split nominal fix, net amount repair and the
''' three purchase-order fixes), with the progress the tools report to it. A tool that fails shows
''' its message here.
''' </summary>
Public Class FrmAdvantageTools
    Inherits Form

    ''' <summary>
    ''' The buttons are declared WithEvents so the Handles clauses below can bind their Click
    ''' handlers. Their tops step by 34 pixels (12, 46, 80, 114, 148) with 28-pixel heights, which
    ''' leaves a 6-pixel gap between buttons.
    ''' </summary>
    Friend WithEvents SplitNominalButton As New Button With {.Text = "Fix split nominal codes", .Location = New Point(12, 12), .Size = New Size(260, 28)}
    Friend WithEvents NetAmountButton As New Button With {.Text = "Repair purchase order net amounts", .Location = New Point(12, 46), .Size = New Size(260, 28)}
    Friend WithEvents NominalCodesButton As New Button With {.Text = "Set default purchase order nominals", .Location = New Point(12, 80), .Size = New Size(260, 28)}
    Friend WithEvents PostedOrdersButton As New Button With {.Text = "Mark purchase orders posted", .Location = New Point(12, 114), .Size = New Size(260, 28)}
    Friend WithEvents DepartmentsButton As New Button With {.Text = "Assign line item departments", .Location = New Point(12, 148), .Size = New Size(260, 28)}
    ''' <summary>
    ''' A Cancel DialogResult makes a click close the form when it is shown modally.
    ''' </summary>
    Friend WithEvents CloseButton As New Button With {.Text = "Close", .Location = New Point(12, 290), .DialogResult = DialogResult.Cancel}

    ' the split nominal fix reports here
    Friend lblProgress As New Label With {.Text = "Progress", .Location = New Point(290, 12), .AutoSize = True, .Visible = False}
    Friend ProgressBar1 As New ProgressBar With {.Location = New Point(290, 36), .Size = New Size(240, 20)}
    Friend Label1 As New Label With {.Location = New Point(290, 62), .Size = New Size(240, 20)}
    ' the purchase-order fixes report here
    Friend ProgressGroupBox As New GroupBox With {.Text = "Progress", .Location = New Point(290, 100), .Size = New Size(250, 80), .Visible = False}
    ''' <summary>
    ''' These coordinates are relative to ProgressGroupBox, because the constructor adds this bar
    ''' and the message label to the group box's Controls rather than to the form's.
    ''' </summary>
    Friend ProgressBar As New ProgressBar With {.Location = New Point(8, 20), .Size = New Size(230, 20)}
    Friend ProgressMessage As New Label With {.Location = New Point(8, 48), .Size = New Size(230, 20)}

    Public Sub New()
        Me.Text = "Tools"
        Me.ClientSize = New Size(560, 330)
        ProgressGroupBox.Controls.AddRange(New Control() {ProgressBar, ProgressMessage})
        Me.Controls.AddRange(New Control() {SplitNominalButton, NetAmountButton, NominalCodesButton, PostedOrdersButton, DepartmentsButton, CloseButton, lblProgress, ProgressBar1, Label1, ProgressGroupBox})
        ' Setting CancelButton lets the Esc key act as a click on Close.
        Me.CancelButton = CloseButton
    End Sub

    ''' <summary>
    ''' Every tool runs through here, so an exception from any tool becomes a warning box captioned
    ''' with the form's text ("Tools") instead of an unhandled exception.
    ''' </summary>
    Private Sub RunTool(ByVal tool As Action)
        Try
            tool()
        Catch ex As Exception
            ' The cursor is reset to the arrow before the message appears, so the box is not shown
            ' under whatever cursor was current when the tool threw.
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub SplitNominalButton_Click(sender As Object, e As EventArgs) Handles SplitNominalButton.Click
        ' The form is passed in so the tool can reach the progress controls declared above.
        RunTool(Sub() NominalUpdateRunner.RunNominalUpdate(Me))
    End Sub

    Private Sub NetAmountButton_Click(sender As Object, e As EventArgs) Handles NetAmountButton.Click
        ' AddressOf fits here only because RunRepairWithProgress matches Action, taking no
        ' arguments and returning nothing. Unlike the other tools, it is not handed this form.
        RunTool(AddressOf NetAmountRepair.RunRepairWithProgress)
    End Sub

    Private Sub NominalCodesButton_Click(sender As Object, e As EventArgs) Handles NominalCodesButton.Click
        ' All three purchase-order fixes receive the form, which gives them access to
        ' ProgressGroupBox and its bar and message label.
        RunTool(Sub() PurchaseOrderBatchTasks.UpdateNominalCodesWithProgress(Me))
    End Sub

    Private Sub PostedOrdersButton_Click(sender As Object, e As EventArgs) Handles PostedOrdersButton.Click
        RunTool(Sub() PurchaseOrderBatchTasks.MarkPostedOrdersWithProgress(Me))
    End Sub

    Private Sub DepartmentsButton_Click(sender As Object, e As EventArgs) Handles DepartmentsButton.Click
        RunTool(Sub() PurchaseOrderBatchTasks.AssignDepartmentsWithProgress(Me))
    End Sub

End Class
