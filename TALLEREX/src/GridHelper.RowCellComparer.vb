Partial Friend Module GridHelper

    Partial Public Class RowCellComparer

        Private Sub SetSortModifier(ByVal value As Integer)
            _sortModifier = value
        End Sub

        Private Function GetSortModifier() As Integer
            Return _sortModifier
        End Function

        ''' <summary>The cell text as it is compared: without surrounding blanks.</summary>
        Private Shared Function NormalizeCellText(ByVal text As String) As String
            ' Nothing becomes the empty string before trimming. A Nothing cell, an empty one and
            ' one of only blanks therefore all compare equal, and "  ab " compares as "ab".
            Return If(text, String.Empty).Trim()
        End Function

    End Class

End Module
