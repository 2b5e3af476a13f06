''' <summary>
''' Reads the licence key stored in the settings' global parameters.
''' </summary>
Friend Module LicenceKeyReader

    ''' <summary>The stored key without surrounding blanks; nothing stored gives an empty key.</summary>
    Friend Function ReadLicenceKey(ByVal storedValue As String, ByVal prompt As Boolean, ByVal silent As Boolean) As String
        Return If(storedValue, String.Empty).Trim()
    End Function

End Module
