Partial Friend Module RecordHolder
    Partial Public NotInheritable Class RecordBuffer

        ''' <summary>Sets the application source the record is reported under.</summary>
        Friend Sub SetAppSourceId(ByVal id As Int32)
            sourceId = id
        End Sub

    End Class
End Module
