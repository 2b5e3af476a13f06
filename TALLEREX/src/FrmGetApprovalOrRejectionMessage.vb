''' <summary>
''' Dialog for a message when accepting or cancelling a purchase order: ApplyMode sets labels and
''' prefills text before showing, and GetEnteredMessage returns the text after OK.
''' </summary>
Public Class FrmGetApprovalOrRejectionMessage

    ''' <summary>
    ''' Stays Nothing unless OK is clicked, so closing the dialog another way leaves
    ''' GetEnteredMessage returning Nothing.
    ''' </summary>
    Private m_xml As String = Nothing

    Friend Function GetEnteredMessage() As String
        Return m_xml
    End Function

    Friend Sub ApplyMode(ByVal action As PurchaseOrderFunctions.PurchaseOrderApprovalAction, ByVal message As String)
        ' Any other action value keeps the designer's labels, but the message is still prefilled.
        Select Case action
            Case PurchaseOrderFunctions.PurchaseOrderApprovalAction.Approval
                TitleLabel.Text = "Accept This PO"
                PromptLabel.Text = "Use the box below to provide a message when accepting the PO."
                OkButton.Text = "Save Changes"
                Me.Text = "Add message when accepting"
            Case PurchaseOrderFunctions.PurchaseOrderApprovalAction.Rejection
                TitleLabel.Text = "Cancel This PO"
                PromptLabel.Text = "Use the box below to provide a message when cancelling the PO."
                OkButton.Text = "Save Message"
                Me.Text = "Add message upon rejecting"
        End Select

        MessageTextBox.Text = message

    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click

        m_xml = MessageTextBox.Text

        ' The text is saved before reporting OK, so a ShowDialog caller can read it once the
        ' dialog returns.
        DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

End Class
