' Dialog that collects a new template name for the caller. OK rejects a blank name, or a name for
' which the customer reminder template lookup returns a record with a nonzero id. Otherwise it
' stores the trimmed name and closes. While the user types, the box turns red whenever the name
' matches an existing template.
Imports CreditControllerFunctions

Public Class FrmNewTemplate

    Private mUserResult As String
    Public Sub New()
        MyBase.New()

        mUserResult = vbNullString
        InitializeComponent()
    End Sub


#Region " Events "

    Private Sub CreateNewTemplate(sender As Object, e As EventArgs) Handles OkButton.Click

        Dim lstrUserInput As String = Me.TemplateNameTextBox.Text.Trim

        If lstrUserInput = String.Empty Then
            MessageBox.Show("Template name can not be blank.", "New Template", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Clearing DialogResult keeps any button-assigned result from closing the form, so the
            ' user can retype.
            Me.DialogResult = DialogResult.None
            Return
        End If

        Dim m As DcEmailTemplate = DcEmailTemplate.getCustomerReminderEmailTemplateByName(lstrUserInput)
        ' A lookup returning Nothing or an id of 0 both count as no existing template.
        If Not m Is Nothing AndAlso m.id <> 0 Then
            MessageBox.Show("Template name already exist, another template name required", "Template name", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DialogResult = DialogResult.None
            Return
        End If

        mUserResult = Me.TemplateNameTextBox.Text.Trim

        Me.Close()
    End Sub

    Private Sub CheckForDuplicates(sender As Object, e As EventArgs) Handles TemplateNameTextBox.TextChanged
        CheckForDuplicates()
    End Sub
#End Region

#Region " Methods "
    Private Sub CheckForDuplicates()
        ' This lookup runs on every text change, including when the text is empty.
        Dim m As DcEmailTemplate = DcEmailTemplate.getCustomerReminderEmailTemplateByName(Me.TemplateNameTextBox.Text.Trim())
        If Not m Is Nothing AndAlso m.id <> 0 Then
            setColor(False)
            Return
        End If
        setColor()
    End Sub
    Private Sub setColor(Optional ByVal ok As Boolean = True)
        If ok Then
            TemplateNameTextBox.BackColor = Color.White
        Else
            TemplateNameTextBox.BackColor = Color.Red
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Setting the text fires TextChanged, so the duplicate colouring updates. GetTemplateName
    ''' returns this preset even if OK never succeeds.
    ''' </summary>
    Friend Sub SetTemplateName(ByVal value As String)
        mUserResult = value
        Me.TemplateNameTextBox.Text = mUserResult
    End Sub
    Friend Function GetTemplateName() As String
        Return mUserResult
    End Function

End Class
