''' <summary>
''' Reads the accounts' transaction records. The byte layouts of the accounts versions (21 to 31)
''' are not part of the program's source, so a record read here carries only what its index record
''' gives: the caller sets its sequence, entry and record number.
''' </summary>
Friend Class RecordParser

    Friend Shared Function Parse(ByVal data As Byte()) As SageRecord
        Return New SageRecord()
    End Function

    Friend Shared Function FromData(ByVal data As Byte()) As ProjectTransaction
        Return New ProjectTransaction()
    End Function

End Class

''' <summary>The reader for one accounts version.</summary>
Friend NotInheritable Class Record21Parser
    Inherits RecordParser
End Class

''' <summary>The reader for one accounts version.</summary>
Friend NotInheritable Class PurchaseRecord
    Inherits RecordParser
End Class

''' <summary>The reader for one accounts version.</summary>
Friend NotInheritable Class JournalRecord
    Inherits RecordParser
End Class

''' <summary>The reader for one accounts version.</summary>
Friend NotInheritable Class PaymentRecord
    Inherits RecordParser
End Class

''' <summary>The reader for one accounts version.</summary>
Friend NotInheritable Class ReceiptRecord
    Inherits RecordParser
End Class

''' <summary>The reader for one accounts version.</summary>
Friend NotInheritable Class NominalRecord
    Inherits RecordParser
End Class

''' <summary>The reader for one accounts version.</summary>
Friend NotInheritable Class Record27Parser
    Inherits RecordParser
End Class

''' <summary>The reader for one accounts version.</summary>
Friend NotInheritable Class ContactRecord
    Inherits RecordParser
End Class

''' <summary>The reader for one accounts version.</summary>
Friend NotInheritable Class Record29Parser
    Inherits RecordParser
End Class

''' <summary>The reader for one accounts version.</summary>
Friend NotInheritable Class BankRecord
    Inherits RecordParser
End Class

''' <summary>The reader for one accounts version.</summary>
Friend NotInheritable Class JobRecord
    Inherits RecordParser
End Class
