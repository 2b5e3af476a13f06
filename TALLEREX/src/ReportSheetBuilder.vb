Imports TALLEREX.ChartOfAccountsFunctions
Imports TALLEREX.DepartmentFunctions
Imports TALLEREX.NominalFunctions
Imports TALLEREX.ProjectFunctions
Imports TALLEREX.Constants
Imports AdvantageCommonCode

''' <summary>
''' Simple holder for the heading and footer rows needed to create an AFM spreadsheet
''' </summary>
''' <remarks>Used to reduce the number of parameters passed around the report writer methods</remarks>
Friend NotInheritable Class ReportSheetBuilder

    ''' <summary>
    ''' Project if the workbook is at the Project level, AFM Detail by project etc
    ''' </summary>
    ''' <remarks></remarks>
    Private _project As ProjectFunctions.Project

    ''' <summary>
    ''' Department if the workbook is at the Department level, AFM Detail by Department etc
    ''' </summary>
    ''' <remarks></remarks>
    Private _department As DepartmentFunctions.DepartmentCode

    ''' <summary>
    ''' Nominal if the workbook is at the Nominal level, AFM Detail by Nominal etc
    ''' </summary>
    ''' <remarks></remarks>
    Private _nominal As NominalFunctions.NominalCode

    ''' <summary>
    ''' List of spreadsheet rows, cells to be inserted at the top of the worksheet section (the heading for the Project/Dept/Nominal)
    ''' </summary>
    ''' <remarks>Deliberately made a public field - saves having to pass these rows into every method of the report writer</remarks>
    Friend HeadingRows As List(Of SpreadsheetRow)

    ''' <summary>
    ''' List of additional spreadsheet rows, cells to be inserted somewhere in the middle of the worksheet where the report writer requires
    ''' </summary>
    ''' <remarks>Deliberately made a public field - saves having to pass these rows into every method of the report writer</remarks>
    Friend AuxiliaryRows As List(Of SpreadsheetRow)

    ''' <summary>
    ''' List of spreadsheet rows, cells holding the totals (footer) of a table
    ''' </summary>
    ''' <remarks>Deliberately made a public field - saves having to pass these rows into every method of the report writer</remarks>
    Friend TotalRows As List(Of SpreadsheetRow)

    'Private fields to hold the actual values representing the footer totals
    Private _footerTotalHoursPrepared As Decimal ' hours prepared (not billable hours)
    Private _footerTotalCredits As Decimal 'total of the credit values that make up the footer row
    Private _footerTotalCost As Decimal 'total of the cost values that make up the footer row

    ''' <summary>
    ''' Initialise the _Project, _Department, _Nominal and the heading, auxiliary and total row lists. Initialise the footer totals i.e. _footerTotalHoursPrepared, _footerTotalCredits and _footerTotalCost
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub New()

        'Just one of project, department and nominal will have a value depending on the workbook required. This sets them to nothing so can test for not nothing
        Me.Project = Nothing
        Me.Department = Nothing
        Me.Nominal = Nothing

        HeadingRows = Nothing
        AuxiliaryRows = Nothing
        TotalRows = Nothing

        'set all the total values that can be used in the footer row to Zero
        Me.FooterTotalHours = 0
        ' With all totals at zero, Set_Footer writes three empty cells until the totals are set.
        Me.FooterTotalCredits = 0
        Me.FooterTotalCost = 0

        ' Each builder starts with empty lists, never Nothing, so callers can add to or count
        ' HeadingRows, AuxiliaryRows and TotalRows straight away. AuxiliaryRows is never replaced
        ' by any method here.
        HeadingRows = New List(Of SpreadsheetRow)
        AuxiliaryRows = New List(Of SpreadsheetRow)
        TotalRows = New List(Of SpreadsheetRow)
    End Sub

    ''' <summary>
    ''' Get/set the _Project
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overloads Property Project As ProjectFunctions.Project
        Get
            Return Me._project
        End Get
        Set(ByVal Value As ProjectFunctions.Project)
            Me._project = Value
        End Set
    End Property

    ''' <summary>
    ''' Get/set the _Department
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overloads Property Department As DepartmentFunctions.DepartmentCode
        Get
            Return Me._department
        End Get
        Set(ByVal Value As DepartmentFunctions.DepartmentCode)
            Me._department = Value
        End Set
    End Property

    ''' <summary>
    ''' Get /set the _Nominal
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overloads Property Nominal As NominalFunctions.NominalCode
        Get
            Return Me._nominal
        End Get
        Set(ByVal Value As NominalFunctions.NominalCode)
            Me._nominal = Value
        End Set
    End Property

    ''' <summary>
    ''' Get/set the _footerTotalHoursPrepared
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overloads Property FooterTotalHours As Decimal
        Get
            Return Me._footerTotalHoursPrepared
        End Get
        Set(ByVal Value As Decimal)
            ' FooterTotalHours is the prepared-hours total, not billable hours, as noted on the
            ' field.
            Me._footerTotalHoursPrepared = Value
        End Set
    End Property

    ''' <summary>
    ''' Get/set the _footerTotalCredits
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overloads Property FooterTotalCredits As Decimal
        Get
            Return Me._footerTotalCredits
        End Get
        Set(ByVal Value As Decimal)
            Me._footerTotalCredits = Value
        End Set
    End Property

    ''' <summary>
    ''' Get /set the _footerTotalCost
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overloads Property FooterTotalCost As Decimal
        Get
            Return Me._footerTotalCost
        End Get
        Set(ByVal Value As Decimal)
            Me._footerTotalCost = Value
        End Set
    End Property

    ''' <summary>
    ''' Set the Project (no Return value). The AFMXLS class will usually pass 1 value for Project, Department or Nominal to this class
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <remarks></remarks>
    Friend Overloads Sub SetProject(ByVal Value As ProjectFunctions.Project)
        ' Nothing here stops more than one of Project, Department and Nominal being set. Each
        ' heading method reads just its own one.
        Me.Project = Value
    End Sub

    ''' <summary>
    ''' Set the Department (no Return value). The AFMXLS class will usually pass 1 value for Project, Department or Nominal to this class
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <remarks></remarks>
    Friend Overloads Sub SetDepartment(ByVal Value As DepartmentFunctions.DepartmentCode)
        Me.Department = Value
    End Sub

    ''' <summary>
    ''' Set the Nominal (no Return value). The AFMXLS class will usually pass 1 value for Project, Department or Nominal to this class
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <remarks></remarks>
    Friend Overloads Sub SetNominal(ByVal Value As NominalFunctions.NominalCode)
        Me.Nominal = Value
    End Sub

    ''' <summary>
    ''' For a spreadsheet where the top section is for a given project
    ''' Add a project reference and name to the HEADING object List(Of SpreadsheetRow). Exactly 1 row followed by a blank row. If the project has no reference generate a NONE heading
    ''' </summary>
    ''' <remarks>Uses the 'current' project which is the value in the _Project member variable</remarks>
    Friend Overloads Sub Set_Heading()
        ' HeadingRows is replaced on every heading call. A second call discards the rows of the
        ' first rather than adding to them.
        Me.HeadingRows = New List(Of SpreadsheetRow) ' not passed in as arguments to class constructor, private object in the class

        'ONLY 1 ROW HERE
        Dim row As New SpreadsheetRow
        'force the project ref and name to NONE if the project has no reference
        Dim strReference As String = Me.Project.Reference
        Dim strName As String = Me.Project.Name
        ' VB compares strings so that Nothing equals String.Empty, so a project whose reference is
        ' Nothing also gets the NONE heading. The name is replaced with NONE too, even when the
        ' project has one.
        If strReference = String.Empty Then
            strReference = "NONE"
            strName = "NONE"
        End If

        row.cells.Add(New SpreadsheetCell("Project: " & strReference, "default", 0))
        row.cells.Add(New SpreadsheetCell(strName, "default", 0))
        'add empty cells to the end of the row
        Dim i As Integer
        ' The reference, the name and six blanks give 8 cells, matching the width of the other
        ' heading rows.
        For i = 1 To 6
            row.cells.Add(New SpreadsheetCell(String.Empty, "default", 0))
        Next i

        Me.HeadingRows.Add(row)
        ' The blank row separates this heading from the rows that follow it in the sheet section.
        Me.HeadingRows.Add(SpreadsheetRow.getBlankRow)
    End Sub

    ''' <summary>
    ''' For a spreadsheet headed by a department
    ''' Add the department name and reference to the HEADING object List(Of SpreadsheetRow). If there is no department generate a NONE heading.
    ''' Unless the line is posted, add the column titles, then a blank row
    ''' </summary>
    ''' <param name="currentLine">Line that decides which column titles are written</param>
    ''' <remarks>Uses the 'current' department which is the value in the _Department member variable</remarks>
    Friend Overloads Sub Set_HeadingDepartment(ByVal currentLine As OrderLine)
        Me.HeadingRows = New List(Of SpreadsheetRow) ' not passed in as arguments to class constructor, private object in the class

        Dim row As New SpreadsheetRow
        'force the department name and ref to NONE if the department is nothing
        Dim strName As String = "NONE"
        Dim strDepartmentCode As String = "NONE"
        If Me.Department IsNot Nothing Then
            strName = Me.Department.NAME
            ' Only a real department reference gets the leading space. The NONE fallback is
            ' written without it, so the two cases differ in column H.
            strDepartmentCode = " " & Me.Department.DEPT_REF
        End If

        row.cells.Add(New SpreadsheetCell(strName, "default", 0))
        'add empty cells
        Dim i As Integer
        For i = 1 To 6
            row.cells.Add(New SpreadsheetCell(String.Empty, "default", 0))
        Next i

        ' The department reference goes in the 8th cell, column H. With the name in A and six
        ' blanks, every heading row built here is 8 cells wide.
        row.cells.Add(New SpreadsheetCell(strDepartmentCode, "default", 0))

        Me.HeadingRows.Add(row)

        ' A posted line gets no column titles at all. The heading is then just the department row
        ' and a blank row.
        If Not currentLine.GetIsPosted() Then
            ' A kind of 0 selects the five-title layout. Any other kind selects four titles with
            ' column B left empty.
            If CInt(currentLine.GetKind()) = 0 Then
                Me.HeadingRows.Add(SpreadsheetRow.getHeaderRow(New List(Of String) From {StringTable.Lookup(-1251875016), StringTable.Lookup(-1251882833), StringTable.Lookup(-1251882852), StringTable.Lookup(-1251882877), StringTable.Lookup(-1251882895)}, Nothing))
            Else
                Me.HeadingRows.Add(SpreadsheetRow.getHeaderRow(New List(Of String) From {StringTable.Lookup(-1251574181), String.Empty, StringTable.Lookup(-1251882905), StringTable.Lookup(-1251609472)}, Nothing))
            End If
        End If

        ' The blank row is always added, whether or not column titles were written.
        Me.HeadingRows.Add(SpreadsheetRow.getBlankRow())
    End Sub

    ''' <summary>
    ''' For a spreadsheet where the top section is for a given productivity category <see cref="ChartData.ProductivityCategory"/>.
    ''' Add the heading text to the HEADING object List(Of SpreadsheetRow). Exactly 1 row.
    ''' </summary>
    ''' <param name="chart">Chart data that supplies the heading text</param>
    ''' <param name="category">Nominal category the heading is written for</param>
    ''' <remarks></remarks>
    Friend Overloads Sub Set_Heading(ByVal chart As ChartData, ByVal category As NominalCategory)
        Me.HeadingRows = New List(Of SpreadsheetRow) ' not passed in as arguments to class constructor, private object in the class

        'ONLY 1 ROW HERE FOR COLUMN A
        Dim row As New SpreadsheetRow
        ' The heading text comes wholly from the chart for the given category. Neither Project,
        ' Department nor Nominal is read here.
        row.cells.Add(New SpreadsheetCell(chart.getHeadingForNominalCategory(category), "default", 0))
        'add empty cells to the end of the row
        Dim i As Integer
        ' The category heading is 1 text cell plus 7 blanks, the same 8-cell width as the other
        ' headings. No blank row follows it.
        For i = 1 To 7
            row.cells.Add(New SpreadsheetCell(String.Empty, "default", 0))
        Next i

        Me.HeadingRows.Add(row)
    End Sub

    ''' <summary>
    ''' For a spreadsheet where the first 2 columns are Nominal Code and Nominal Name
    ''' Add the nominal code and name, a blank row and the column headings to the HEADING object List(Of SpreadsheetRow)
    ''' </summary>
    ''' <remarks>Uses the 'current' nominal which is the value in the _Nominal member variable</remarks>
    Friend Overloads Sub Set_HeadingAccount()
        Me.HeadingRows = New List(Of SpreadsheetRow) ' not passed in as arguments to class constructor, private object in the class

        Dim row As New SpreadsheetRow
        'Column A is the nominal code, column B the nominal name
        row.cells.Add(New SpreadsheetCell("Nominal: " & Me.Nominal.ACCOUNT_REF, "default", 0))
        ' add the Nominal Name in column B
        row.cells.Add(New SpreadsheetCell(Me.Nominal.NAME, "default", 0))
        'add empty cells to the end of the row
        Dim i As Integer
        For i = 1 To 6
            row.cells.Add(New SpreadsheetCell(String.Empty, "default", 0))
        Next i

        Me.HeadingRows.Add(row)

        'Row 2 - always blank
        Me.HeadingRows.Add(SpreadsheetRow.getBlankRow())

        'Row 3 - column headings with their sub headings
        Me.HeadingRows.Add(SpreadsheetRow.getHeaderRow(New List(Of String) From {StringTable.Lookup(-1251882940), StringTable.Lookup(-1251580603), StringTable.Lookup(-1251580666), StringTable.Lookup(-1251480727), StringTable.Lookup(-1251483268), StringTable.Lookup(-1251600664), StringTable.Lookup(-1251608440), StringTable.Lookup(-1251695004), StringTable.Lookup(-1251587749), StringTable.Lookup(-1251580638), StringTable.Lookup(-1251611815), StringTable.Lookup(-1251611827), StringTable.Lookup(-1251882895)}, New List(Of String) From {StringTable.Lookup(-1251882935), StringTable.Lookup(-1251882935), StringTable.Lookup(-1251882935), StringTable.Lookup(-1251882935), StringTable.Lookup(-1251882935), StringTable.Lookup(-1251882935), StringTable.Lookup(-1251882935), StringTable.Lookup(-1251882935), StringTable.Lookup(-1251882935), StringTable.Lookup(-1251607682), StringTable.Lookup(-1251607682), StringTable.Lookup(-1251607682), StringTable.Lookup(-1251607682)}))

    End Sub

    ''' <summary>
    ''' Footer row with the hours, credits and cost totals, followed by a blank row
    ''' </summary>
    ''' <param name="includeBlankColumns">Add 6 further empty cells before the totals</param>
    ''' <remarks></remarks>
    Friend Sub Set_ProjectFooter(ByVal includeBlankColumns As Boolean)
        ' TotalRows is replaced, not appended to. Calling any footer method discards the footer
        ' rows of an earlier call.
        Me.TotalRows = New List(Of SpreadsheetRow)

        Dim row As New SpreadsheetRow
        row.cells.Add(New SpreadsheetCell())
        ' With blank columns the label moves from column B to column H, and the totals move from
        ' C–E to I–K. That makes 11 cells instead of 5.
        If includeBlankColumns Then
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
        End If
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251882949), "excess-deficit-header", 0))
        ' The totals are read when the row is built, so FooterTotalHours, FooterTotalCredits and
        ' FooterTotalCost must be set before calling this. Changing them afterwards does not alter
        ' rows already in TotalRows.
        row.cells.Add(New SpreadsheetCell(Me.FooterTotalHours, "excess-deficit-header", 0))
        row.cells.Add(New SpreadsheetCell(Me.FooterTotalCredits, "excess-deficit-header", 0))
        row.cells.Add(New SpreadsheetCell(Me.FooterTotalCost, "excess-deficit-header", 0))

        Me.TotalRows.Add(row)
        Me.TotalRows.Add(SpreadsheetRow.getBlankRow())
    End Sub

    ''' <summary>
    ''' Footer row with the hours, credits and cost totals, followed by a blank row
    ''' </summary>
    ''' <param name="includeBlankColumns">Add 6 further empty cells before the totals</param>
    ''' <remarks></remarks>
    Friend Sub Set_DepartmentFooter(ByVal includeBlankColumns As Boolean)
        Me.TotalRows = New List(Of SpreadsheetRow)

        Dim row As New SpreadsheetRow
        row.cells.Add(New SpreadsheetCell())
        If includeBlankColumns Then
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
        End If
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251882988), "excess-deficit-header", 0))
        row.cells.Add(New SpreadsheetCell(Me.FooterTotalHours, "excess-deficit-header", 0))
        row.cells.Add(New SpreadsheetCell(Me.FooterTotalCredits, "excess-deficit-header", 0))
        row.cells.Add(New SpreadsheetCell(Me.FooterTotalCost, "excess-deficit-header", 0))

        Me.TotalRows.Add(row)
        Me.TotalRows.Add(SpreadsheetRow.getBlankRow())
    End Sub

    ''' <summary>
    ''' Footer row with the hours, credits and cost totals, followed by a blank row
    ''' </summary>
    ''' <param name="includeBlankColumns">Add 6 further empty cells before the totals</param>
    ''' <remarks></remarks>
    Friend Sub Set_NominalFooter(ByVal includeBlankColumns As Boolean)
        Me.TotalRows = New List(Of SpreadsheetRow)

        Dim row As New SpreadsheetRow
        row.cells.Add(New SpreadsheetCell())
        If includeBlankColumns Then
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
            row.cells.Add(New SpreadsheetCell())
        End If
        row.cells.Add(New SpreadsheetCell(StringTable.Lookup(-1251883005), "excess-deficit-header", 0))
        row.cells.Add(New SpreadsheetCell(Me.FooterTotalHours, "excess-deficit-header", 0))
        row.cells.Add(New SpreadsheetCell(Me.FooterTotalCredits, "excess-deficit-header", 0))
        row.cells.Add(New SpreadsheetCell(Me.FooterTotalCost, "excess-deficit-header", 0))

        Me.TotalRows.Add(row)
        Me.TotalRows.Add(SpreadsheetRow.getBlankRow())
    End Sub

    ''' <summary>
    ''' Footer row with the cost total only (in column D), followed by a blank row
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Set_CostFooter()
        Me.TotalRows = New List(Of SpreadsheetRow)

        Dim row As New SpreadsheetRow
        row.cells.Add(New SpreadsheetCell())
        row.cells.Add(New SpreadsheetCell())
        row.cells.Add(New SpreadsheetCell())
        ' Three blanks put the cost total in column D. Its style name comes from the string table
        ' rather than a literal.
        row.cells.Add(New SpreadsheetCell(Me.FooterTotalCost, StringTable.Lookup(-1251826253), 0))

        Me.TotalRows.Add(row)
        Me.TotalRows.Add(SpreadsheetRow.getBlankRow())
    End Sub

    ''' <summary>
    ''' Footer row with the hours, credits and cost totals, a total of zero is written as an empty cell. Followed by a blank row
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Set_Footer()

        Me.TotalRows = New List(Of SpreadsheetRow)

        Dim row As New SpreadsheetRow
        row.cells.Add(New SpreadsheetCell())
        row.cells.Add(New SpreadsheetCell())
        row.cells.Add(New SpreadsheetCell())
        row.cells.Add(New SpreadsheetCell())
        row.cells.Add(New SpreadsheetCell())
        row.cells.Add(New SpreadsheetCell())
        row.cells.Add(New SpreadsheetCell())
        ' Seven blanks put the label in column H and the totals in I, J and K.
        row.cells.Add(New SpreadsheetCell("TOTALS:", "excess-deficit-header", 0))
        ' A total of zero is written as an empty cell, so a sheet with no hours, credits or cost
        ' shows blanks rather than 0.
        If Me.FooterTotalHours <> 0 Then
            row.cells.Add(New SpreadsheetCell(Me.FooterTotalHours, "excess-deficit-header", 0))
        Else
            row.cells.Add(New SpreadsheetCell(String.Empty, "excess-deficit-header", 0))
        End If
        If Me.FooterTotalCredits <> 0 Then
            row.cells.Add(New SpreadsheetCell(Me.FooterTotalCredits, "excess-deficit-header", 0))
        Else
            row.cells.Add(New SpreadsheetCell(String.Empty, "excess-deficit-header", 0))
        End If
        If Me.FooterTotalCost <> 0 Then
            row.cells.Add(New SpreadsheetCell(Me.FooterTotalCost, "excess-deficit-header", 0))
        Else
            ' The cost blank is built without the style argument, unlike the hours and credits
            ' blanks above it.
            row.cells.Add(New SpreadsheetCell(String.Empty))
        End If

        Me.TotalRows.Add(row)
        Me.TotalRows.Add(SpreadsheetRow.getBlankRow())

    End Sub

    ' The report module's names for the members above: the out, in and net totals are the hours,
    ' credits and cost footer totals; the set and reverse calls build the headings and footers.
    Friend Property AmountSplitOut As Decimal
        Get
            Return FooterTotalHours
        End Get
        Set(ByVal Value As Decimal)
            FooterTotalHours = Value
        End Set
    End Property
    Friend Property AmountSplitIn As Decimal
        Get
            Return FooterTotalCredits
        End Get
        Set(ByVal Value As Decimal)
            FooterTotalCredits = Value
        End Set
    End Property
    Friend Property AmountSplit As Decimal
        Get
            Return FooterTotalCost
        End Get
        Set(ByVal Value As Decimal)
            FooterTotalCost = Value
        End Set
    End Property
    Friend Sub setPrognosis(ByVal Value As ProjectFunctions.Project)
        SetProject(Value) : Set_Heading()
    End Sub
    Friend Sub setTotalsToZero()
        FooterTotalHours = 0 : FooterTotalCredits = 0 : FooterTotalCost = 0
    End Sub
    Friend Sub setDepartmentCode(ByVal Value As DepartmentFunctions.DepartmentCode)
        SetDepartment(Value)
    End Sub
    Friend Sub setParameters(ByVal currentLine As OrderLine)
        Set_HeadingDepartment(currentLine)
    End Sub
    Friend Sub setCoa(ByVal chart As ChartData, ByVal category As NominalCategory)
        Set_Heading(chart, category)
    End Sub
    Friend Sub reverseNominalType()
        Set_HeadingAccount()
    End Sub
    Friend Sub reverseMinusCategory()
        Set_Footer()
    End Sub
    Friend Sub reverseMinusTotal()
        Set_CostFooter()
    End Sub
    Friend Sub setZeroTotal(ByVal includeBlankColumns As Boolean)
        Set_DepartmentFooter(includeBlankColumns)
    End Sub
    Friend Sub setZeroTotalIn(ByVal includeBlankColumns As Boolean)
        Set_ProjectFooter(includeBlankColumns)
    End Sub
    Friend Sub setZeroTotalOut(ByVal includeBlankColumns As Boolean)
        Set_NominalFooter(includeBlankColumns)
    End Sub

End Class
