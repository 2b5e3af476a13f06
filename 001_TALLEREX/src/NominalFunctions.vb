Imports TALLEREX.Constants

''' <summary>
''' The nominal (general ledger) accounts.
''' </summary>
Public Module NominalFunctions

    ''' <summary>A nominal account.</summary>
    Public Class NominalCode
        Inherits CodedAccount

        Private Shared nominalCodeRecords As New List(Of NominalCode)

        ''' <summary>The nominal accounts, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getNominalCodes(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal includeInactive As Boolean, ByVal excluded As List(Of String)) As List(Of NominalCode)
            If reload OrElse nominalCodeRecords.Count = 0 Then nominalCodeRecords = ReadTable(Of NominalCode)(StringTable.Lookup(-1251480610))
            Return nominalCodeRecords
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setNominalCodes(ByVal list As List(Of NominalCode))
            nominalCodeRecords = If(list, New List(Of NominalCode))
        End Sub


        ''' <summary>Fills a grid column's choices with the records as they are shown.</summary>
        Friend Shared Sub populateColumnList(ByVal column As DataGridViewComboBoxColumn)
            column.Items.Clear()
            column.Items.AddRange(nominalCodeRecords.Select(Function(r) r.ToString()).ToArray())
        End Sub

        ''' <summary>The record shown as text, as a choice of a grid column.</summary>
        Friend Shared Function getNominalAccountInfoFromListByAccountRefAndName(ByVal text As Object) As NominalCode
            Dim found = nominalCodeRecords.FirstOrDefault(Function(r) r.ToString() = CStr(text))
            If found Is Nothing Then Throw New BillingFailureException("No nominal account is shown as " & CStr(text))
            Return found
        End Function

        Friend Shared Function getNominalAccountInfoFromList(ByVal accountRef As String) As NominalCode
            Return nominalCodeRecords.FirstOrDefault(Function(r) r.ACCOUNT_REF = accountRef)
        End Function

        Public Overrides Function ToString() As String
            Return ACCOUNT_REF & " - " & NAME
        End Function

        ' The code edit and merge: the account's type, balance and bank record.
        Public ACCOUNT_TYPE As NominalAccountType
        Public BALANCE As Decimal
        Friend ReadOnly Property bankRecord As BankFunctions.BankCode
            Get
                Return BankFunctions.BankCode.getBankCodes(AccountFilter.All, False).FirstOrDefault(Function(b) b.ACCOUNT_REF = ACCOUNT_REF)
            End Get
        End Property

        ''' <summary>Drops the held accounts, so the next call reads them afresh with nothing typed.</summary>
        Friend Shared Sub resetList()
            nominalCodeRecords = New List(Of NominalCode)
        End Sub

        Friend Shared Function nominalAccountTypeToString(ByVal type As NominalAccountType) As String
            Return type.ToString().Substring(7)
        End Function

    End Class

    ''' <summary>A nominal account's kind.</summary>
    Public Enum NominalAccountType
        sdoTypeNormal
        sdoTypeControl
        sdoTypeBank
    End Enum

    ''' <summary>A range of nominal accounts as a record of the accounts holds it.</summary>
    Public Class AccountRange
        Implements IComparable(Of AccountRange)

        ' The customer code change's names for the same values.
        Friend Function GetNumber() As Integer
            Return RecordNumber
        End Function
        Friend Function GetPrevious() As Integer
            Return FromValue
        End Function
        Friend Function GetNext() As Integer
            Return ToValue
        End Function
        Friend Sub SetPrevious(ByVal value As Integer)
            FromValue = value
        End Sub
        Friend Sub SetNext(ByVal value As Integer)
            ToValue = value
        End Sub
        Friend Sub SetOriginalPrevious(ByVal value As Integer)
            OldFromValue = value
        End Sub
        Friend Sub SetOriginalNext(ByVal value As Integer)
            OldToValue = value
        End Sub

        ''' <summary>Ranges sort by their record number.</summary>
        Public Function CompareTo(ByVal other As AccountRange) As Integer Implements IComparable(Of AccountRange).CompareTo
            Return RecordNumber.CompareTo(other.RecordNumber)
        End Function

        Public RecordNumber As Integer
        Public FromValue As Integer
        Public ToValue As Integer
        Public KeyValue As Integer
        Public OldFromValue As Integer
        Public OldToValue As Integer

        ' The names the nominal code merge gives the same values: the range's record, the records
        ' before and after it (and their earlier values), and its key.
        Friend Property nominal_idx As Integer
            Get
                Return RecordNumber
            End Get
            Set(ByVal value As Integer)
                RecordNumber = value
            End Set
        End Property
        Friend Property nominal_orig_usd_range_start As Integer
            Get
                Return FromValue
            End Get
            Set(ByVal value As Integer)
                FromValue = value
            End Set
        End Property
        Friend Property nominal_orig_usd_range_end As Integer
            Get
                Return ToValue
            End Get
            Set(ByVal value As Integer)
                ToValue = value
            End Set
        End Property
        Friend Property nominal_orig_usd_range_prev_start As Integer
            Get
                Return OldFromValue
            End Get
            Set(ByVal value As Integer)
                OldFromValue = value
            End Set
        End Property
        Friend Property nominal_orig_usd_range_prev_end As Integer
            Get
                Return OldToValue
            End Get
            Set(ByVal value As Integer)
                OldToValue = value
            End Set
        End Property
        Friend Property nominal_seq_no As Integer
            Get
                Return KeyValue
            End Get
            Set(ByVal value As Integer)
                KeyValue = value
            End Set
        End Property

        Friend Sub SetRecordNumber(ByVal value As Integer)
            RecordNumber = value
        End Sub

        Friend Sub SetRangeFrom(ByVal value As Integer)
            FromValue = value
        End Sub

        Friend Sub SetRangeTo(ByVal value As Integer)
            ToValue = value
        End Sub

        ''' <summary>The range's category is its key.</summary>
        Friend Sub SetCategory(ByVal value As Integer)
            KeyValue = value
        End Sub
    End Class

End Module
