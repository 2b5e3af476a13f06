''' <summary>
''' Holds one on/off flag and one text label behind get and set methods; a new instance starts with
''' the flag False and the label Nothing.
''' </summary>
Friend Class OptionState
    Public Sub New()
        SetFlag(False)
        SetLabel(Nothing)
    End Sub
    Private _flag As Boolean
    Friend Function GetFlag() As Boolean
        Return _flag
    End Function
    Friend Sub SetFlag(value As Boolean)
        _flag = value
    End Sub
    Private _label As String
    Friend Function GetLabel() As String
        Return _label
    End Function
    Friend Sub SetLabel(value As String)
        _label = value
    End Sub
End Class
