Imports AdvantageCommonCode

''' <summary>
''' Every member is Friend or Private, so the import is reached only through ShowAddressImportForm
''' and ImportAddresses.
''' </summary>
Module AddressImportModule

    ''' <summary>
    ''' Records each address type whose accounts LoadAccounts has already fetched, so that fetch
    ''' runs at most once per type while the process lives; nothing ever removes an entry.
    ''' </summary>
    Private accountsLoaded As New List(Of AddressFunctions.SageAddressTypes)

    ''' <summary>
    ''' Show the Import Delivery Addresses screen
    ''' </summary>
    Friend Sub ShowAddressImportForm()
        Dim frm As New FrmImportAddresses
        ' Show is modeless and returns at once, so this sub does not wait for the form to close.
        frm.Show()
    End Sub

    ''' <summary>
    ''' Reads the selected worksheet, rejects a sheet with no rows, then passes it to
    ''' ImportFromWorksheet; the document is disposed on every path, including failures.
    ''' </summary>
    Friend Sub ImportAddresses(addressType As AddressFunctions.SageAddressTypes)
        Dim document As ExcelDocument = Nothing
        Dim worksheet As ExcelWorksheet = Nothing
        Try
            Try
                document = AppEnvironment.ExcelService.getExcelFileContents()
                worksheet = document.getSelectedWorksheet
            Catch ex As RecoverableException
                ' The new exception carries no message, so callers get no detail from the failed
                ' file read.
                Throw New RecoverableException
            End Try

            If worksheet.spreadsheetRows.Count = 0 Then
                Throw New RecoverableException(StringTable.Lookup(-1251767275))
            End If

            ' The wait cursor is set here but not reset in this module.
            Cursor.Current = Cursors.WaitCursor

            ImportFromWorksheet(addressType, worksheet)
        Finally
            ' The document is still Nothing when getExcelFileContents failed, which is why it is
            ' checked before Dispose.
            If document IsNot Nothing Then
                document.Dispose()
            End If
        End Try
    End Sub

    Private Sub ImportFromWorksheet(addressType As AddressFunctions.SageAddressTypes, worksheet As ExcelWorksheet)
        Try
            ' The session must be open before any account lookup or address creation. CloseSession
            ' in Finally runs even when OpenSession itself throws.
            SageAccountsSession.OpenSession(Constants.AccountFilter.andExclusiveIfNecessary, False, 0, 0, False, False)

            CreateAddresses(addressType, worksheet)
        Catch ex As SageAccountsExclusiveModeException
            Call MessageBox.Show(StringTable.Lookup(-1251666246), StringTable.Lookup(-1251666360), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Call Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Call MessageBox.Show(ex.Message, StringTable.Lookup(-1251479590), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub

    Private Sub CreateAddresses(addressType As AddressFunctions.SageAddressTypes, worksheet As ExcelWorksheet)
        LoadAccounts(addressType)

        ' Every row is read before any address is created, so a row with a non-recoverable error
        ' stops the import with nothing created.
        Dim addresses = ReadAddresses(addressType, worksheet)
        For Each address In addresses
            address.create()
        Next
    End Sub

    Private Sub LoadAccounts(addressType As AddressFunctions.SageAddressTypes)
        ' The type is added to the list only after its load call returns, so a load that throws is
        ' tried again on the next import. A type matching neither case is still marked as loaded.
        If Not accountsLoaded.Contains(addressType) Then
            Select Case addressType
                Case AddressFunctions.SageAddressTypes.CUSTOMER
                    Call CustomerFunctions.Customer.getCustomers(Constants.AccountFilter.none, True, True, Constants.OpenStatus.all, Nothing)
                Case AddressFunctions.SageAddressTypes.SUPPLIER
                    Call SupplierFunctions.SupplierCode.getSupplierCodes(Constants.AccountFilter.none, True, True, True, False, Nothing, Nothing)
            End Select

            accountsLoaded.Add(addressType)
        End If
    End Sub

    Private Function ReadAddresses(addressType As AddressFunctions.SageAddressTypes, worksheet As ExcelWorksheet) As List(Of AddressFunctions.SageAddress)
        Dim addresses As New List(Of AddressFunctions.SageAddress)

        Dim dataStartsOnLine = 0
        If Settings.getBooleanValue(StringTable.Lookup(-1251784066)) Then dataStartsOnLine = 1

        ' The upper bound is zero-based. For 10 rows with the boolean setting on, indices 1 to 9
        ' are read and row 0 is skipped.
        For lineInWorksheet = dataStartsOnLine To worksheet.spreadsheetRows.Count - 1
            Try
                Dim address = ReadAddressLine(addressType, worksheet, lineInWorksheet)
                addresses.Add(address)
            Catch ex2 As RecoverableException
                'ignore lines that throw recoverable exception
            Catch ex As Exception
                ' The row is reported 1-based, so index 4 appears as 5.
                Throw New RecoverableException(String.Format(StringTable.Lookup(-1251784123), lineInWorksheet + 1, ex.Message))
            End Try
        Next

        Return addresses
    End Function

    Private Function ReadAddressLine(addressType As AddressFunctions.SageAddressTypes, ByRef worksheet As ExcelWorksheet, rowIndex As Integer) As AddressFunctions.SageAddress
        Dim newAddress As New AddressFunctions.SageAddress
        newAddress.sageAddressType = addressType
        ' Every imported address gets addressType 0.
        newAddress.addressType = 0

        'get the customer or supplierCode reference
        Dim accountRef As String
        Try
            ' When the cell value is Nothing, ToUpper throws NullReferenceException, which becomes
            ' a skipped row. In practice, the check below therefore only catches an empty string.
            accountRef = worksheet.getCellValueString(rowIndex, SpreadsheetColumn.createForColumn(0)).ToUpper
        Catch ex As NullReferenceException
            'this happens if we read the last line of the spreadsheet on LibreOffice
            Throw New RecoverableException
        End Try

        If accountRef Is Nothing OrElse accountRef = String.Empty Then
            'we've reached the end of the data, so raise an exception to indicate invalid action
            Throw New RecoverableException
        End If

        Select Case addressType
            Case AddressFunctions.SageAddressTypes.CUSTOMER
                ' The country and name are copied from the matched account record, not from the
                ' sheet.
                newAddress.customer = accountRef
                Dim customer = CustomerFunctions.Customer.findByAccountRef(accountRef)
                newAddress.country = customer.COUNTRY_CODE
                newAddress.name = customer.NAME
            Case AddressFunctions.SageAddressTypes.SUPPLIER
                newAddress.supplier = accountRef
                'make sure the supplier code exists
                Dim supplierCode = SupplierFunctions.SupplierCode.findByAccountRef(accountRef)
                newAddress.country = supplierCode.COUNTRY_CODE
                newAddress.name = supplierCode.NAME
        End Select

        newAddress.description = worksheet.getCellValueString(rowIndex, SpreadsheetColumn.createForColumn(1))
        ' The description is cut to its first 60 characters, and a Nothing value is left as is.
        If newAddress.description IsNot Nothing AndAlso newAddress.description.Length > 60 Then
            newAddress.description = newAddress.description.Substring(0, 60)
        End If
        newAddress.addressLine1 = worksheet.getCellValueString(rowIndex, SpreadsheetColumn.createForColumn(4))
        newAddress.addressLine2 = worksheet.getCellValueString(rowIndex, SpreadsheetColumn.createForColumn(5))
        newAddress.addressLine3 = worksheet.getCellValueString(rowIndex, SpreadsheetColumn.createForColumn(6))
        newAddress.addressLine4 = worksheet.getCellValueString(rowIndex, SpreadsheetColumn.createForColumn(7))
        newAddress.addressLine5 = worksheet.getCellValueString(rowIndex, SpreadsheetColumn.createForColumn(9))
        newAddress.telephone = worksheet.getCellValueString(rowIndex, SpreadsheetColumn.createForColumn(3))
        newAddress.email = worksheet.getCellValueString(rowIndex, SpreadsheetColumn.createForColumn(12))
        newAddress.telephone2 = worksheet.getCellValueString(rowIndex, SpreadsheetColumn.createForColumn(13))
        newAddress.contact = worksheet.getCellValueString(rowIndex, SpreadsheetColumn.createForColumn(14))
        newAddress.notes = worksheet.getCellValueString(rowIndex, SpreadsheetColumn.createForColumn(2))

        Return newAddress
    End Function

End Module
