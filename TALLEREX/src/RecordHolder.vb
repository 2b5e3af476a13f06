Friend Module RecordHolder
    Partial Public NotInheritable Class RecordBuffer
        ''' <summary>
        ''' Each text field starts as Nothing rather than an empty string, so callers must allow for
        ''' a null until a value is assigned.
        ''' </summary>
        Public TextValue1 As String = Nothing
        Public TextValue2 As String = Nothing
        Public TextValue3 As String = Nothing
        Public TextValue4 As String = Nothing
        Public TextValue5 As String = Nothing
        Public TextValue6 As String = Nothing
        Public TextValue7 As String = Nothing
        Public TextValue8 As String = Nothing
        Public TextValue9 As String = Nothing
        Public TextValue10 As String = Nothing
        Public TextValue11 As String = Nothing
        Public TextValue12 As String = Nothing
        Public TextValue13 As String = Nothing
        Public TextValue14 As String = Nothing
        Public TextValue15 As String = Nothing

        Sub New()
            '___________________________________________________________________________________________
            'the defaults for the application reporting fields are blank but instantiated
            'the only default is to set the sourceid to 0 - so it will be displayed in the
            'controls (such as reporting) as "0 - unknown"

            Me.SetAppSourceId(0)
            Me.Position = 0
        End Sub

        ''' <summary>
        ''' Being private, sourceId can change only through members of this class, such as
        ''' SetAppSourceId.
        ''' </summary>
        Private sourceId As Int32
        Public Position As Int32
    End Class
End Module
