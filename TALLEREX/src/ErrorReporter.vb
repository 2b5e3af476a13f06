''' <summary>
''' Logs the accounts session on from the stored settings and reports the outcome, either in message
''' boxes for an interactive run or as log file entries for a batch run. RunWithLogging performs the
''' logon and, after reporting any exception, turns it into a False result. RunAndNotify calls it
''' interactively, shows an information message only after a successful logon and then logs the
''' session off again.
''' </summary>
Module ErrorReporter

#Region "update status"

    ''' <summary>
    ''' Wrapper for RunWithLogging.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub RunAndNotify()
        ' Any exception raised here, including one from the message box or LogOff, is caught and
        ' discarded, so the caller gets no result from this method.
        Try
            ' The log path is passed empty because only a BATCH_PROCESS run writes to the log
            ' file; in interactive mode failures have already been shown to the user by
            ' RunWithLogging.
            If RunWithLogging(AccessLevel.INTERACTIVE, String.Empty) = True Then

                'display result to the user
                MessageBox.Show(StringTable.Lookup(-1251487183),
                    StringTable.Lookup(-1251485661), MessageBoxButtons.OK,
                    MessageBoxIcon.Information)
                ' MessageBox.Show is modal, so the session opened by RunWithLogging stays open
                ' until the user dismisses the message and is then closed.
                ActSessionManager.LogOff()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Logs on and reports any failure either to the log file or to the user.
    ''' </summary>
    ''' <param name="processType"></param>
    ''' <param name="logFilePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function RunWithLogging(ByVal processType As AccessLevel,
                                   ByVal logFilePath As String) As Boolean
        ' True is returned only when LogOnFromSettings returns without throwing.
        Try
            ' The wait cursor is shown for the length of the logon and set back to the arrow on
            ' every path, including each catch block.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ActSessionManager.LogOnFromSettings()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
        Catch ex As AdvantageCommonCode.RecoverableException
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
            ' Any processType other than BATCH_PROCESS, INTERACTIVE included, reports through a
            ' message box instead of the log file.
            If processType = AccessLevel.BATCH_PROCESS Then
                Logger.WriteToFile(logFilePath, Logger.LogLevel.[ERROR], StringTable.Lookup(-1251487207), True)
                Logger.WriteToFile(logFilePath, Logger.LogLevel.[ERROR], StringTable.Lookup(-1251484154) & ex.Message, True)
            Else
                MessageBox.Show(StringTable.Lookup(-1251487239) + ex.Message,
                StringTable.Lookup(-1251487348), MessageBoxButtons.OK,
                MessageBoxIcon.Exclamation)
            End If
            Return False
        Catch ex As Exception
            ' The RecoverableException block above must stay first, because Visual Basic uses the
            ' first Catch whose type matches; this block takes every other exception and logs it
            ' at SEVERE with the exception type name.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
            If processType = AccessLevel.BATCH_PROCESS Then
                Logger.WriteToFile(logFilePath, Logger.LogLevel.SEVERE, StringTable.Lookup(-1251487380), True)
                Logger.WriteToFile(logFilePath, Logger.LogLevel.SEVERE, StringTable.Lookup(-1251484154) & ex.GetType().Name & StringTable.Lookup(-1251484354) & ex.Message, True)
            Else
                MessageBox.Show(StringTable.Lookup(-1251487426) + ex.GetType().Name + StringTable.Lookup(-1251484354) + ex.Message,
                StringTable.Lookup(-1251487348), MessageBoxButtons.OK,
                MessageBoxIcon.Exclamation)
            End If
            Return False
        End Try

        Return True
    End Function

#End Region

End Module
