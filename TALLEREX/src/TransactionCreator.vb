' Posts a batch of purchase transactions held as HeaderData records and skips any whose net amount
' is zero or negative. Depending on its flags, it also links the posted transactions back to
' purchase orders and reports the created splits to a remote web app. The caller builds a
' TransactionCreator, or the web app deserializes one, and then calls createTransactions. Split
' record numbers are collected across all headers and sent in one REST call at the end, followed
' by a call that flags the new transactions as saved.
Imports System.Web
Imports System.Windows.Forms
Imports Act.Shared
Imports TALLEREX.PocJanitor
Imports Newtonsoft.Json

<Serializable()> _
<System.Reflection.Obfuscation(Feature:="renaming", ApplyToMembers:=True, Exclude:=True, StripAfterObfuscation:=False)> Public Class TransactionCreator
    Public transactionsToCreate As List(Of HeaderData) = Nothing
    Public linkToPoc As Boolean = False
    Public updatePocWebapp As Boolean = False
    Public userEmailAddress As String = Nothing
    ''' <summary>
    ''' Assigning Nothing to an Integer gives 0, so sessionId is 0 until the constructor sets it.
    ''' </summary>
    Public sessionId As Integer = Nothing

    Friend Sub New(transactions As List(Of HeaderData), linkToPoc As Boolean, updatePocWebapp As Boolean, userEmailAddress As String, sessionId As Integer)
        Me.transactionsToCreate = transactions
        Me.linkToPoc = linkToPoc
        Me.updatePocWebapp = updatePocWebapp
        Me.userEmailAddress = userEmailAddress
        Me.sessionId = sessionId
    End Sub

    Public Sub New()
        ' Default constructor that will be called by Webapp Deserialization.
    End Sub

    Friend Sub createTransactions()
        Dim newSplitsForUpdatingWebapp As New List(Of NewSplit)

        Logger.WriteLog(Logger.LogLevel.INFO, "creating " & transactionsToCreate.Count & " transactions.", 27038, 0, 0)
        For Each header As HeaderData In transactionsToCreate
            ' Replace swaps every non-overlapping run of four asterisks for two, so A****1 becomes
            ' A**1 and eight asterisks become four.
            header.ACCOUNT_REF = Replace(header.ACCOUNT_REF, "****", "**")
            ' An unset Date compares equal to Nothing, so a header with no date is posted with
            ' today's date.
            If header.DATE = Nothing Then header.DATE = Today
            If linkToPoc Then
                Logger.WriteLog(Logger.LogLevel.INFO, "updating poc", 27039, 0, 0)
                header.linkToPoc = True
                header.savePostingNumbers = True
            End If
            If updatePocWebapp Then
                Logger.WriteLog(Logger.LogLevel.INFO, "Saving record numbers locally so we can update webapp", 27040, 0, 0)
                ' Either flag turns on savePostingNumbers, so the header saves its posting
                ' numbers.
                header.savePostingNumbers = True
            End If
            ' Headers with a zero or negative net amount are only logged, so they add no splits
            ' and do not signal the completion event.
            If header.getNetAmount <= 0 Then
                Logger.WriteLog(Logger.LogLevel.INFO, "total is " & header.NET_AMOUNT & "- not posting transaction", 27041, 0, 0)
            Else
                Logger.WriteLog(Logger.LogLevel.INFO, "posting transaction " & header.ACCOUNT_REF & " " & header.INV_REF, 27042, 0, 0)
                header.createSingleTransactionPostOnceLoggedOn()
                If header.linkToPoc Then
                    Logger.WriteLog(Logger.LogLevel.INFO, "links to poc have been updated. ", 27043, 0, 0)
                    PurchaseOrderUtilities.SetHeaderStatus(header, sessionId)
                End If
                If updatePocWebapp Then
                    For Each split As SplitData In header.splits
                        Logger.WriteLog(Logger.LogLevel.INFO, "record number is " & split.recordNumber & ", splitId: " & split.splitId & "", 27044, 0, 0)
                        Dim nss As New NewSplit
                        nss.splitId = split.splitId
                        ' CUInt throws if the record number is negative or too large for an
                        ' unsigned 32-bit value.
                        nss.recordNumber = CUInt(split.recordNumber)
                        newSplitsForUpdatingWebapp.Add(nss)
                    Next
                End If
                ' The completion event is set once for each posted header, not once for the whole
                ' batch.
                PurchaseOrderUtilities.EventHolder.CompletionEventHolder.CompletionEvent.Set()
            End If
        Next

        'update all splits saved to webapp in one hit. Since WebApp is remote to be frugal in calls.
        If updatePocWebapp Then
            If newSplitsForUpdatingWebapp.Count > 0 Then
                Logger.WriteLog(Logger.LogLevel.INFO, "updating poc webapp with all created splits.", 27045, 0, 0)
                PurchaseOrderUtilities.EmptyState.makeRestCallToCompanyAddSplits(newSplitsForUpdatingWebapp)
            End If
            Logger.WriteLog(Logger.LogLevel.INFO, "setting saved flag on webapp to saved on new transactions", 27046, 0, 0)
            ' This call runs whenever updatePocWebapp is set, even if no splits were sent, and
            ' passes the whole object.
            PurchaseOrderUtilities.EmptyState.makeRestCallToCompanyFlagNewTransactionsSaved(Me)
        End If

    End Sub

End Class
