''' <summary>
''' Reads the licence key stored in the settings' global parameters.
''' </summary>
Friend Module LicenceKeyReader

    ''' <summary>The stored key without surrounding blanks; nothing stored gives an empty key.</summary>
    Friend Function ReadLicenceKey(ByVal storedValue As String, ByVal prompt As Boolean, ByVal silent As Boolean) As String
        Return If(storedValue, String.Empty).Trim()
    End Function

    ''' <summary>The key the maker's server files this site's documents under: the stored licence key.</summary>
    Friend Function getSageOrderWebsiteKey() As String
        Return ReadLicenceKey(AdvantageCommonCode.Settings.getGlobalParameter(StringTable.Lookup(-1251646933)), False, True)
    End Function

End Module
