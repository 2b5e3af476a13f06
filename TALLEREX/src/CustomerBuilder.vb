''' <summary>
''' Turns a CRM account record into a Customer object for Sage: it builds a contact name from first,
''' middle and last names, uses that name when the record has none, and caps the record name at 60
''' characters. It then copies e-mail, telephone, web address, a main address and an alternative
''' delivery address into the Customer, cutting each to its field limit with TruncateWithWarning.
''' AppendAddressPart joins trimmed parts with a looked-up separator. DefineAccountRef turns the
''' final name into an account reference of at most 8 characters. BuildCustomer changes the name on
''' the passed record, so callers see the filled-in or shortened name afterwards.
''' </summary>
Module CustomerBuilder

    Friend Function BuildCustomer(ByVal compiledContact As TALLEREX.SageCrm.AccountRecord, ByVal customerCodeList As List(Of TALLEREX.CustomerFunctions.Customer)) As TALLEREX.CustomerFunctions.Customer
        Dim newCustomerForSageBO As New TALLEREX.CustomerFunctions.Customer

        Dim contactName As String = String.Empty
        ' VB's & treats a Nothing first name as an empty string, so the Trim on the next line
        ' cannot fail on it.
        contactName &= compiledContact.customerDetails().first_Name()
        contactName = contactName.Trim()
        contactName = AppendAddressPart(contactName, compiledContact.customerDetails().middle_Name(), False)
        contactName = AppendAddressPart(contactName, compiledContact.customerDetails().last_Name(), False)

        ' VB's = also treats a Nothing name as equal to String.Empty, so a missing name falls back
        ' to the built contact name as well.
        If compiledContact.getName() = String.Empty Then
            compiledContact.setName(contactName)
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251698620) & compiledContact.getName() & StringTable.Lookup(-1251698651), 0, 0, 0)
        End If

        ' The cap is applied before the account reference and NAME are derived, so both use the
        ' shortened value; a 75-character name keeps only its first 60 characters.
        If compiledContact.getName().Length > 60 Then
            compiledContact.setName(compiledContact.getName().Substring(0, 60))
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251698660), 0, 0, 0)
        End If

        Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251696670) & compiledContact.getName(), 0, 0, 0)

        'ACCOUNT_REF
        newCustomerForSageBO.ACCOUNT_REF = DefineAccountRef(compiledContact.getName(), customerCodeList)

        'CONTACT_NAME
        newCustomerForSageBO.CONTACT_NAME = TruncateWithWarning(contactName, 30)

        'E_MAIL
        newCustomerForSageBO.E_MAIL = TruncateWithWarning(compiledContact.customerDetails().getEmailAddressViaLabel(StringTable.Lookup(-1251696700)), 255)

        'NAME
        SageAccountsSession.GetCompanyVersion()
        ' NAME is not passed through TruncateWithWarning because the 60-character cap above
        ' already limits it.
        newCustomerForSageBO.NAME = compiledContact.getName()

        'TELEPHONE
        newCustomerForSageBO.TELEPHONE = TruncateWithWarning(compiledContact.customerDetails().getTelephoneNumberViaLabel(StringTable.Lookup(-1251696700)), 30)

        'WWW
        newCustomerForSageBO.WWW = TruncateWithWarning(compiledContact.retrieveWebAddress(), 255)

        Dim visionOrContactAddress As TALLEREX.SageCrm.CompanyRecord
        visionOrContactAddress = compiledContact.getAddress()

        'ADDRESS_1
        newCustomerForSageBO.ADDRESS_1 = TruncateWithWarning(visionOrContactAddress.address1(), 60)

        'ADDRESS_2
        Dim add As String = String.Empty
        add &= visionOrContactAddress.address2()
        add = add.Trim()
        add = AppendAddressPart(add, visionOrContactAddress.address3(), False)
        add = AppendAddressPart(add, visionOrContactAddress.address4(), False)
        add = AppendAddressPart(add, visionOrContactAddress.address5(), False)
        newCustomerForSageBO.ADDRESS_2 = TruncateWithWarning(add, 60)

        'ADDRESS_3
        newCustomerForSageBO.ADDRESS_3 = TruncateWithWarning(visionOrContactAddress.city(), 60)

        'ADDRESS_4
        newCustomerForSageBO.ADDRESS_4 = TruncateWithWarning(visionOrContactAddress.county(), 60)

        'ADDRESS_5
        newCustomerForSageBO.ADDRESS_5 = TruncateWithWarning(visionOrContactAddress.postCode(), 60)

        ' The delivery fields come from the alternative address selected by a looked-up label and
        ' are filled the same way as the main address fields.
        Dim visionOrContactAlternativeAddress As TALLEREX.SageCrm.CompanyRecord = compiledContact.getAlternativeAddress(StringTable.Lookup(-1251696715))
        'DEL_ADDRESS_1
        newCustomerForSageBO.DEL_ADDRESS_1 = TruncateWithWarning(visionOrContactAlternativeAddress.address1(), 60)

        'DEL_ADDRESS_2
        Dim del As String = String.Empty
        del &= visionOrContactAlternativeAddress.address2()
        del = del.Trim()
        del = AppendAddressPart(del, visionOrContactAlternativeAddress.address3(), False)
        del = AppendAddressPart(del, visionOrContactAlternativeAddress.address4(), False)
        del = AppendAddressPart(del, visionOrContactAlternativeAddress.address5(), False)
        newCustomerForSageBO.DEL_ADDRESS_2 = TruncateWithWarning(del, 60)

        'DEL_ADDRESS_3
        newCustomerForSageBO.DEL_ADDRESS_3 = TruncateWithWarning(visionOrContactAlternativeAddress.city(), 60)

        'DEL_ADDRESS_4
        newCustomerForSageBO.DEL_ADDRESS_4 = TruncateWithWarning(visionOrContactAlternativeAddress.county(), 60)

        'DEL_ADDRESS_5
        newCustomerForSageBO.DEL_ADDRESS_5 = TruncateWithWarning(visionOrContactAlternativeAddress.postCode(), 60)

        BuildCustomer = newCustomerForSageBO
    End Function

    ''' <summary>
    ''' Returns baseString unchanged when the addition is Nothing or empty; baseString itself is
    ''' never trimmed. If addPrefix is set, the trimmed addition and separator go in front of the
    ''' base; otherwise they go after it. A whitespace-only addition is not empty, so it adds the
    ''' separator followed by nothing.
    ''' </summary>
    Friend Function AppendAddressPart(ByVal baseString As String, ByVal additionToBaseString As String, ByVal addPrefix As Boolean) As String
        AppendAddressPart = baseString

        If additionToBaseString IsNot Nothing Then
            If additionToBaseString <> String.Empty Then
                If addPrefix Then
                    AppendAddressPart = additionToBaseString.Trim() & StringTable.Lookup(-1251479249) & AppendAddressPart
                Else
                    AppendAddressPart &= StringTable.Lookup(-1251479249) & additionToBaseString.Trim()
                End If
            End If
        End If
    End Function

    Friend Function TruncateWithWarning(ByVal value As String, maxLength As Integer) As String
        ' A Nothing value would throw here on .Length. Example: a 65-character address with
        ' maxLength 60 logs the full text as a warning and keeps its first 60 characters.
        If value.Length > maxLength Then
            Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251696710) & value & StringTable.Lookup(-1251696746), 0, 0, 0)
            value = value.Substring(0, maxLength)
        End If
        Return value
    End Function

    Private Function DefineAccountRef(ByVal accountName As String, ByVal customerCodeList As List(Of TALLEREX.CustomerFunctions.Customer)) As String
        ' The name is upper-cased, then the looked-up separator and whatever the looked-up regex
        ' pattern matches are removed, before it is cut to length.
        Dim ctRef As String = accountName.ToUpper()

        ctRef = ctRef.Replace(StringTable.Lookup(-1251479249), String.Empty)
        ctRef = System.Text.RegularExpressions.Regex.Replace(ctRef, StringTable.Lookup(-1251696768) & System.Text.RegularExpressions.Regex.Escape(StringTable.Lookup(-1251593450)) & StringTable.Lookup(-1251696782), String.Empty, System.Text.RegularExpressions.RegexOptions.Compiled)

        ' bts is the first candidate, up to 8 characters; ctRef keeps 6 characters as the stem for
        ' retries. Shorter names are used whole, because Left does not pad.
        Dim bts As String = Left(ctRef, 8)
        ctRef = Left(ctRef, 6)
        Dim i As Integer = 0

        ' While a candidate is taken, the next one is the 6-character stem plus the last two
        ' characters of the looked-up prefix followed by the counter; for example, i = 42 gives
        ' the stem followed by "42".
        While TALLEREX.CustomerFunctions.Customer.customerCodeListContainsAccountRef(bts)
            bts = Left(ctRef, 6) & Right(StringTable.Lookup(-1251512914) & i.ToString(), 2)
            i += 1

            ' Stops with a FatalException once the counter reaches 100, instead of looping without
            ' end.
            If i = 100 Then
                Throw New AdvantageCommonCode.FatalException(StringTable.Lookup(-1251696795) & ctRef & StringTable.Lookup(-1251696841))
            End If
        End While

        Return bts
    End Function

End Module
