' Collects the lines of a fixed-width text invoice and turns them into an Invoice. Each line is
' padded to 80 characters as it is added. BuildInvoice reads the header from fixed line and column
' positions, then walks the detail lines from index 22 until a line starting "***". For each
' detail line it builds a LineItem and creates any unknown product with defaults, then looks for a
' carriage line. AddLine must be called before any other member, because the list is only created
' there. Unreadable key fields raise RecoverableException.
Imports TALLEREX.LedgerDocumentFunctions
Imports TALLEREX.LineItemFunctions
Imports TALLEREX.SalesInvoiceFunctions

''' <summary>
''' This class is used to store a Sales Invoice object whilst reading it from the EasiFile file format
''' </summary>
Friend Class InvoiceImporter
#Region " constructors "

    ''' <summary>
    ''' Starts with no lines; the list stays Nothing until the first AddLine.
    ''' </summary>
    Friend Sub New()
        SetLineCursor(0)
        setLineItems(Nothing)
    End Sub

#End Region

#Region " functions "

    ''' <summary>
    ''' This is used to store the line number at which the custom reference has been found for when we get to process the line items
    ''' </summary>
    Private record_offset As Integer

    Friend Function GetLineCursor() As Integer
        Return record_offset
    End Function

    Friend Sub SetLineCursor(ByVal c As Integer)
        record_offset = c
    End Sub

    Private line_items As List(Of String)

    Private Function getLineItems() As List(Of String)
        Return line_items
    End Function

    Private Sub setLineItems(ByVal c As List(Of String))
        line_items = c
    End Sub

    Friend Sub AddLine(ByVal c As String)
        If getLineItems() Is Nothing Then setLineItems(New List(Of String))
        ' Padding means reads within the first 80 columns do not run past a short line; for
        ' example, column 70 with length 7 needs 77 characters.
        getLineItems().Add(c.PadRight(80))
    End Sub

    ''' <summary>
    ''' Returns the line items that follow the first 22 header lines
    ''' </summary>
    Friend Function GetDetailLines() As List(Of String)
        ' With 30 lines this returns indices 22 to 29, which is 8 lines; with fewer than 22 lines
        ' GetRange throws.
        Return getLineItems().GetRange(22, getLineItems().Count - 22)
    End Function

    Friend Sub AddDetailLines(ByVal c As List(Of String))
        getLineItems().AddRange(c)
    End Sub

    Friend Function ParseFieldAsInt() As Integer
        Dim output As Integer
        Dim ret As String
        'get the invoice number
        ret = ReadField(17, 71, 8)
        'if there is a prefix then remove it
        ret = ret.Replace(ProductivitySuite.Localisation.SALES_INV, String.Empty).Trim()
        Try
            output = Integer.Parse(ret)
        Catch
            Throw New AdvantageCommonCode.RecoverableException(My.Resources.ERR_RECORD_READ_ERROR)
        End Try
        Return output
    End Function

    Friend Function ReadField(ByVal lineIndex As Integer, ByVal startIndex As Integer, ByVal numberChar As Integer) As String
        Dim returnValue As String
        Try
            ' A missing line or an out-of-range column is caught, so callers get an empty string
            ' rather than an exception.
            returnValue = getLineItems()(lineIndex).Substring(startIndex, numberChar).Trim
        Catch
            returnValue = String.Empty
        End Try
        Return returnValue
    End Function

    Friend Function BuildInvoice() As LedgerDocument

        'set up the header data
        Dim thisInvoice As New Invoice
        thisInvoice.ACCOUNT_REF = ReadField(11, 57, 8)
        thisInvoice.NAME = ReadField(10, 6, 30)
        thisInvoice.ADDRESS_1 = ReadField(11, 6, 30)
        thisInvoice.ADDRESS_2 = ReadField(12, 6, 30)
        thisInvoice.ADDRESS_3 = ReadField(13, 6, 30)
        thisInvoice.ADDRESS_4 = ReadField(14, 6, 30)
        thisInvoice.ADDRESS_5 = ReadField(15, 6, 30)

        Try
            ' A blank field reaches here as an empty string, which Integer.Parse rejects, so it is
            ' reported as a read error.
            thisInvoice.INVOICE_NUMBER_FOR_INVOICES = Integer.Parse(ReadField(12, 61, 7))
        Catch
            Throw New AdvantageCommonCode.RecoverableException(My.Resources.ERR_RECORD_READ_ERROR)
        End Try

        Try
            ' Date.Parse follows the current culture's date format.
            thisInvoice.INVOICE_DATE = Date.Parse(ReadField(13, 61, 10))
        Catch
            Throw New AdvantageCommonCode.RecoverableException(My.Resources.ERR_RECORD_READ_ERROR)
        End Try
        thisInvoice.CUST_TEL_NUMBER = ReadField(14, 53, 15)

        ' Starts at 21 because the loop increments before reading, so the first detail line read
        ' is index 22, the same start GetDetailLines uses.
        Dim i As Integer = 21
        Dim line As String
        Do
            i += 1

            ' A file with no "***" terminator fails here instead of indexing past the list.
            If i >= getLineItems().Count Then
                Throw New AdvantageCommonCode.RecoverableException(My.Resources.ERR_RECORD_READ_ERROR & " end of file detected before the end of the items")
            End If

            line = getLineItems()(i)

            ' This test must come before the single "*" test, since a "***" line also starts with
            ' "*".
            If line.Trim.StartsWith("***") Then
                Exit Do
            Else
                If line.Trim = String.Empty Then
                    'just carry on
                ElseIf line.Trim.StartsWith("*") Then
                    'just carry on
                Else

                    Dim lineItem As New LineItem(thisInvoice)
                    ' Joins two separate column ranges, 0-4 and 6-30, with a space.
                    lineItem.DESCRIPTION = ReadField(i, 0, 5) & " " & ReadField(i, 6, 25)
                    lineItem.COMMENT_1 = ReadField(i, 35, 17)
                    lineItem.COMMENT_2 = ReadField(i, 63, 6)

                    lineItem.STOCK_CODE = ReadField(i, 53, 4)

                    Try
                        ' An empty or unreadable quantity falls back to 1.
                        lineItem.QTY_ORDER = Decimal.Parse(ReadField(i, 58, 4))
                    Catch
                        lineItem.QTY_ORDER = 1
                    End Try
                    'get the unit price by the dividing the net by the amount
                    Try
                        ' The field holds the line net, so net 12.50 with quantity 5 gives a unit
                        ' price of 2.5; a quantity of 0 divides by zero and is reported here.
                        lineItem.UNIT_PRICE = Decimal.Parse(ReadField(i, 70, 7)) / lineItem.QTY_ORDER
                    Catch
                        Throw New AdvantageCommonCode.RecoverableException("Cannot read the unit price for line item " & lineItem.COMMENT_1)
                    End Try
                    'now check for the product in Sage
                    Try
                        ' A BillingFailureException from the lookup is treated as "not found";
                        ' DEPT_NUMBER is only set when the product is created here.
                        TALLEREX.ProductFunctions.ProductCode.getProductInfoFromList(lineItem.STOCK_CODE)
                    Catch ex As BillingFailureException
                        'So try to create it using the defaults
                        Try
                            Dim c As New TALLEREX.ProductFunctions.ProductCode
                            c.STOCK_CODE = lineItem.STOCK_CODE
                            c.ITEM_TYPE = TALLEREX.ProductFunctions.ProductCode.ItemType.PRODUCT
                            c.setDefaults()
                            c.createProductRecordInSage()
                            lineItem.DEPT_NUMBER = c.DEPT_NUMBER
                        Catch
                            Throw New AdvantageCommonCode.RecoverableException("Could not create product [" & lineItem.STOCK_CODE & "] in the system.")
                        End Try
                    End Try
                    ' Runs after quantity and unit price are set, so the net amount reflects both.
                    lineItem.updateNetAmount()
                    thisInvoice.addLineItem(lineItem, False)
                End If
            End If
        Loop

        '******************************************************************************************************************
        'check if the carriage was on the invoice, if it was clear it down and prepare the fields
        '******************************************************************************************************************
        For k As Integer = i To line_items.Count - 1
            ' The search starts at the terminator line and stops at the first line containing
            ' "CARRIAGE"; if its amount does not parse, the carriage fields keep their existing
            ' values.
            If line_items.Item(k).Contains("CARRIAGE") Then
                Try
                    Dim lineNetAmount As Decimal = Decimal.Parse(ReadField(k, 70, 7))
                    thisInvoice.CARR_TAX_CODE = 1
                    thisInvoice.CARR_NET = lineNetAmount
                    thisInvoice.CARR_TAX = 0D
                Catch
                End Try
                Exit For
            End If
        Next

        thisInvoice.calculateInvoiceTotals()
        'add the carriage nominal code
        thisInvoice.CARR_NOM_CODE = AdvantageCommonCode.Settings.getValue(Constants.Settings.CARRIAGE_NOMINAL_CHARGE_CODE)
        ' EMAILED is only set to 1 when the setting is on; otherwise it keeps the Invoice's own
        ' value.
        If AdvantageCommonCode.Settings.getBooleanValue(Constants.Settings.EMAIL_IMPORTED_INVOICES) Then thisInvoice.EMAILED = 1

        Return thisInvoice
    End Function

#End Region

End Class
