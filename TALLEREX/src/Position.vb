''' <summary>
''' Holds a mutable index and row pair, read through functions and set through subs; a new instance
''' starts at index 0 and row -1.
''' </summary>
Friend NotInheritable Class Position
    Public Sub New()
        Index(0)
        Row(-1)
    End Sub

    Friend Function Index() As Integer
        Return _index
    End Function
    Friend Sub Index(value As Integer)
        _index = value
    End Sub

    Friend Function Row() As Integer
        Return _row
    End Function
    Friend Sub Row(value As Integer)
        _row = value
    End Sub


    Private _index As Integer
    Private _row As Integer

End Class
