Imports System.IO

''' <summary>
''' The sales-invoice CSV export's records: an invoice's header, customer, lines and tax totals are
''' kept as set and written as one CSV file per invoice in the export folder.
''' </summary>
Partial Friend Module SalesInvoiceExport

    Partial Friend NotInheritable Class ExportInvoice

        Friend Sub setCustomerReference(ByVal value As String)
            customerReference = value
        End Sub
        Friend Sub setOrderType(ByVal value As String)
            orderType = value
        End Sub
        Friend Sub setInvoiceDetails(ByVal value As String)
            invoiceDetails = value
        End Sub
        Friend Sub setInvoiceDate(ByVal value As String)
            invoiceDate = value
        End Sub
        Friend Sub setRecordStart(ByVal value As Integer)
            recordStart = value
        End Sub
        Friend Sub setRecordVersion(ByVal value As Integer)
            recordVersion = value
        End Sub
        Friend Sub setInvoiceNumber(ByVal value As Integer)
            invoiceNumber = value
        End Sub
        Friend Sub setDeliveryDate(ByVal value As String)
            deliveryDate = value
        End Sub
        Friend Sub setInvoiceDateHeader(ByVal value As String)
            invoiceDateHeader = value
        End Sub
        Friend Sub setVatNumber(ByVal value As String)
            vatNumber = value
        End Sub
        Friend Sub setTicket(ByVal value As String)
            ticket = value
        End Sub
        Friend Sub setTicketDate(ByVal value As String)
            ticketDate = value
        End Sub
        Friend Sub setTicketTime(ByVal value As String)
            ticketTime = value
        End Sub
        Friend Sub setWarehouse(ByVal value As String)
            warehouse = value
        End Sub
        Friend Sub setAccount(ByVal value As String)
            account = value
        End Sub
        Friend Sub setName(ByVal value As String)
            name = value
        End Sub
        Friend Sub setAddress1(ByVal value As String)
            address1 = value
        End Sub
        Friend Sub setAddress2(ByVal value As String)
            address2 = value
        End Sub
        Friend Sub setAddress3(ByVal value As String)
            address3 = value
        End Sub
        Friend Sub setAddress4(ByVal value As String)
            address4 = value
        End Sub
        Friend Sub setAddress5(ByVal value As String)
            address5 = value
        End Sub
        Friend Sub setAddress6(ByVal value As String)
            address6 = value
        End Sub
        Friend Sub setDeliveryAddress1(ByVal value As String)
            deliveryAddress1 = value
        End Sub
        Friend Sub setDeliveryAddress2(ByVal value As String)
            deliveryAddress2 = value
        End Sub
        Friend Sub setDeliveryAddress3(ByVal value As String)
            deliveryAddress3 = value
        End Sub
        Friend Sub setDeliveryAddress4(ByVal value As String)
            deliveryAddress4 = value
        End Sub
        Friend Sub setDeliveryAddress5(ByVal value As String)
            deliveryAddress5 = value
        End Sub
        Friend Sub setLineItems(ByVal value As List(Of ExportLine))
            lineItems = value
        End Sub
        Friend Sub setTotalInvoiceValue(ByVal value As Double)
            totalInvoiceValue = value
        End Sub
        Friend Sub setLineTaxes(ByVal value As Dictionary(Of Double, ExportTotals))
            lineTaxes = value
        End Sub
        Friend Sub setExportInvoiceNumber(ByVal value As String)
            exportInvoiceNumber = value
        End Sub

        ''' <summary>The number the invoice is exported under: the one set, else the invoice's own.</summary>
        Friend Function getExportInvoiceNumber() As String
            ' With no export number set, or an empty one, the invoice number is used: an
            ' invoiceNumber of 1042 gives "1042" and so the file 1042.csv.
            Return If(String.IsNullOrEmpty(exportInvoiceNumber), CStr(invoiceNumber), exportInvoiceNumber)
        End Function

        ''' <summary>The customer's account, name and address go on the invoice; with no customer the defaults stay.</summary>
        Friend Sub addCustomerDetails(ByVal customer As CustomerFunctions.Customer)
            ' A Nothing customer leaves the account, name and address fields as they were. Only
            ' address fields 1 to 5 are copied, so address6 and the delivery address keep whatever
            ' was set directly.
            If customer Is Nothing Then Return
            setAccount(customer.ACCOUNT_REF)
            setName(customer.NAME)
            setAddress1(customer.ADDRESS_1)
            setAddress2(customer.ADDRESS_2)
            setAddress3(customer.ADDRESS_3)
            setAddress4(customer.ADDRESS_4)
            setAddress5(customer.ADDRESS_5)
        End Sub

        ''' <summary>Adds the line, its gross to the invoice total and its net and tax to its tax rate's totals.</summary>
        Friend Sub addLineItem(ByVal line As ExportLine)
            ' lineItems and lineTaxes must already hold collections, since this appends to both.
            ' setLineItems and setLineTaxes replace them without changing totalInvoiceValue.
            lineItems.Add(line)
            ' The invoice total is a running gross sum. A line with net 100 and tax 20 adds 120. A
            ' later setTotalInvoiceValue overwrites the accumulated figure.
            totalInvoiceValue += line.getNetAmount() + line.getTaxAmount()
            ' Totals are keyed by the exact Double rate. Two lines at rate 20 share one
            ' ExportTotals, which sums their nets and taxes, while a line at 0.2 gets a separate
            ' entry.
            If Not lineTaxes.ContainsKey(line.getTaxRate()) Then lineTaxes.Add(line.getTaxRate(), New ExportTotals(line.getTaxRate()))
            lineTaxes(line.getTaxRate()).add(line.getNetAmount(), line.getTaxAmount())
        End Sub

        ''' <summary>
        ''' Writes the invoice to the export folder as [export number].csv: a header record, a record
        ''' per line, a record per tax rate and a total record.
        ''' </summary>
        Friend Sub CreateCSVFileExport()
            ' The export folder is read from the application settings. The file name comes from
            ' getExportInvoiceNumber, so exporting the same number again replaces the earlier
            ' file.
            Dim folder As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251776207))
            Using writer As New StreamWriter(Path.Combine(folder, getExportInvoiceNumber() & ".csv"))
                ' The header record's column order is fixed here, and invoiceNumber is written as
                ' stored even when a different export number names the file.
                writer.WriteLine(CsvRecord(recordStart, recordVersion, customerReference, orderType, invoiceDetails, invoiceDate, invoiceNumber, deliveryDate, invoiceDateHeader,
                                           vatNumber, ticket, ticketDate, ticketTime, warehouse, account, name, address1, address2, address3, address4, address5, address6,
                                           deliveryAddress1, deliveryAddress2, deliveryAddress3, deliveryAddress4, deliveryAddress5))
                ' Line records follow in the order addLineItem received them, each laid out by
                ' ExportLine.toRecord.
                For Each line In lineItems
                    writer.WriteLine(CsvRecord(line.toRecord()))
                Next
                ' One record is written per distinct tax rate, in the dictionary's enumeration
                ' order rather than sorted by rate.
                For Each totals In lineTaxes.Values
                    writer.WriteLine(CsvRecord(totals.toRecord()))
                Next
                ' The closing record is a single field, the gross total formatted to two decimals
                ' by CsvRecord.
                writer.WriteLine(CsvRecord(totalInvoiceValue))
            End Using
        End Sub

        ''' <summary>The values as one CSV record; a value holding a comma, quote or line break is quoted.</summary>
        Friend Shared Function CsvRecord(ParamArray values As Object()) As String
            ' Fields are joined with commas and no trailing separator. An empty values array gives
            ' an empty line.
            Return String.Join(",", values.Select(Function(v)
                                                      ' Doubles are written with two decimals, a dot
                                                      ' separator and no thousands grouping whatever the
                                                      ' machine's culture, so 1234.5 becomes "1234.50".
                                                      ' Other values use the invariant culture, and
                                                      ' Nothing becomes an empty field.
                                                      Dim text As String = If(TypeOf v Is Double, CDbl(v).ToString("0.00", Globalization.CultureInfo.InvariantCulture), Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
                                                      ' Only text holding a comma, quote, carriage return
                                                      ' or line feed is wrapped in quotes, with inner
                                                      ' quotes doubled. "Smith, J" is written as "Smith,
                                                      ' J" inside quotes, and He said "hi" as "He said
                                                      ' ""hi""" inside quotes.
                                                      Return If(text.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0, """" & text.Replace("""", """""") & """", text)
                                                  End Function))
        End Function

    End Class

    Partial Friend NotInheritable Class ExportLine
        Friend Sub setItemNumber(ByVal value As Integer)
            itemNumber = value
        End Sub
        Friend Sub setStockCode(ByVal value As String)
            stockCode = value
        End Sub
        Friend Sub setQuantity(ByVal value As Integer)
            quantity = value
        End Sub
        Friend Sub setNetAmount(ByVal value As Double)
            netAmount = value
        End Sub
        Friend Sub setTaxAmount(ByVal value As Double)
            taxAmount = value
        End Sub
        Friend Sub setUnitPrice(ByVal value As Double)
            unitPrice = value
        End Sub
        Friend Sub setCustOrderNumber(ByVal value As String)
            custOrderNumber = value
        End Sub
        Friend Sub setTaxRate(ByVal value As Double)
            taxRate = value
        End Sub
        Friend Function getNetAmount() As Double
            Return netAmount
        End Function
        Friend Function getTaxAmount() As Double
            Return taxAmount
        End Function
        Friend Function getTaxRate() As Double
            Return taxRate
        End Function
        ''' <summary>The line's values in the order of its CSV record.</summary>
        Friend Function toRecord() As Object()
            ' Integers (item number, quantity) are written as plain numbers. The Double fields
            ' unit price, net, tax rate and tax get two decimals, so a rate of 17.5 appears as
            ' 17.50.
            Return {itemNumber, stockCode, quantity, unitPrice, netAmount, taxRate, taxAmount, custOrderNumber}
        End Function
    End Class

    Partial Friend NotInheritable Class ExportTotals
        ''' <summary>
        ''' The rate is fixed at construction and is the key addLineItem files this object under.
        ''' Net and tax start at zero.
        ''' </summary>
        Friend Sub New(ByVal taxRate As Double)
            Me.taxRate = taxRate
        End Sub
        ''' <summary>
        ''' Called once per line at this rate, so the record holds the sums: lines of net 50/tax 10
        ''' and net 30/tax 6 give 80 and 16.
        ''' </summary>
        Friend Sub add(ByVal net As Double, ByVal tax As Double)
            netAmount += net
            taxAmount += tax
        End Sub
        ''' <summary>The rate's values in the order of its CSV record.</summary>
        Friend Function toRecord() As Object()
            ' Rate, net and tax, each a Double, so CsvRecord writes all three to two decimals.
            Return {taxRate, netAmount, taxAmount}
        End Function
    End Class

End Module
