' Exports sales invoices to CSV files for customers in the configured categories. RunExport checks
' that the export folder exists, opens a sales accounts session and calls ExportInvoices.
' ExportInvoices reads an invoice number setting and a category list, loads invoices and the
' category customers, keeps the invoices whose account belongs to one of those customers, and
' copies each into an ExportInvoice with ExportLine rows. It then writes one CSV per invoice.
' Outside demo mode it stores the highest loaded invoice number back into the same setting, so the
' next run passes that number to getInvoices.
Option Explicit Off

Friend Module SalesInvoiceExport

    ''' <summary>
    ''' Export the sales invoices raised against customers in the configured categories.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub RunExport()

        ' If the folder check raises RecoverableException, the message is shown and the sub
        ' returns before the cursor changes or a session opens, so nothing needs undoing.
        Try
            CommonUtilities.EnsureDirectory(AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251776207)))
        Catch ex As AdvantageCommonCode.RecoverableException
            MessageBox.Show(ex.Message, StringTable.Lookup(-1251775143), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        Cursor.Current = Cursors.WaitCursor

        ProgressReporter.ReportProgress(20, StringTable.Lookup(-1251513038), Nothing, Nothing, Nothing)

        ' The Finally below closes this session even when the export throws. The exception is
        ' logged and rethrown, so on failure the progress reset and cursor restore after the Try
        ' are skipped.
        SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.Sales, False, 0, 0, False, False)

        Try
            ExportInvoices()
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            SageAccountsSession.CloseSession(False, True, False)
        End Try

        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
        Cursor.Current = Cursors.Arrow

    End Sub

    Private Sub ExportInvoices()

        ' This setting is read here as the value passed to getInvoices and is overwritten further
        ' down with the highest invoice number.
        Dim importCount As Integer = AdvantageCommonCode.Settings.getNumericValue(StringTable.Lookup(-1251775175))
        ' The setting is split on commas without trimming, so "A, B" gives "A" and " B". An empty
        ' setting gives a list with one empty string.
        Dim categoriesToImportFrom As List(Of String) = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251775223)).Split(","c).ToList()

        ProgressReporter.ReportProgress(40, StringTable.Lookup(-1251775254), Nothing, Nothing, Nothing)

        ' This list is not yet filtered by category, and getMaxInvoiceNumber later scans all of
        ' it, not only the invoices that get exported.
        Dim invoices As List(Of SalesInvoiceFunctions.Invoice) = SalesInvoiceFunctions.Invoice.getInvoices(TALLEREX.Constants.AccountFilter.None, False, importCount)
        Dim categoryCustomers As List(Of CustomerFunctions.Customer) = CustomerFunctions.Customer.getCustomers(TALLEREX.Constants.AccountFilter.None, False, True, TALLEREX.Constants.OpenStatus.All, categoriesToImportFrom)

        ProgressReporter.ReportProgress(60, StringTable.Lookup(-1251775284), Nothing, Nothing, Nothing)

        'Lets add the line items into the invoices (in our class structure)
        Dim theseInvs As List(Of ExportInvoice) = getInvoicesAndLineItems(invoices, categoryCustomers.Select(Function(c) c.ACCOUNT_REF).ToList())

        ProgressReporter.ReportProgress(80, StringTable.Lookup(-1251775325), Nothing, Nothing, Nothing)

        ' By this point every value the CSV files need has been copied into ExportInvoice objects,
        ' so the files below are written after the session is closed.
        SageAccountsSession.CloseSession(False, True, False)

        ' When no invoice matched, no file is written and the setting is left unchanged. The
        ' message shows the value used and the category setting.
        If theseInvs.Count > 0 Then

            ProgressReporter.ReportProgress(90, StringTable.Lookup(-1251775370), Nothing, Nothing, Nothing)

            'Log
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251775381) & AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251776207)), 0, 0, 0)

            ' Each invoice writes its own file, and a log entry follows each write.
            For Each inv As ExportInvoice In theseInvs
                inv.CreateCSVFileExport()
                'Log
                Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251775436) & inv.getExportInvoiceNumber(), 0, 0, 0)
            Next

            ProgressReporter.ReportProgress(100, StringTable.Lookup(-1251775467), Nothing, Nothing, Nothing)

            Dim newInvoiceNumber As Integer

            ' In demo mode the setting is not advanced, so the next run selects with the same
            ' value again.
            If Not OperationMenu.IsInDemoMode() Then
                ' For loaded invoice numbers 105, 112 and 108, the value 112 is saved as "112".
                ' The result can come from an invoice whose customer was filtered out.
                newInvoiceNumber = getMaxInvoiceNumber(invoices)
                AdvantageCommonCode.Settings.setValue(StringTable.Lookup(-1251775175), CStr(newInvoiceNumber))
                AdvantageCommonCode.Settings.saveSettings()
                AdvantageCommonCode.Settings.refreshRequired()
            End If

            ' Starting a process on the folder path opens the export folder through the shell.
            Process.Start(AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251776207)))

        Else

            ProgressReporter.ReportProgress(100, StringTable.Lookup(-1251775467), Nothing, Nothing, Nothing)
            MessageBox.Show(StringTable.Lookup(-1251775473) & CStr(importCount) & StringTable.Lookup(-1251777627) & AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251775223)) & StringTable.Lookup(-1251777668), StringTable.Lookup(-1251591348), MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

    End Sub

    ''' <summary>
    ''' The running maximum starts at 0, so an empty list returns 0. That cannot reach the setting,
    ''' because the caller needs at least one exported invoice to get here.
    ''' </summary>
    Private Function getMaxInvoiceNumber(ByVal invoices As List(Of SalesInvoiceFunctions.Invoice)) As Integer

        getMaxInvoiceNumber = 0

        For Each inv As SalesInvoiceFunctions.Invoice In invoices
            If inv.INVOICE_NUMBER_FOR_INVOICES > getMaxInvoiceNumber Then getMaxInvoiceNumber = inv.INVOICE_NUMBER_FOR_INVOICES
        Next

    End Function

    ''' <summary>
    ''' Keeps the order of the input list. For each kept invoice the customer is looked up again by
    ''' account reference to fill the customer fields.
    ''' </summary>
    Private Function getInvoicesAndLineItems(ByVal invoices As List(Of SalesInvoiceFunctions.Invoice), ByVal customers As List(Of String)) As List(Of ExportInvoice)

        getInvoicesAndLineItems = New List(Of ExportInvoice)

        For Each inv As SalesInvoiceFunctions.Invoice In invoices

            ' The comparison is exact and case-sensitive, so an invoice is kept only when
            ' ACCOUNT_REF is the account of one of the customers in the categories.
            If customers.Contains(inv.ACCOUNT_REF) Then

                ' Only the invoice number and the header date come from the source invoice. The
                ' other dates in the constructor use the current clock.
                Dim newInvoice As New ExportInvoice(inv.INVOICE_NUMBER_FOR_INVOICES, inv.INVOICE_DATE)
                newInvoice.addCustomerDetails(CustomerFunctions.Customer.findByAccountRef(inv.ACCOUNT_REF))

                For Each li As LineItemFunctions.LineItem In inv.lineItems

                    Dim newLI As New ExportLine(li.ITEM_NUMBER + 1, li.STOCK_CODE,
                                                Convert.ToInt32(li.QTY_ORDER),
                                                Convert.ToDouble(li.NET_AMOUNT),
                                                Convert.ToDouble(li.TAX_AMOUNT),
                                                Convert.ToDouble(li.UNIT_PRICE),
                                                inv.CUST_ORDER_NUMBER,
                                                Convert.ToDouble(li.TAX_RATE))
                    newInvoice.addLineItem(newLI)

                Next

                ' An invoice with no line items is still added and still gets a file.
                getInvoicesAndLineItems.Add(newInvoice)

            End If

        Next

    End Function

    Partial Friend NotInheritable Class ExportInvoice
