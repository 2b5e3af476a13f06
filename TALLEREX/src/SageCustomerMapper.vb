' Builds a CRM account record from a Sage customer. It copies the name, website and account
' reference, sets a fixed account type and security territory, and stamps the creator, updater and
' times with the configured CRM user and the current time.
Imports TALLEREX.AddressFunctions
Imports TALLEREX.CustomerFunctions
Imports TALLEREX.SageCrm

Friend Module SageCustomerMapper

    ''' <summary>
    ''' Create a CRM account record from a Sage customer.
    ''' </summary>
    Friend Function MapCustomer(customer As Customer) As AccountRecord
        Dim account As New AccountRecord()
        Dim userId As Integer = DatabaseConfig.GetCrmUserId()

        account.Name = customer.NAME
        account.AccountType = StringTable.Lookup(-1251480082)
        account.Website = customer.WWW
        account.AccountCode = customer.ACCOUNT_REF

        For Each address As SageAddress In customer.associatedAddresses
            Dim companyAddress As CompanyRecord = MapAddress(address)
            ' Only addresses of type 2 are assigned. If several have that type the last one in the
            ' list wins, and if none does, Address keeps its default.
            If address.addressType = 2 Then
                account.Address = companyAddress
            End If
        Next

        account.CreatedBy = userId
        account.CreatedDate = Now
        account.UpdatedBy = userId
        account.UpdatedDate = Now
        account.Timestamp = Now
        account.SecurityTerritory = -2147483640

        Return account
    End Function

    Private Function MapAddress(address As SageAddress) As CompanyRecord
        Return New CompanyRecord()
    End Function

End Module
