''' <summary>
''' A row the import loads: the record it belongs to and its key field.
''' </summary>
Friend Interface ImportLoadRowInterface
    Property RecordName As String
    Property RecordKey As String
End Interface
