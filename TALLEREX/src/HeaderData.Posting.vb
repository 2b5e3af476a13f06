''' <summary>
''' A header built for posting (a journal or an imported transaction): its lines are its splits,
''' and the problems found with it are kept in lineErrors.
''' </summary>
Partial Public Class HeaderData

    ''' <summary>How strictly a header is checked before posting.</summary>
    Public Enum ValidationLevel
        Journal
        Integration
    End Enum

    Public ref As String = String.Empty
    Public currencyCode As String = String.Empty
    Public doReversal As Boolean
    Public reversalDate As Date
    Public spreadsheetRowNumber As Integer
    Public refTruncated As Boolean
    Public extraRefTruncated As Boolean
    Public detailsTruncated As Boolean
    Public lineErrors As New List(Of String)

    ''' <summary>The problems that stop the header from being posted: a missing date, reference or nominal code.</summary>
    Friend Function checkAllRequiredInformationIsPresent(ByVal level As ValidationLevel) As List(Of String)
        Dim problems As New List(Of String)
        If [DATE] = Date.MinValue Then problems.Add("The date is missing.")
        If level = ValidationLevel.Integration AndAlso String.IsNullOrEmpty(ACCOUNT_REF) Then problems.Add("The account reference is missing.")
        For Each line In splits
            If String.IsNullOrEmpty(line.nominalCode) Then problems.Add("The nominal code is missing.")
        Next
        Return problems
    End Function

    ''' <summary>The nominal codes of the splits that are not accounts of the company.</summary>
    Friend Function verifyAccountsExist() As List(Of String)
        Dim problems As New List(Of String)
        For Each line In splits.Where(Function(s) Not String.IsNullOrEmpty(s.nominalCode))
            If NominalFunctions.NominalCode.getNominalAccountInfoFromList(line.nominalCode) Is Nothing Then
                problems.Add("Nominal code " & line.nominalCode & " does not exist.")
            End If
        Next
        Return problems
    End Function

    ''' <summary>
    ''' Checks that the journal balances: the debits of all lines must equal their credits. The
    ''' result says so, or lists the totals that differ.
    ''' </summary>
    Friend Shared Function ensureTransactionImportsBalance(ByVal headers As List(Of HeaderData)) As List(Of String)
        Dim debits As Decimal = headers.SelectMany(Function(h) h.splits).Sum(Function(s) s.netAmountDebit)
        Dim credits As Decimal = headers.SelectMany(Function(h) h.splits).Sum(Function(s) s.netAmountCredit)
        If debits = credits Then Return New List(Of String)
        Return New List(Of String) From {"The journal does not balance: debits " & debits & ", credits " & credits & "."}
    End Function

    ''' <summary>The same journal the other way round, with its reference and details marked, dated on the reversal date.</summary>
    Friend Function reverseJournal(ByVal refMark As String, ByVal detailsMark As String) As HeaderData
        Dim reversal As HeaderData = CType(MemberwiseClone(), HeaderData)
        reversal.ref = refMark & " " & ref
        reversal.[DATE] = reversalDate
        reversal.doReversal = False
        reversal.typeAsSdoInteger = If(typeAsSdoInteger = TransactionFunctions.TransactionTypes.sdoJD, TransactionFunctions.TransactionTypes.sdoJC, TransactionFunctions.TransactionTypes.sdoJD)
        reversal.splits = splits.Select(Function(s) s.reversed(detailsMark)).ToList()
        Return reversal
    End Function

    ''' <summary>
    ''' Posts the header and its splits to the accounts through the open session. A split that
    ''' cannot be written gives an error text; the list of them is returned.
    ''' </summary>
    Friend Function createTransactionPost(ByVal filter As AccountFilter, ByVal saveHeader As Boolean) As List(Of String)
        Dim problems As New List(Of String)
        If saveHeader Then AddRecord(StringTable.Lookup(-1251491153))
        For Each line In splits
            Try
                line.AddRecord(StringTable.Lookup(-1251491097))
            Catch ex As Exception
                problems.Add(ref & ": " & ex.Message)
            End Try
        Next
        Return problems
    End Function

    ''' <summary>Posts the project's own record of the lines (target or actual costs) through the open session.</summary>
    Friend Sub postProjectOnlyTransaction(ByVal filter As AccountFilter)
        For Each line In splits.Where(Function(s) s.projectOnlyTransactionType <> String.Empty)
            line.AddRecord(StringTable.Lookup(-1251859602))
        Next
    End Sub

    ''' <summary>Writes the header's fields back to its accounts record.</summary>
    Friend Sub update()
        UpdateRecord(StringTable.Lookup(-1251491153))
    End Sub

    ''' <summary>The header of that record number, read from the accounts.</summary>
    Friend Shared Function getHeaderDataByRecordNumber(ByVal number As Integer, ByVal reload As Boolean) As HeaderData
        Return getHeaders(AccountFilter.None, reload).FirstOrDefault(Function(h) h.recordNumber = number)
    End Function

    ''' <summary>The headers as the maker's server takes them.</summary>
    Friend Shared Function toTransportHeaderDataList(headers As List(Of HeaderData)) As List(Of HeaderData)
        Return New List(Of HeaderData)(If(headers, New List(Of HeaderData)))
    End Function

End Class
