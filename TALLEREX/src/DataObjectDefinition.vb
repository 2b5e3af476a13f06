''' <summary>
''' How the records of a data object are reached: by record number, index, key or report.
''' </summary>
Friend NotInheritable Class DataObjectDefinition

    Private ReadOnly kind As FieldKind

    Friend Sub New(ByVal kind As FieldKind)
        Me.kind = kind
    End Sub

    Friend Function GetKind() As FieldKind
        Return kind
    End Function

End Class
