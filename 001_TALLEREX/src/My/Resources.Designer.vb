Namespace My.Resources

    ''' <summary>
    ''' The program's own resource strings (My.Resources), read from My/Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("TALLEREX.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property FILE_NOT_FOUND() As String
            Get
                Return ResourceManager.GetString("FILE_NOT_FOUND")
            End Get
        End Property

    End Module

End Namespace