#Region " Member Variables "

        Private customerReference As String
        Private orderType As String
        Private invoiceDetails As String
        Private invoiceDate As String
        Private recordStart As Integer
        Private recordVersion As Integer
        Private invoiceNumber As Integer
        Private deliveryDate As String
        Private invoiceDateHeader As String
        Private vatNumber As String
        Private ticket As String
        Private ticketDate As String
        Private ticketTime As String
        Private warehouse As String
        Private account As String
        Private name As String
        Private address1 As String
        Private address2 As String
        Private address3 As String
        Private address4 As String
        Private address5 As String
        Private address6 As String
        Private deliveryAddress1 As String
        Private deliveryAddress2 As String
        Private deliveryAddress3 As String
        Private deliveryAddress4 As String
        Private deliveryAddress5 As String
        Private lineItems As List(Of ExportLine)
        Private totalInvoiceValue As Double
        ''' <summary>
        ''' Keyed by the tax rate as a Double, so rates match only on exact floating-point equality.
        ''' Each value holds the totals for one rate.
        ''' </summary>
        Private lineTaxes As Dictionary(Of Double, ExportTotals)
        Private exportInvoiceNumber As String
        ''' <summary>
        ''' Shared across all ExportInvoice objects and looked up once, when the type is first used.
        ''' </summary>
        Private Shared exportFormat As String = StringTable.Lookup(-1251481611)

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Fills every header field with fixed text from the string table or the current time. Only
        ''' the number and the header date vary by invoice. Totals start at zero and the line and
        ''' tax collections start empty.
        ''' </summary>
        Friend Sub New(ByVal invoiceNumber As Integer, ByVal invoiceDate As DateTime)

            setCustomerReference(StringTable.Lookup(-1251775813))
            setOrderType(StringTable.Lookup(-1251775849))
            setInvoiceDetails(Now.ToString(StringTable.Lookup(-1251775869)))
            setInvoiceDate(Now.ToString(StringTable.Lookup(-1251775882)))
            setRecordStart(1)
            setRecordVersion(1)
            setDeliveryDate(Now.ToString(StringTable.Lookup(-1251775877)))
            setVatNumber(StringTable.Lookup(-1251775896))
            setTicket(StringTable.Lookup(-1251775931))
            setTicketDate(StringTable.Lookup(-1251775965))
            setTicketTime(String.Empty)
            setWarehouse(StringTable.Lookup(-1251775984))
            ' Account and delivery address 3 use the same string table entry.
            setAccount(StringTable.Lookup(-1251498198))
            setName(StringTable.Lookup(-1251775994))
            setAddress1(StringTable.Lookup(-1251776016))
            setAddress2(StringTable.Lookup(-1251776020))
            setAddress3(StringTable.Lookup(-1251776040))
            setAddress4(StringTable.Lookup(-1251776073))
            setAddress5(StringTable.Lookup(-1251776108))
            setAddress6(StringTable.Lookup(-1251776125))
            setDeliveryAddress1(String.Empty)
            setDeliveryAddress2(StringTable.Lookup(-1251776138))
            setDeliveryAddress3(StringTable.Lookup(-1251498198))
            setDeliveryAddress4(StringTable.Lookup(-1251776156))
            setDeliveryAddress5(StringTable.Lookup(-1251594585))
            ' The export number stays Nothing until something sets it.
            setExportInvoiceNumber(Nothing)
            setInvoiceNumber(invoiceNumber)
            setInvoiceDateHeader(invoiceDate.ToString(StringTable.Lookup(-1251775877)))
            setTotalInvoiceValue(0.0)
            setLineItems(New List(Of ExportLine))
            setLineTaxes(New Dictionary(Of Double, ExportTotals))

        End Sub

