Imports AdvantageCommonCode

''' <summary>
''' The stock-order export's settings keys and names, and the export order's and line's properties
''' and Excel file, which OrderExporter.vb uses but does not hold.
''' </summary>
Partial Module OrderExporter

    ' Settings keys of the stock-order export.
    Private Const ORDERS_FOLDER As String = "ORDERS_FOLDER"
    ''' <summary>
    ''' The value must equal a department's NAME exactly. The export uses the first matching
    ''' department and stops if none matches.
    ''' </summary>
    Private Const ORDERS_DEPARTMENT_NAME As String = "ORDERS_DEPARTMENT_NAME"
    ''' <summary>
    ''' Holds the highest purchase order number seen by the last non-demo export. It is read as the
    ''' starting number for loading orders.
    ''' </summary>
    Private Const LAST_ORDER_GENERATED As String = "LAST_ORDER_GENERATED"
    ''' <summary>
    ''' Every exported order gets this value as its account name, so it is the same on all of them.
    ''' </summary>
    Private Const SUPPLIER_NAME As String = "SUPPLIER_NAME"
    ''' <summary>
    ''' This code and the category name are copied unchanged onto every export line.
    ''' </summary>
    Private Const SUPPLIER_CATEGORY_CODE As String = "SUPPLIER_CATEGORY_CODE"
    Private Const SUPPLIER_CATEGORY_NAME As String = "SUPPLIER_CATEGORY_NAME"
    ''' <summary>
    ''' This code and the subcategory name are also copied unchanged onto every line.
    ''' </summary>
    Private Const SUPPLIER_SUBCATEGORY_CODE As String = "SUPPLIER_SUBCATEGORY_CODE"
    Private Const SUPPLIER_SUBCATEGORY_NAME As String = "SUPPLIER_SUBCATEGORY_NAME"
    ''' <summary>The stock codes of discount and rounding lines, which are not stock.</summary>
    Private Const DISCOUNT_LINE_ITEM As String = "DISCOUNT"
    ''' <summary>
    ''' Lines with this stock code, or with DISCOUNT, SPARE or FREIGHT, are skipped before any
    ''' product lookup.
    ''' </summary>
    Private Const ROUNDING_LINE_ITEM As String = "ROUNDING"

    ''' <summary>
    ''' This is the caption of the export's warning and information message boxes.
    ''' </summary>
    Private ReadOnly Property ProductName As String
        Get
            Return AppEnvironment.DefaultCaption
        End Get
    End Property

    ''' <summary>
    ''' This is the caption of the message shown when no orders were exported.
    ''' </summary>
    Private ReadOnly Property ProgramTitle As String
        Get
            Return AppEnvironment.DefaultTitle
        End Get
    End Property

    Partial Friend NotInheritable Class ExportLine
        ''' <summary>
        ''' This is the first of the three '-'-separated parts of the stock category description.
        ''' For "A-B-C" it is "A".
        ''' </summary>
        Friend Property categoryMajor As String
            Get
                Return m_categoryMajor
            End Get
            Set(value As String)
                m_categoryMajor = value
            End Set
        End Property
        Friend Property supplierCategoryCode As String
            Get
                Return m_supplierCategoryCode
            End Get
            Set(value As String)
                m_supplierCategoryCode = value
            End Set
        End Property
        Friend Property supplierCategoryName As String
            Get
                Return m_supplierCategoryName
            End Get
            Set(value As String)
                m_supplierCategoryName = value
            End Set
        End Property
        ''' <summary>
        ''' This is the second category part ("B" for "A-B-C").
        ''' </summary>
        Friend Property categoryMinor As String
            Get
                Return m_categoryMinor
            End Get
            Set(value As String)
                m_categoryMinor = value
            End Set
        End Property
        ''' <summary>
        ''' This is the third category part ("C" for "A-B-C").
        ''' </summary>
        Friend Property categoryDetail As String
            Get
                Return m_categoryDetail
            End Get
            Set(value As String)
                m_categoryDetail = value
            End Set
        End Property
        Friend Property supplierSubcategoryCode As String
            Get
                Return m_supplierSubcategoryCode
            End Get
            Set(value As String)
                m_supplierSubcategoryCode = value
            End Set
        End Property
        Friend Property supplierSubcategoryName As String
            Get
                Return m_supplierSubcategoryName
            End Get
            Set(value As String)
                m_supplierSubcategoryName = value
            End Set
        End Property
        ''' <summary>
        ''' This is the line's ordered quantity, converted to Double.
        ''' </summary>
        Friend Property quantity As Double
            Get
                Return m_quantity
            End Get
            Set(value As Double)
                m_quantity = value
            End Set
        End Property
        ''' <summary>
        ''' This is net amount plus tax amount. For example, a net of 100 with tax of 15 gives 115.
        ''' </summary>
        Friend Property amount As Double
            Get
                Return m_amount
            End Get
            Set(value As Double)
                m_amount = value
            End Set
        End Property
        ''' <summary>
        ''' The constructor sets this to an empty string, and it is written as the line's last cell.
        ''' </summary>
        Friend Property comment As String
            Get
                Return m_comment
            End Get
            Set(value As String)
                m_comment = value
            End Set
        End Property
    End Class

    Partial Friend NotInheritable Class ExportOrder
        ''' <summary>
        ''' The constructor sets the title, status and notes to empty strings. They still each take
        ''' a header row in the file.
        ''' </summary>
        Friend Property orderTitle As String
            Get
                Return m_orderTitle
            End Get
            Set(value As String)
                m_orderTitle = value
            End Set
        End Property
        ''' <summary>
        ''' This defaults to the current date in dd/MM/yyyy form. The caller does not overwrite it.
        ''' </summary>
        Friend Property orderReference As String
            Get
                Return m_orderReference
            End Get
            Set(value As String)
                m_orderReference = value
            End Set
        End Property
        Friend Property accountName As String
            Get
                Return m_accountName
            End Get
            Set(value As String)
                m_accountName = value
            End Set
        End Property
        ''' <summary>
        ''' This is the text after the last carriage return of the purchase order's first address
        ''' line. With no carriage return, the order is dropped before it is written.
        ''' </summary>
        Friend Property shortSupplierName As String
            Get
                Return m_shortSupplierName
            End Get
            Set(value As String)
                m_shortSupplierName = value
            End Set
        End Property
        ''' <summary>
        ''' This is the first address line up to, and not including, its last carriage return.
        ''' </summary>
        Friend Property supplierAddress As String
            Get
                Return m_supplierAddress
            End Get
            Set(value As String)
                m_supplierAddress = value
            End Set
        End Property
        Friend Property orderStatus As String
            Get
                Return m_orderStatus
            End Get
            Set(value As String)
                m_orderStatus = value
            End Set
        End Property
        Friend Property supplierAddress2 As String
            Get
                Return m_supplierAddress2
            End Get
            Set(value As String)
                m_supplierAddress2 = value
            End Set
        End Property
        ''' <summary>
        ''' The caller replaces the constructor's default with the purchase order's own date. This
        ''' value also forms the file name.
        ''' </summary>
        Friend Property purchaseOrderDate As String
            Get
                Return m_purchaseOrderDate
            End Get
            Set(value As String)
                m_purchaseOrderDate = value
            End Set
        End Property
        Friend Property supplierAddress3 As String
            Get
                Return m_supplierAddress3
            End Get
            Set(value As String)
                m_supplierAddress3 = value
            End Set
        End Property
        Friend Property orderNotes As String
            Get
                Return m_orderNotes
            End Get
            Set(value As String)
                m_orderNotes = value
            End Set
        End Property
        Friend Property orderDate As String
            Get
                Return m_orderDate
            End Get
            Set(value As String)
                m_orderDate = value
            End Set
        End Property
        ''' <summary>
        ''' This list starts empty in the constructor. Lines are added only after their product and
        ''' category checks pass.
        ''' </summary>
        Friend Property lineItems As List(Of ExportLine)
            Get
                Return m_lineItems
            End Get
            Set(value As List(Of ExportLine))
                m_lineItems = value
            End Set
        End Property
        ''' <summary>
        ''' This stays Nothing until writeOrderToExcel copies shortSupplierName into it. The log
        ''' entry written after each file reads it.
        ''' </summary>
        Friend Property supplierName As String
            Get
                Return m_supplierName
            End Get
            Set(value As String)
                m_supplierName = value
            End Set
        End Property

        ''' <summary>Writes the order as one Excel file in the orders folder: its header, then one row per line.</summary>
        Friend Sub writeOrderToExcel()
            ' Each order gets its own new xlsx document. Nothing is shared between orders.
            Dim document As ExcelDocument = AppEnvironment.ExcelService.createExcelDocument(ExcelDocumentFileType.Xlsx)
            ' The second size argument, 10, matches the ten cells written for each line row.
            Dim sheet = document.addWorksheet("Order", lineItems.Count + 10, 10)
            ' The header is written as eleven single-cell rows in this fixed order, one field per
            ' row rather than one row of columns.
            For Each header In {orderTitle, orderReference, accountName, shortSupplierName, supplierAddress, supplierAddress2, supplierAddress3, orderStatus, purchaseOrderDate, orderDate, orderNotes}
                Dim row As New SpreadsheetRow
                row.cells.Add(New SpreadsheetCell(header))
                sheet.spreadsheetRows.Add(row)
            Next
            ' After the header, each line becomes one row of ten cells. Quantity and amount are
            ' boxed as Double, so those cells get numbers rather than text.
            For Each line In lineItems
                Dim row As New SpreadsheetRow
                For Each value As Object In {line.categoryMajor, line.supplierCategoryCode, line.supplierCategoryName, line.categoryMinor, line.categoryDetail, line.supplierSubcategoryCode, line.supplierSubcategoryName, line.quantity, line.amount, line.comment}
                    row.cells.Add(New SpreadsheetCell(value))
                Next
                sheet.spreadsheetRows.Add(row)
            Next
            ' Setting the name here means supplierName reads Nothing for any order not yet
            ' written.
            supplierName = shortSupplierName
            ' The string is split at every invalid file-name character and joined again, which
            ' removes those characters. A Nothing short name becomes "order". For example, short
            ' name "Acme" with a date in dd/MM/yyyy form loses its slashes and gives
            ' "Acme-ddMMyyyy.xlsx".
            Dim fileName = String.Concat((If(shortSupplierName, "order") & "-" & purchaseOrderDate).Split(IO.Path.GetInvalidFileNameChars())) & ".xlsx"
            ' The file goes into the folder named by the ORDERS_FOLDER setting, which RunExport
            ' makes sure exists before any order is loaded.
            document.writeToFile(PathUtility.GetUniqueFilePath(Settings.getValue(ORDERS_FOLDER), PathUtility.RemoveLastSegment(fileName), ".xlsx", -1))
        End Sub
    End Class

End Module
