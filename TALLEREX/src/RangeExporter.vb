' Exports purchase order lines that fall in a user-chosen date range to a CSV file, then opens
' that file. RunExport opens an accounts session, runs the export and closes the session whether
' or not the export fails. The export first asks for the date range, then takes rows from the
' accounts data, or from two fixed rows in demo mode, and writes them out. The rows are held in
' nested dictionaries: category name, then group key, then the list of ExportRow in that group. A
' group is written only when it holds more than one row, and an IOException while writing is
' rethrown as a RecoverableException that names the file.
Imports System.IO
Imports TALLEREX.Utilities

Module RangeExporter

#Region "Export Module"

    ''' <summary>
    ''' Opens an accounts session and exports totals to CSV.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub RunExport()
        ' The session is opened before the Try, so if opening throws, CloseSession is not called.
        SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.Accounts, False, 0, 0, False, False)
        Try
            exportTotalsCSVImplementation()
        Catch ex As Exception
            ' Rethrowing with a bare Throw keeps the original stack trace; the Finally block still
            ' closes the session first.
            Throw
        Finally
            SageAccountsSession.CloseSession(False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' export totals to CSV
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub exportTotalsCSVImplementation()
        ' If the date dialog was closed by an exception, this throws before any data is read or
        ' any file is touched.
        Dim selectedDateRange As System.Windows.Forms.SelectionRange = requestDateRange()

        Dim dailyPOOrders As Dictionary(Of String, Dictionary(Of String, List(Of ExportRow))) = Nothing
        'used for stubbing out the orders in the database.
        If OperationMenu.IsInDemoMode() Then
            dailyPOOrders = getMockSpreadSheetTotalsData()
        Else
            dailyPOOrders = getSpreadSheetTotalsData(TALLEREX.Constants.AccountFilter.Main, selectedDateRange)
        End If

        ' The name joins a directory from the settings, fixed text and the end date's year, month
        ' and day. These are integers concatenated without padding, so month 3 and day 5 appear as
        ' 3 and 5, not 03 and 05.
        Dim fName As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251481513)) &
            StringTable.Lookup(-1251483547) &
            selectedDateRange.End.Year &
            StringTable.Lookup(-1251537714) &
            selectedDateRange.End.Month &
            StringTable.Lookup(-1251537714) &
            selectedDateRange.End.Day &
            StringTable.Lookup(-1251773314)

        Try
            writeToCSV(dailyPOOrders, fName)
        Catch e As IOException
            ' Only IOException is converted; other failures, such as UnauthorizedAccessException
            ' from deleting a read-only file, pass through unchanged.
            Throw New AdvantageCommonCode.RecoverableException(StringTable.Lookup(-1251585694) & fName & StringTable.Lookup(-1251585770) & e.Message & vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Prompts the user for a date range. Throws a RecoverableException if the window is closed.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function requestDateRange() As System.Windows.Forms.SelectionRange
        Dim selectDates As New TALLEREX.FrmSelectDateRange

        ' The From calendar defaults to the first day of the current month, and the To calendar to
        ' the last day; DaysInMonth gives the right length for each month, including February in a
        ' leap year.
        selectDates.getMonthCalendarFrom().SetSelectionRange(New DateTime(Now.Year, Now.Month, 1),
                                                             New DateTime(Now.Year, Now.Month, 1))

        selectDates.getMonthCalendarTo().SetSelectionRange(New DateTime(Now.Year, Now.Month, DateTime.DaysInMonth(Now.Year, Now.Month)),
                                                           New DateTime(Now.Year, Now.Month, DateTime.DaysInMonth(Now.Year, Now.Month)))

        ' With a limit of 1, each calendar selects a single day, so SelectionStart and
        ' SelectionEnd of each calendar are the same date.
        selectDates.getMonthCalendarFrom().MaxSelectionCount = 1
        selectDates.getMonthCalendarTo().MaxSelectionCount = 1

        selectDates.ShowDialog()
        ' Only the form's formClosedBecauseOfException flag stops the export here; in every other
        ' case the current calendar selections are used.
        If selectDates.formClosedBecauseOfException Then
            Throw New AdvantageCommonCode.RecoverableException()
        End If

        ' Start comes from the From calendar and End from the To calendar; if the user picks an
        ' End earlier than Start, no date passes the filter in getSpreadSheetTotalsData and every
        ' group stays empty.
        Dim dateRange As System.Windows.Forms.SelectionRange = selectDates.getMonthCalendarFrom().SelectionRange

        dateRange.End = selectDates.getMonthCalendarTo().SelectionEnd

        Return dateRange
    End Function

    ''' <summary>
    ''' Reads the order lines from the accounts data and groups them
    ''' by vendor name, user and vendor number.
    ''' </summary>
    ''' <param name="filter"></param>
    ''' <param name="dateRange">only lines dated within this range are kept</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getSpreadSheetTotalsData(ByVal filter As TALLEREX.Constants.AccountFilter,
                                              ByVal dateRange As System.Windows.Forms.SelectionRange) As Dictionary(Of String, Dictionary(Of String, List(Of ExportRow)))
        Dim row As ExportRow
        Dim record, header As Object
        Dim byVendorName As New Dictionary(Of String, List(Of ExportRow))
        Dim byUser As New Dictionary(Of String, List(Of ExportRow))
        Dim byVendorNum As New Dictionary(Of String, List(Of ExportRow))
        Dim totals As New Dictionary(Of String, Dictionary(Of String, List(Of ExportRow)))

        ' All three category dictionaries are registered before any rows are read, so the result
        ' always holds all three categories, even empty ones.
        totals.Add(StringTable.Lookup(-1251773366), byVendorName)
        totals.Add(StringTable.Lookup(-1251773380), byUser)
        totals.Add(StringTable.Lookup(-1251477194), byVendorNum)

        ' Each setting switches one grouping on; a grouping that is switched off keeps its empty
        ' dictionary.
        Dim groupByVendorName As Boolean = AdvantageCommonCode.Settings.getBooleanValue(StringTable.Lookup(-1251773408))
        Dim groupByUser As Boolean = AdvantageCommonCode.Settings.getBooleanValue(StringTable.Lookup(-1251783692))
        Dim groupByVendorNum As Boolean = AdvantageCommonCode.Settings.getBooleanValue(StringTable.Lookup(-1251783739))

        ' The accounts objects are reached late-bound through CallByName. The outer loop walks
        ' header records and the inner loop walks the line records of the current header.
        header = CallByName(SageAccountsSession.GetAccountsObject(CBool(filter), False), StringTable.Lookup(-1251783787), CallType.Get, StringTable.Lookup(-1251491153))
        CallByName(header, StringTable.Lookup(-1251482562), CallType.Method)
        ' Do ... Loop Until tests only after the body, so each loop body runs once before the end
        ' condition is first read.
        Do
            record = CallByName(header, StringTable.Lookup(-1251692535), CallType.Get)
            CallByName(record, StringTable.Lookup(-1251482562), CallType.Method)
            Do
                ' Only line records whose looked-up field equals 6 become rows. The order type and
                ' vendor name are read from the header, and every other field is read from the
                ' line record.
                If CallByName(CallByName(CallByName(record, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251512465)), StringTable.Lookup(-1251482678), CallType.Get) = 6 Then
                    row = New ExportRow()
                    row.setOrderType(CStr(CallByName(CallByName(CallByName(header, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251482664)), StringTable.Lookup(-1251482678), CallType.Get)))
                    ' CStr, CInt, CDec and CDate throw InvalidCastException when a field cannot be
                    ' converted, which ends the whole export through RunExport.
                    row.setVendorNum(CStr(CallByName(CallByName(CallByName(CallByName(record, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251477194)), StringTable.Lookup(-1251482678), CallType.Get), StringTable.Lookup(-1251623025), CallType.Get)))
                    row.setVendorName(CStr(CallByName(CallByName(CallByName(CallByName(header, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251477256)), StringTable.Lookup(-1251482678), CallType.Get), StringTable.Lookup(-1251623025), CallType.Get)))
                    row.setJobNum(CInt(CallByName(CallByName(CallByName(record, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251491139)), StringTable.Lookup(-1251482678), CallType.Get)))
                    row.setLineAmount(CDec(CallByName(CallByName(CallByName(record, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251477286)), StringTable.Lookup(-1251482678), CallType.Get)))
                    row.setSalesTax(CDec(CallByName(CallByName(CallByName(record, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251508661)), StringTable.Lookup(-1251482678), CallType.Get)))
                    row.setOrderDate(CDate(CallByName(CallByName(CallByName(record, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251477171)), StringTable.Lookup(-1251482678), CallType.Get)))
                    row.setOrderUser(CStr(CallByName(CallByName(CallByName(CallByName(record, StringTable.Lookup(-1251482656), CallType.Get), StringTable.Lookup(-1251482665), CallType.Get, StringTable.Lookup(-1251529202)), StringTable.Lookup(-1251482678), CallType.Get), StringTable.Lookup(-1251623025), CallType.Get)))

                    ' The range is inclusive: an order dated exactly on Start or End is kept.
                    If Not (row.getOrderDate() < dateRange.Start Or row.getOrderDate() > dateRange.End) Then
                        ' Visual Basic treats a Nothing string as equal to String.Empty here, so
                        ' rows with a missing or empty key are left out of this grouping only. The
                        ' same row object can be placed in up to three categories.
                        If groupByVendorName AndAlso row.getVendorName() <> String.Empty Then
                            ' The first row for a key creates its list, and later rows with that
                            ' key are appended to it.
                            If byVendorName.ContainsKey(row.getVendorName()) Then
                                byVendorName(row.getVendorName()).Add(row)
                            Else
                                Dim vendorNameRows As New List(Of ExportRow) From {row}
                                byVendorName.Add(row.getVendorName(), vendorNameRows)
                            End If
                        End If

                        If groupByUser AndAlso row.getOrderUser() <> String.Empty Then
                            If byUser.ContainsKey(row.getOrderUser()) Then
                                byUser(row.getOrderUser()).Add(row)
                            Else
                                Dim userRows As New List(Of ExportRow) From {row}
                                byUser.Add(row.getOrderUser(), userRows)
                            End If
                        End If

                        If groupByVendorNum AndAlso row.getVendorNum() <> String.Empty Then
                            If byVendorNum.ContainsKey(row.getVendorNum()) Then
                                byVendorNum(row.getVendorNum()).Add(row)
                            Else
                                Dim vendorNumRows As New List(Of ExportRow) From {row}
                                byVendorNum.Add(row.getVendorNum(), vendorNumRows)
                            End If
                        End If
                    End If
                End If
            Loop Until Not CallByName(record, StringTable.Lookup(-1251476498), CallType.Get)
        Loop Until Not CallByName(header, StringTable.Lookup(-1251476498), CallType.Get)

        Return totals
    End Function

    ''' <summary>
    ''' Sample data used in demo mode.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getMockSpreadSheetTotalsData() As Dictionary(Of String, Dictionary(Of String, List(Of ExportRow)))
        ' The demo data holds one category, keyed like the byUser category, with a single group.
        ' That group has two rows, so the more-than-one-row rule in writeToCSV lets both be
        ' written.
        Dim totals As New Dictionary(Of String, Dictionary(Of String, List(Of ExportRow)))

        Dim firstRow As New ExportRow()
        firstRow.setOrderType(StringTable.Lookup(-1251783778))
        firstRow.setVendorNum(StringTable.Lookup(-1251783795))
        firstRow.setVendorName(StringTable.Lookup(-1251783828))
        firstRow.setJobNum(CInt(StringTable.Lookup(-1251783850)))
        firstRow.setLineAmount(100D)
        firstRow.setSalesTax(20D)
        firstRow.setOrderDate(DateTime.Today)
        firstRow.setOrderUser(StringTable.Lookup(-1251783845))

        Dim secondRow As New ExportRow()
        secondRow.setOrderType(StringTable.Lookup(-1251783778))
        secondRow.setVendorNum(StringTable.Lookup(-1251783858))
        secondRow.setVendorName(StringTable.Lookup(-1251783895))
        secondRow.setJobNum(CInt(StringTable.Lookup(-1251783917)))
        secondRow.setLineAmount(100D)
        secondRow.setSalesTax(20D)
        secondRow.setOrderDate(DateTime.Today)
        secondRow.setOrderUser(StringTable.Lookup(-1251783845))

        Dim rows As New List(Of ExportRow) From {firstRow, secondRow}
        Dim byUser As New Dictionary(Of String, List(Of ExportRow))
        ' Both rows get their user from the same lookup, so keying the group by firstRow's user
        ' also covers secondRow.
        byUser.Add(firstRow.getOrderUser(), rows)
        totals.Add(StringTable.Lookup(-1251773380), byUser)

        Return totals
    End Function

    ''' <summary>
    ''' Writes totals data to disk.
    ''' </summary>
    ''' <param name="data">The output of the method getSpreadSheetTotalsData</param>
    ''' <param name="fName"></param>
    ''' <remarks></remarks>
    Private Sub writeToCSV(ByVal data As Dictionary(Of String, Dictionary(Of String, List(Of ExportRow))), ByVal fName As String)
        ' Any file of the same name left by an earlier export is removed before writing.
        If File.Exists(fName) Then
            File.Delete(fName)
        End If

        ' A StreamWriter built from a path writes UTF-8 without a byte order mark.
        Using fs As StreamWriter = New StreamWriter(fName)

        fs.Write(ExportRow.getHeadings())

        ' A row that sits in several categories is written once for each one. With vendor-name and
        ' user grouping both on, two rows sharing a vendor and a user are each written twice.
        For Each vendorTotal As Dictionary(Of String, List(Of ExportRow)) In data.Values
            For Each dayTotal As List(Of ExportRow) In vendorTotal.Values
                'export only entries where >1 PO per day
                If dayTotal.Count > 1 Then
                    For Each o As ExportRow In dayTotal
                        fs.Write(o.getText())
                    Next
                End If
            Next
        Next

        ' End Using closes the writer, also when a write fails. Closing flushes the content before
        ' the file is handed to its associated application.
        End Using
        System.Diagnostics.Process.Start(fName)
    End Sub

    ''' <summary>
    ''' Holds one exported order line. The setters fill every field, the getters expose only the
    ''' fields used for date filtering and grouping, and getText turns the row into one CSV line.
    ''' </summary>
    Private NotInheritable Class ExportRow

        Private _orderType As String
        Private _vendorNum As String
        Private _vendorName As String
        Private _jobNum As Integer
        Private _lineAmount As Decimal
        Private _salesTax As Decimal
        Private _orderDate As Date
        Private _user As String

        Friend Sub setOrderType(ByVal value As String)
            Me._orderType = value
        End Sub

        Friend Sub setVendorNum(ByVal value As String)
            Me._vendorNum = value
        End Sub

        Friend Sub setVendorName(ByVal value As String)
            Me._vendorName = value
        End Sub

        Friend Sub setJobNum(ByVal value As Integer)
            Me._jobNum = value
        End Sub

        Friend Sub setLineAmount(ByVal value As Decimal)
            Me._lineAmount = value
        End Sub

        Friend Sub setSalesTax(ByVal value As Decimal)
            Me._salesTax = value
        End Sub

        Friend Sub setOrderDate(ByVal value As Date)
            Me._orderDate = value
        End Sub

        Friend Sub setOrderUser(ByVal value As String)
            Me._user = value
        End Sub

        Friend Function getVendorNum() As String
            Return Me._vendorNum
        End Function

        Friend Function getVendorName() As String
            Return Me._vendorName
        End Function

        Friend Function getOrderDate() As Date
            Return Me._orderDate
        End Function

        Friend Function getOrderUser() As String
            Return Me._user
        End Function

        ''' <summary>
        ''' Eight headings joined by the same separator lookup that getText uses, so the heading
        ''' line and the data lines have the same column count; the line ends with vbNewLine.
        ''' </summary>
        Friend Shared Function getHeadings() As String
            Return StringTable.Lookup(-1251708421) &
                StringTable.Lookup(-1251773339) &
                StringTable.Lookup(-1251583283) &
                StringTable.Lookup(-1251773339) &
                StringTable.Lookup(-1251509527) &
                StringTable.Lookup(-1251773339) &
                StringTable.Lookup(-1251510866) &
                StringTable.Lookup(-1251773339) &
                StringTable.Lookup(-1251535581) &
                StringTable.Lookup(-1251773339) &
                StringTable.Lookup(-1251781997) &
                StringTable.Lookup(-1251773339) &
                StringTable.Lookup(-1251805415) &
                StringTable.Lookup(-1251773339) &
                StringTable.Lookup(-1251622328) & vbNewLine
        End Function

        ''' <summary>
        ''' The job number, line amount and sales tax are formatted with USA_ENGLISH_CULTURE, so
        ''' their decimal separator does not depend on the machine. The order date goes through the
        ''' default Visual Basic string conversion, so its format follows the machine's culture
        ''' settings.
        ''' </summary>
        Public Function getText() As String
            Return Me._orderType & StringTable.Lookup(-1251773339) &
                Me._vendorNum & StringTable.Lookup(-1251773339) &
                Me._vendorName & StringTable.Lookup(-1251773339) &
                Me._jobNum.ToString(USA_ENGLISH_CULTURE) & StringTable.Lookup(-1251773339) &
                Me._lineAmount.ToString(USA_ENGLISH_CULTURE) & StringTable.Lookup(-1251773339) &
                Me._salesTax.ToString(USA_ENGLISH_CULTURE) & StringTable.Lookup(-1251773339) &
                Me._orderDate & StringTable.Lookup(-1251773339) &
                Me._user & vbNewLine
        End Function
    End Class

#End Region

End Module
