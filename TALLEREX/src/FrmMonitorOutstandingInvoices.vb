' Windows form that lets an administrator switch an outstanding-invoice monitor on and off with a
' two-position slider, choose the dates it works from, and send invoice-chasing or statement
' emails on demand. Load fills the customer drop-down after a permission check. The run button
' sends invoice emails for every customer or only the chosen one, and the refresh button sends
' statements for all. Slider, label and button handlers share the WasHere flag through
' HandleRecursion and Finished, so a handler that changes the slider does not run itself again.
' The date links write derived dates to Settings and are disabled while the monitor is on.
Imports System.Windows.Forms
Imports CustomerFunctions
Imports AdvantageCommonCode

Public Class FrmMonitorOutstandingInvoices : Inherits AdvantageControls.FrmAdvantageBaseForm
    ''' <summary>
    ''' Both start as Date.MinValue until ShowStartDate, ShowEndDate or a date link sets them; the
    ''' date dialogs preselect whatever these hold.
    ''' </summary>
    Dim FromDate As Date = Nothing
    Dim ToDate As Date = Nothing

    ''' <summary>
    ''' Busy flag shared by every handler here; HandleRecursion sets it and Finished clears it.
    ''' </summary>
    Private WasHere As Boolean = False


    Friend Sub ShowStartDate(SelectedDate As Date)
        FromDate = SelectedDate
        Me.StartDateLabel.Text = "Invoices Oustanding for longer than: " + FromDate.ToString("dd/MMM/yyyy")
    End Sub

    Friend Sub ShowEndDate(SelectedDate As Date)
        ToDate = SelectedDate
        Me.EndDateLabel.Text = "Lastly Involved Account Manager: " + ToDate.ToString("dd/MMM/yyyy")
    End Sub

    ''' <summary>
    ''' If another handler holds the flag, the slider is flipped to its opposite end and the flag is
    ''' left held, so the ValueChanged raised by that flip returns at its own guard. When nothing
    ''' holds the flag, it is taken and released at once and nothing else changes.
    ''' </summary>
    Private Sub TrackBar_Scroll(ByVal sender As TrackBar, ByVal e As System.EventArgs) Handles StatusSlider.Scroll
        If Not HandleRecursion() Then
            If sender.Value = sender.Minimum Then
                sender.Value = sender.Maximum
            Else
                sender.Value = sender.Minimum
            End If
            Return
        End If

        Finished()
    End Sub

    ''' <summary>
    ''' Acts only at the two ends: the minimum shows the red state and stops the monitor thread, and
    ''' the maximum shows the green state and starts monitoring with this form. The flag stays held
    ''' while ShowFirstState or ShowSecondState reassigns the slider value, so any ValueChanged that
    ''' raises returns at the guard.
    ''' </summary>
    Private Sub TrackBar_ValueChanged(ByVal sender As TrackBar, ByVal e As System.EventArgs) Handles StatusSlider.ValueChanged
        If Not HandleRecursion() Then
            Return
        End If

        Select Case sender.Value
            Case sender.Minimum
                ShowFirstState()
                OutstandingInvoiceJob.StopMonitorThread()
            Case sender.Maximum
                ShowSecondState()
                OutstandingInvoiceJob.StartMonitorFromForm(Me)
        End Select

        Finished()
    End Sub

    ''' <summary>
    ''' Writes 0 to the slider, so this matches the Minimum case in TrackBar_ValueChanged only when
    ''' the minimum is 0; the date links are enabled only in this state.
    ''' </summary>
    Friend Sub ShowFirstState()
        Me.FirstStatusLabel.BackColor = System.Drawing.Color.Red
        Me.FirstStatusLabel.ForeColor = System.Drawing.Color.Black

        Me.SecondStatusLabel.BackColor = Color.Transparent
        Me.SecondStatusLabel.ForeColor = Color.Gray

        Me.StatusSlider.Value = 0
        Me.StartDateLink.Enabled = True
        Me.EndDateLink.Enabled = True

    End Sub

    ''' <summary>
    ''' Writes 1, matching the Maximum case only when the maximum is 1, and disables the date links
    ''' so dates cannot change while monitoring.
    ''' </summary>
    Friend Sub ShowSecondState()
        Me.FirstStatusLabel.BackColor = Color.Transparent
        Me.FirstStatusLabel.ForeColor = Color.Gray
        Me.SecondStatusLabel.BackColor = Color.Green
        Me.SecondStatusLabel.ForeColor = Color.Black

        Me.StatusSlider.Value = 1
        Me.StartDateLink.Enabled = False
        Me.EndDateLink.Enabled = False

    End Sub

    ''' <summary>
    ''' The flag is released before ShowFirstState, so if the slider was at 1, moving it to 0 raises
    ''' ValueChanged, which runs the Minimum case and stops the monitor thread; if it was already 0,
    ''' no event fires and only the colours are reapplied.
    ''' </summary>
    Private Sub FirstStatusLabel_Click(sender As Object, e As EventArgs) Handles FirstStatusLabel.Click
        If HandleRecursion() Then
            Finished()
            ShowFirstState()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern: moving the slider from 0 to 1 raises ValueChanged, which starts the monitor;
    ''' at 1 already, only the colours change.
    ''' </summary>
    Private Sub SecondStatusLabel_Click(sender As Object, e As EventArgs) Handles SecondStatusLabel.Click
        If HandleRecursion() Then
            Finished()
            ShowSecondState()
        End If
    End Sub

    '***************************************************************************************
    ' Name          : RunButton_Click
    ' Description   : This method runs the dunning letter process for all customers or for the selected customer only
    ' Inputs        : N/A
    ' Returns       : N/A
    ' Assumptions   : Mode must be confirmed and proved appropriate MSAdmin/ Admin access.
    '***************************************************************************************
    Private Sub RunButton_Click(sender As Object, e As EventArgs) Handles RunButton.Click
        If Not HandleRecursion() Then
            Return
        End If
        ' Holds the placeholder text when no customer is chosen, since Load places it at index 0.
        Dim Accref As String = CStr(Me.AccountComboBox.SelectedItem)

        Try
            ' When TryRunOperation returns False, nothing is sent and no message appears; the flag
            ' is still released at the end.
            If UpdateRunner.TryRunOperation(Constants.AccountFilter.MSAdmin) Then
                Cursor.Current = Cursors.WaitCursor

                ' Maps each customer to its outstanding header data for transaction type sdoSI.
                Dim ChasingItems = TransactionFunctions.GetOutstandingTransactions(Constants.AccountFilter.Current, TransactionFunctions.TransactionTypes.sdoSI)

                ' Now Filter out the supplied One

                If Not Accref = "Select Customer" Then
                    ' Keeps only the first customer whose ACCOUNT_REF equals the chosen reference;
                    ' with no match the extract stays empty and the send below receives an empty
                    ' dictionary.
                    Dim ChasingExtract As Dictionary(Of CustomerFunctions.Customer, List(Of HeaderData)) = New Dictionary(Of CustomerFunctions.Customer, List(Of HeaderData))
                    For Each cc In ChasingItems.Keys
                        If cc.ACCOUNT_REF = Accref Then
                            ChasingExtract.Add(cc, ChasingItems(cc))
                            Exit For
                        End If
                    Next
                    ChasingItems = ChasingExtract
                End If
                ' The first date selected in the calendar is passed to the send.
                OutstandingInvoiceJob.SendInvoiceEmails(ChasingItems, Me.InvoiceCalendar.SelectionStart, True)

                SageAccountsSession.CloseSession(False, True, False)
                Cursor.Current = Cursors.Arrow
                MessageBox.Show("Dunnings have been finished", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As RecoverableException
            Cursor.Current = Cursors.Arrow
            ' A RecoverableException with an empty message is dropped without a message box;
            ' otherwise it is shown and logged at INFO, while any other exception is shown and
            ' logged at ERROR.
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch eee As Exception
            Cursor.Current = Cursors.Arrow
            MessageBox.Show("An exception occurred: " + eee.Message + ". Please try again.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Logger.WriteLog(Logger.LogLevel.ERROR, eee.Message, 0, 0, 0)
        Finally
            Cursor.Current = Cursors.Arrow
        End Try
        ' Both catches handle the error and fall through to here, so the flag is released for the
        ' next click.
        Finished()
    End Sub

    '***************************************************************************************
    ' Name          : RefreshButton_Click
    ' Description   : This method runs the statement process for all customers based on a selected Date
    ' Inputs        : N/A
    ' Returns       : N/A
    ' Assumptions   : Mode must be confirmed and proved appropriate MSAdmin/ Admin access.
    '***************************************************************************************
    Private Sub RefreshButton_Click(sender As Object, e As EventArgs) Handles RefreshButton.Click
        If Not HandleRecursion() Then
            Return
        End If


        Try
            If UpdateRunner.TryRunOperation(Constants.AccountFilter.MSAdmin) Then
                Cursor.Current = Cursors.WaitCursor

                ' Unlike RunButton_Click, the customer drop-down is ignored and statements go to
                ' every customer with outstanding items.
                Dim ChasingItems = TransactionFunctions.GetOutstandingTransactions(Constants.AccountFilter.Current, TransactionFunctions.TransactionTypes.sdoSI)
                OutstandingInvoiceJob.SendStatementEmails(ChasingItems, Me.InvoiceCalendar.SelectionStart, True)

                SageAccountsSession.CloseSession(False, True, False)
                Cursor.Current = Cursors.Arrow
                MessageBox.Show("Dunnings have been finished", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As RecoverableException
            Cursor.Current = Cursors.Arrow
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch eee As Exception
            Cursor.Current = Cursors.Arrow
            MessageBox.Show("An exception occurred: " + eee.Message + ". Please try again.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Logger.WriteLog(Logger.LogLevel.ERROR, eee.Message, 0, 0, 0)
        Finally
            Cursor.Current = Cursors.Arrow
        End Try
        Finished()
    End Sub

    ''' <summary>
    ''' Stop recursive calls of event handlers. If the control is not 
    ''' already marked as running, then return true indicating that this
    ''' control wasn't already being handled.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function HandleRecursion() As Boolean
        ' Test-and-set: the first caller gets True and owns the flag until it calls Finished;
        ' every caller in between gets False.
        If Not WasHere Then
            WasHere = True
            Return True
        End If

        Return False
    End Function

    Private Sub Finished()
        'When the control has finished handling the event, mark it as completed.
        WasHere = False
    End Sub

    Private Sub FrmMonitorOutstandingInvoices_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim CustomerArray As List(Of CustomerFunctions.Customer) = Nothing

        ' First Access the Customer List
        Cursor.Current = Cursors.WaitCursor
        ' Progress shows 20 while customers load and is reset to 0 with an empty caption in
        ' Finally, whatever the outcome.
        ProgressReporter.ReportProgress(20, "Getting Customers", Nothing, Nothing, Nothing)
        Try
            If UpdateRunner.TryRunOperation(Constants.AccountFilter.MSAdmin) Then
                CustomerArray = CustomerFunctions.Customer.getCustomers(Constants.AccountFilter.Current, False, False, Constants.OpenStatus.All, Nothing)

                SageAccountsSession.CloseSession(False, True, False)
                Cursor.Current = Cursors.Arrow
            End If
        Catch ex As RecoverableException
            Cursor.Current = Cursors.Arrow
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Logger.WriteLog(Logger.LogLevel.INFO, ex.Message, 0, 0, 0)
            End If
        Catch eee As Exception
            Cursor.Current = Cursors.Arrow
            MessageBox.Show("An exception occurred: " + eee.Message + ". Please try again.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Logger.WriteLog(Logger.LogLevel.ERROR, eee.Message, 0, 0, 0)
        Finally
            Cursor.Current = Cursors.Arrow
            ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
        End Try
        ' Populate the Drop Down List 
        Me.AccountComboBox.Items.Clear()
        ' This text must match the string RunButton_Click compares against to mean all customers.
        ' If loading failed or TryRunOperation returned False, CustomerArray is still Nothing and
        ' the list holds only this entry.
        Me.AccountComboBox.Items.Add("Select Customer")
        Me.AccountComboBox.SelectedIndex = 0
        If CustomerArray IsNot Nothing Then
            For Each cust In CustomerArray
                Me.AccountComboBox.Items.Add(cust.ACCOUNT_REF)
            Next
        End If

    End Sub


    Private Sub FromDateLabelClick(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles StartDateLink.LinkClicked
        Dim x As New FrmSelectDate()

        ' Ensure the target value is selected in the calendar
        ' when it is opened.
        x.MonthCalendar1.SetSelectionRange(FromDate, FromDate)

        ' Limits the dialog to one day, so SelectionRange.Start is the single picked date.
        x.MonthCalendar1.MaxSelectionCount = 1

        x.ShowDialog()
        If x.Cancelled = False Then
            ' Runs only for a confirmed pick; a cancelled dialog leaves FromDate and the settings
            ' untouched.
            FromDate = x.MonthCalendar1.SelectionRange.Start

            ' Here we take one month from the fromdate ( so that the calculation is in effect retrospective.

            Dim NewToDate As Date = FromDate.AddMonths(-1)
            Dim Invdate As Integer = Settings.getNumericValue(Constants.settingInvoiceDayofMonth)
            ' If the picked day differs from the stored invoice day, the user is told and the
            ' stored day is overwritten; for example, a stored 1 with a pick on the 15th reports
            ' 1st versus 15th and saves 15.
            If FromDate.Day <> Invdate Then
                MessageBox.Show("Your Invoice date is defined in your ESI, this is the " + CStr(Invdate) + CommonUtilities.GetOrdinalSuffix(Invdate) +
                                " but the date you have selected is the " + CStr(FromDate.Day) + CommonUtilities.GetOrdinalSuffix(FromDate.Day),
                                "Date Mismatch", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Update the Settings to keep this consistent
                Settings.setValue(Constants.settingInvoiceDayofMonth, CStr(FromDate.Day))
            End If

            ' cJobAttn receives the date one month before the pick, with AddMonths clamping to
            ' month end, so a pick on the 31st stores the last day of a shorter previous month.
            ' The label still shows the picked date, and saveSettings then refreshRequired persist
            ' the change.
            Settings.setValue(Constants.cJobAttn, NewToDate)
            ShowStartDate(FromDate)
            Settings.saveSettings()
            Settings.refreshRequired()
        End If
    End Sub

    Private Sub ToDateLabelClick(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles EndDateLink.LinkClicked
        Dim x As New FrmSelectDate()

        ' Ensure the target value is selected in the calendar
        ' when it is opened.
        x.MonthCalendar1.SetSelectionRange(ToDate, ToDate)

        ' As for the start date, one day only, so SelectionRange.Start is the pick.
        x.MonthCalendar1.MaxSelectionCount = 1

        x.ShowDialog()
        If x.Cancelled = False Then
            ToDate = x.MonthCalendar1.SelectionRange.Start

            ' Here we minus 1 day from the ToDate ( so that the calculation is in effect retrospective.
            Dim NewToDate As Date = ToDate.AddDays(-1)
            ' cJobAttnTo receives the day before the pick, so picking the 1st stores the last day
            ' of the previous month, while the label shows the picked date itself.
            Settings.setValue(Constants.cJobAttnTo, NewToDate)
            ShowEndDate(ToDate)
            Settings.saveSettings()
            Settings.refreshRequired()
        End If
    End Sub



End Class
