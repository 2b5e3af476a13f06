Partial Friend NotInheritable Class ProjectTransaction

    ''' <summary>The names of the project transaction table's fields.</summary>
    Friend NotInheritable Class Fields
        ''' <summary>
        ''' Holds the project transaction table's column names as string constants, each equal to
        ''' its own name, so other code can refer to fields without repeating the literal text.
        ''' </summary>
        Friend Const RECORD_NO As String = "RECORD_NO"
        Friend Const LINE_NO As String = "LINE_NO"
        Friend Const JOB_CODE As String = "JOB_CODE"
        Friend Const DOCUMENT_REFERENCE As String = "DOCUMENT_REFERENCE"
        Friend Const EMPLOYEE_CODE As String = "EMPLOYEE_CODE"
        Friend Const NET_AMOUNT As String = "NET_AMOUNT"
        Friend Const TAX_CODE As String = "TAX_CODE"
    End Class

End Class
