''' <summary>
''' An accounts record together with the hash of its contents, so a batch can tell which records
''' changed.
''' </summary>
Public Class SageDataObjectWithHash

    Private ReadOnly dataObject As SageDataObject
    Private ReadOnly hash As UInteger

    Friend Sub New(ByVal dataObject As SageDataObject, ByVal hash As UInteger)
        Me.dataObject = dataObject
        Me.hash = hash
    End Sub

    Friend Function GetDataObject() As SageDataObject
        Return dataObject
    End Function


    Friend Function getSageDataObject() As SageDataObject
        Return GetDataObject()
    End Function

End Class
