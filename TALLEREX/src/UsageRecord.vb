''' <summary>
''' One usage (allocation) of the accounts: an amount of one split paid against another. The
''' usages of a split form a chain through iNextUsage and iPrevUsage (0 ends it); a usage's linked
''' usage is the other side of the same allocation.
''' </summary>
Friend Class UsageRecord
    Inherits SageDataObject

    Public iNextUsage As Integer
    Public iPrevUsage As Integer
    Public iSplit As Integer
    Public iLinkedSplit As Integer
    Public iLinkedUsage As Integer
    Public reference As String = String.Empty
    Public amount As Decimal
    Public foreignAmount As Decimal

    Private Shared ReadOnly Property TableName As String
        Get
            Return StringTable.Lookup(-1251513293)
        End Get
    End Property

    Friend Function getUsageNumber() As Integer
        Return recordNumber
    End Function

    Friend Sub setUsageNumber(ByVal number As Integer)
        recordNumber = number
    End Sub

    Friend Function getReference() As String
        Return reference
    End Function

    Friend Function getSplitNumber() As Integer
        Return iSplit
    End Function

    Friend Function getLinkedSplitNumber() As Integer
        Return iLinkedSplit
    End Function

    Friend Function getAmount() As Decimal
        Return amount
    End Function

    Friend Function getForeignAmount() As Decimal
        Return foreignAmount
    End Function

    Friend Shared Function loadRecordByDirectFileAccess(ByVal usageNumber As Integer) As UsageRecord
        Return ReadRecord(Of UsageRecord)(TableName, usageNumber)
    End Function

    ''' <summary>The other side of the allocation, or Nothing when the usage has none.</summary>
    Friend Shared Function loadLinkedUsage(ByVal usage As UsageRecord) As UsageRecord
        If usage Is Nothing OrElse usage.iLinkedUsage <= 0 Then Return Nothing
        Return loadRecordByDirectFileAccess(usage.iLinkedUsage)
    End Function

    ''' <summary>The usages of a split, from its first usage along the chain; a first usage of 0 gives none.</summary>
    Friend Shared Function loadUsageBySplitNumberDirectFileAccess(ByVal firstUsage As Integer, ByVal reload As Boolean) As List(Of UsageRecord)
        Dim chain As New List(Of UsageRecord)
        Dim number As Integer = firstUsage
        While number > 0 AndAlso Not chain.Any(Function(u) u.recordNumber = number)
            Dim usage As UsageRecord = loadRecordByDirectFileAccess(number)
            If usage Is Nothing Then Exit While
            chain.Add(usage)
            number = usage.iNextUsage
        End While
        Return chain
    End Function

    Friend Shared Sub updateRecordByDirectFileAccess(ByVal usage As UsageRecord)
        usage.UpdateRecord(TableName)
    End Sub

End Class
