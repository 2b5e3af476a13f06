''' <summary>
''' Builds the per-company suffix that settings keys carry, so each company's values are kept
''' apart.
''' </summary>
Friend Module CompanyKeySuffix

    Friend Function GetSuffix(ByVal companyValue As Object) As String
        Return "_" & CStr(companyValue)
    End Function

    Friend Function ForCompany(ByVal companyValue As Object) As String
        Return GetSuffix(companyValue)
    End Function

    Friend Function ForSerial(ByVal serialNumber As Object) As String
        Return GetSuffix(serialNumber)
    End Function

    Friend Function GetLettersOnly(ByVal text As String) As String
        Return New String(If(text, String.Empty).Where(Function(c) Char.IsLetter(c)).ToArray())
    End Function

End Module
