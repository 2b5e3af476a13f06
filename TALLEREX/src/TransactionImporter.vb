' Opens an accounts session, shows the transaction import form, and closes the session again in a
' Finally block. A module-level list holds pending import records, and every form reset empties
' it. ShowImportForm turns a cancelled dialog into a RecoverableException, which passes through
' the logging catch in ImportTransactions to the caller. SaveAffectedCharityFunds is separate: it
' asks the user before saving the funds that given transactions affect back to the fund data file.
Imports AdvantageCommonCode

Friend Module TransactionImporter

#Region "CLASSES"
    ''' <summary>
    ''' Class to store transaction information
    ''' </summary>
    ''' <remarks></remarks>
    Friend NotInheritable Class ImportRecord
        Private m_reference As String
        Private m_dateEntered As Decimal
        Private m_dateDue As Decimal
        Private m_total As Decimal
        Private m_source As Integer

        ''' <summary>
        ''' Create an instance
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class

#End Region

#Region "GLOBALS"
    ''' <summary>
    ''' Module-level, so it lives for the whole run; ResetImportForm clears it together with the
    ''' grid.
    ''' </summary>
    Friend PendingTransactions As New List(Of ImportRecord)
#End Region

#Region "Transaction Import"
    ''' <summary>
    ''' Opens the accounts data and displays the import screen for transactions
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ImportTransactions()
        Cursor.Current = Cursors.WaitCursor
        SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.Standard, False, 0, 0, False, False)
        Try
            ShowImportForm()
        Catch ex As Exception
            ' Logs the type and message and rethrows, so a cancel's RecoverableException is logged
            ' too before it reaches the caller.
            Logger.WriteLog(Logger.LogLevel.WARNING, ex.GetType().ToString() & "" & ex.Message, 0, 0, 0)
            Throw
        Finally
            ' Runs after the form closes, whether it was confirmed, cancelled or threw, so
            ' progress is cleared and the session closed each time.
            Cursor.Current = Cursors.Arrow
            ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub

    Private Sub ShowImportForm()
        Dim importForm As New FrmTransactionsToImport

        'Initialise the form
        ResetImportForm(importForm)

        'Set the form's text
        importForm.Text = ""

        'Show the form
        If importForm.ShowDialog() = DialogResult.Cancel Then

            Throw New RecoverableException

        End If
    End Sub

    ''' <summary>
    ''' Clears the grid and the pending list together so they stay matched. It leaves show/hide
    ''' hidden and import disabled.
    ''' </summary>
    Friend Sub ResetImportForm(importForm As FrmTransactionsToImport)
        importForm.dgvData.Rows.Clear()
        importForm.dgvData.Refresh()
        PendingTransactions.Clear()
        importForm._btShowHide_Base.Visible = False
        importForm._btImport_Base.Enabled = False
    End Sub

    Friend Sub SaveAffectedCharityFunds(transactions As List(Of HeaderData), isReversal As Boolean, transactionType As Short)
        Dim affectedFunds As Dictionary(Of Integer, CharityFundFunctions.CharityFund) = CharityFundFunctions.CharityFund.getFundsAffectedByTransactions(transactions, isReversal, transactionType)
        ' AndAlso means the question is asked only when at least one fund is affected.
        If affectedFunds.Count > 0 AndAlso MessageBox.Show("", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                CharityFundFunctions.CharityFund.saveAffectedFundsBackToFundDtaFile(affectedFunds)
                MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Catch ex As VersionNotSupportedException
                MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Catch ex As Exception
                Logger.WriteLog(Logger.LogLevel.ERROR, "" & ex.ToString(), 0, 0, 0)
                MessageBox.Show("" & ex.Message & "", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
    End Sub
#End Region

End Module
