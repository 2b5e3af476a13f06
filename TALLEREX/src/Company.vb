Imports AdvantageCommonCode

''' <summary>
''' The company the program works on: the accounts data folder set in the settings, with the
''' identifiers that per-company settings keys and the single-instance guard are built from.
''' </summary>
Friend NotInheritable Class Company

    Friend Function GetDataPath() As String
        Return Settings.getValue(StringTable.Lookup(-1251483457))
    End Function

    ''' <summary>The data folder's own name, e.g. "ACCDATA" for "C:\Company\ACCDATA".</summary>
    Friend Function GetCompanyCode() As String
        Return IO.Path.GetFileName(GetDataPath().TrimEnd("\"c, "/"c))
    End Function

    Friend Function GetCompanyName() As String
        Return GetCompanyCode()
    End Function

    Friend Function GetId() As String
        Return GetCompanyCode()
    End Function

    Friend Function GetKey() As String
        Return GetCompanyCode()
    End Function

    Friend Function GetSerialNumber() As String
        Return Licencing.Licence.getSerialNumber(SageAccountsSession.GetCompanyVersion())
    End Function

    Friend Function GetProgramName() As String
        Return AppEnvironment.DefaultCaption
    End Function

End Class