#End Region

    End Class

    Partial Friend NotInheritable Class ExportLine
#Region " Member Variables "

        Private itemNumber As Integer
        Private stockCode As String
        Private quantity As Integer
        Private netAmount As Double
        Private taxAmount As Double
        Private unitPrice As Double
        Private custOrderNumber As String
        Private taxRate As Double

#End Region

#Region " Constructors "
        ''' <summary>
        ''' Every value is stored as passed, through the setters.
        ''' </summary>
        Friend Sub New(ByVal itemNumber As Integer, ByVal stockCode As String, ByVal qty As Integer, ByVal netAmount As Double, ByVal taxAmount As Double, ByVal unitPrice As Double, ByVal custOrderNumber As String, ByVal taxRate As Double)
            setItemNumber(itemNumber)
            setStockCode(stockCode)
            setQuantity(qty)
            setNetAmount(netAmount)
            setTaxAmount(taxAmount)
            setUnitPrice(unitPrice)
            setCustOrderNumber(custOrderNumber)
            setTaxRate(taxRate)
        End Sub
#End Region

    End Class

    Partial Friend NotInheritable Class ExportTotals

        ''' <summary>
        ''' Totals for one tax rate. The empty constructor leaves all three at zero.
        ''' </summary>
        Private taxRate As Double
        Private netAmount As Double
        Private taxAmount As Double

        Public Sub New()
        End Sub

    End Class

End Module
