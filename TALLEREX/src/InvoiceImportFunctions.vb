' Turns a user-chosen text file of invoice records into ledger documents and logs totals for the
' selected ones. importInvoices asks for the file, readInvoiceFile splits it into blocks at empty
' lines and groups them into InvoiceImporter records, and buildLedgerDocuments asks each record
' for its invoice, skipping any that fail after telling the user. A cancelled file choice ends
' with an empty list, while a read or grouping failure reaches the caller as a
' RecoverableException. logImportStatistics is called separately with the built documents.
Imports System.IO
Imports AdvantageCommonCode
Imports TALLEREX.LedgerDocumentFunctions
Imports TALLEREX.SalesInvoiceFunctions
Imports TALLEREX.LineItemFunctions

Module InvoiceImportFunctions

  Friend Function importInvoices() As List(Of LedgerDocument)
    Dim fileName As String = Nothing
    Try
      ' selectImportFile throws when the dialog is cancelled or the chosen file is gone, and that
      ' becomes an empty list; errors from reading are not caught here.
      fileName = selectImportFile()
    Catch ex As RecoverableException
      Return New List(Of LedgerDocument)
    End Try
    Return buildLedgerDocuments(readInvoiceFile(fileName))
  End Function

  Private Function selectImportFile() As String
    Using openFileDialog As New OpenFileDialog()
    openFileDialog.Filter = ""
    openFileDialog.FilterIndex = 2
    openFileDialog.RestoreDirectory = True
    openFileDialog.CheckPathExists = True
    openFileDialog.Title = ""
    ' Returning from inside Using still disposes the dialog; every other path leaves the block and
    ' throws.
    If openFileDialog.ShowDialog() = DialogResult.OK Then
      Dim fileName As String = openFileDialog.FileName
      If File.Exists(fileName) Then
        Return fileName
      End If
    End If
    End Using
    Throw New RecoverableException("")
  End Function

  Private Function readInvoiceFile(ByVal fileName As String) As List(Of InvoiceImporter)
    Dim importer As InvoiceImporter
    Dim importers As New List(Of InvoiceImporter)
    Dim reader As StreamReader = Nothing
    Try
      Dim hasContent As Boolean
      Dim line As String
      Dim lineNumber As Integer
      reader = New StreamReader(fileName)
      importer = New InvoiceImporter()
      importer.SetLineCursor(1)
      hasContent = False
      lineNumber = 0
      Do
        lineNumber += 1
        line = reader.ReadLine()
        If line Is Nothing Then
          ' At end of file the pending record gets the same type check used at empty lines.
          If hasContent Then
            If importer.ParseFieldAsInt() = 1 Then
              importers.Add(importer)
            Else
              importers.Last().AddDetailLines(importer.GetDetailLines())
            End If
          End If
          Exit Do
        End If
        ' Only a truly empty line ends a block; a whitespace-only line is kept in the block but
        ' does not mark it as having content, so a block holding only such lines is dropped.
        If line = "" Then
          If hasContent Then
            ' A block whose parsed type field is 1 starts a new record, and any other block is
            ' merged into the last record added. If the first block is not type 1, Last fails on
            ' the empty list and the handler below turns that into a RecoverableException.
            If importer.ParseFieldAsInt() = 1 Then
              importers.Add(importer)
            Else
              importers.Last().AddDetailLines(importer.GetDetailLines())
            End If
          End If
          importer = New InvoiceImporter()
          importer.SetLineCursor(lineNumber)
          hasContent = False
        Else
          importer.AddLine(line)
          If line.Trim() <> String.Empty Then
            hasContent = True
          End If
        End If
      Loop
      reader.Close()
    Catch ex As Exception
      ' Errors are logged, and the import stops with the message rather than going on with the
      ' records parsed so far.
      Logger.WriteLog(Logger.LogLevel.ERROR, "" & ex.Message, 0, 0, 0)
      Throw New RecoverableException(ex.Message)
    Finally
      If reader IsNot Nothing Then
        reader.Close()
      End If
    End Try
    Return importers
  End Function

  Private Function buildLedgerDocuments(ByVal importers As List(Of InvoiceImporter)) As List(Of LedgerDocument)
    Dim documents As New List(Of LedgerDocument)
    For Each importer As InvoiceImporter In importers
      Try
        documents.Add(importer.BuildInvoice())
      Catch ex As RecoverableException
        ' The failing record is skipped and the loop goes on, so the returned list can be shorter
        ' than the input.
        MessageBox.Show("" & importer.GetLineCursor() & "" & ex.Message & "", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End Try
    Next
    Return documents
  End Function

  Friend Sub logImportStatistics(ByVal documents As List(Of LedgerDocument))
    Dim headerLine, itemsLine, totalsLine As String
    Dim itemsNet As Decimal
    Dim salesInvoice As Invoice
    Dim lineCount, quantityTotal As Integer
    Dim carriageNet, comment2Total, itemsTax As Decimal
    Dim invoiceCount As Integer = 0
    lineCount = 0
    quantityTotal = 0
    comment2Total = 0
    itemsNet = 0
    itemsTax = 0
    carriageNet = 0
    Dim carriageTax As Decimal
    carriageTax = 0
    ' These are the start values for the lowest and highest number; with nothing selected, the
    ' range line shows 9999999 and 0.
    Dim firstInvoiceNumber As Integer = 9999999
    Dim lastInvoiceNumber As Integer = 0
    Dim item As LineItem
    Dim rangeLine As String

    ' Each document is read as an Invoice, and only those with selected set count toward any
    ' total.
    For Each salesInvoice In documents
      If salesInvoice.selected Then
        If salesInvoice.INVOICE_NUMBER < firstInvoiceNumber Then
          firstInvoiceNumber = salesInvoice.INVOICE_NUMBER
        End If
        If salesInvoice.INVOICE_NUMBER > lastInvoiceNumber Then
          lastInvoiceNumber = salesInvoice.INVOICE_NUMBER
        End If
        invoiceCount += 1
        lineCount += salesInvoice.lineItems.Count
        For Each item In salesInvoice.lineItems
          quantityTotal += item.QTY_ORDER
          ' COMMENT_2 must hold a number in the current culture's format; Decimal.Parse throws on
          ' empty or other text, which ends the whole report.
          comment2Total += Decimal.Parse(item.COMMENT_2)
        Next
        itemsNet += salesInvoice.ITEMS_NET
        itemsTax += salesInvoice.ITEMS_TAX
        carriageNet += salesInvoice.CARR_NET
        carriageTax += salesInvoice.CARR_TAX
      End If
    Next

    rangeLine = "" & firstInvoiceNumber & "" & lastInvoiceNumber

    headerLine = padColumn("")
    headerLine &= padColumn("")
    headerLine &= padColumn("")
    headerLine &= padColumn("")
    headerLine &= padColumn("")
    headerLine &= padColumn("")
    headerLine &= padColumn("")
    headerLine &= padColumn("")
    headerLine &= padColumn("")
    headerLine &= padColumn("")

    ' This first row covers line items only; totalsLine below adds carriage net and tax into the
    ' net, tax, gross and average columns.
    itemsLine = formatColumn(invoiceCount)
    itemsLine &= formatColumn(lineCount)
    itemsLine &= formatColumn(quantityTotal)
    itemsLine &= formatColumn(comment2Total)
    itemsLine &= formatColumn(itemsNet)
    itemsLine &= formatColumn(itemsTax)
    itemsLine &= formatColumn(itemsNet + itemsTax)
    ' Net 100 over 4 lines gives 25. A zero line count, quantity or comment-2 total gives 0.
    itemsLine &= formatColumn(divideOrZero(itemsNet, lineCount))
    itemsLine &= formatColumn(divideOrZero(itemsNet, quantityTotal))
    itemsLine &= formatColumn(divideOrZero(itemsNet, comment2Total))

    totalsLine = formatColumn(invoiceCount)
    totalsLine &= formatColumn(lineCount)
    totalsLine &= formatColumn(quantityTotal)
    totalsLine &= formatColumn(comment2Total)
    totalsLine &= formatColumn(itemsNet + carriageNet)
    totalsLine &= formatColumn(itemsTax + carriageTax)
    totalsLine &= formatColumn(itemsNet + itemsTax + carriageNet + carriageTax)
    totalsLine &= formatColumn(divideOrZero(itemsNet + carriageNet, lineCount))
    totalsLine &= formatColumn(divideOrZero(itemsNet + carriageNet, quantityTotal))
    totalsLine &= formatColumn(divideOrZero(itemsNet + carriageNet, comment2Total))

    ' The log gets the invoice range, then the header and items row, then the header and totals
    ' row, with separator lines between them.
    Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
    Logger.WriteLog(Logger.LogLevel.INFO, rangeLine, 0, 0, 0)
    Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
    Logger.WriteLog(Logger.LogLevel.INFO, "", 0, 0, 0)
    Logger.WriteLog(Logger.LogLevel.INFO, headerLine, 0, 0, 0)
    Logger.WriteLog(Logger.LogLevel.INFO, itemsLine, 0, 0, 0)
    Logger.WriteLog(Logger.LogLevel.NONE, String.Empty, 0, 0, 0)
    Logger.WriteLog(Logger.LogLevel.INFO, "", 0, 0, 0)
    Logger.WriteLog(Logger.LogLevel.INFO, headerLine, 0, 0, 0)
    Logger.WriteLog(Logger.LogLevel.INFO, totalsLine, 0, 0, 0)
  End Sub

  Private Function padColumn(ByVal text As String) As Object
    ' Right-aligns the text in 12 characters: "abc" gets 9 leading spaces, and text longer than 12
    ' keeps only its rightmost 12 characters.
    Return Right(Space(12) & text, 12)
  End Function

  Private Function formatColumn(ByVal value As Integer) As Object
    Return Right(Space(12) & Format(Math.Round(value, 2), ""), 12)
  End Function

  Private Function formatColumn(ByVal value As Decimal) As Object
    Return Right(Space(12) & Format(Math.Round(value, 2), ""), 12)
  End Function

  Private Function divideOrZero(ByVal numerator As Decimal, ByVal denominator As Decimal) As Decimal
    ' Decimal division by zero would throw DivideByZeroException, so a zero denominator yields 0
    ' instead.
    If denominator = 0 Then
      Return 0
    End If
    Return numerator / denominator
  End Function

End Module
