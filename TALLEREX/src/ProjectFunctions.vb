Imports TALLEREX.Constants

''' <summary>
''' The projects and their statuses.
''' </summary>
Public Module ProjectFunctions

    ''' <summary>A project.</summary>
    Public Class Project
        Inherits SageDataObject

        Public PROJECT_ID As Integer

        ''' <summary>The held project of that id (id 0 the "none" entry, when asked for); an unknown id throws RecoverableException.</summary>
        Friend Shared Function getProjectFromList(ByVal id As Integer, ByVal includeNone As Boolean) As Project
            Dim project = If(includeNone AndAlso id = 0, noProject, projectRecords.FirstOrDefault(Function(r) r.PROJECT_ID = id))
            If project Is Nothing Then Throw New AdvantageCommonCode.RecoverableException("There is no project " & id & ".")
            Return project
        End Function

        Public Reference As String = String.Empty
        Public NAME As String = String.Empty
        Public StatusPostings As Boolean
        Public Property ProjectID As Integer
            Get
                Return PROJECT_ID
            End Get
            Set(value As Integer)
                PROJECT_ID = value
            End Set
        End Property
        Public StartDate As Date
        Public Description As String = String.Empty
        Public CustomerReference As String = String.Empty
        Public OrderNumber As String = String.Empty
        Public StatusReference As String = String.Empty
        Public Memo As String = String.Empty

        Friend Function getMemo() As String
            Return Memo
        End Function

        ''' <summary>Writes the project's fields back to its accounts record.</summary>
        Friend Sub update()
            UpdateRecord(StringTable.Lookup(-1251480727))
        End Sub

        Private Shared projectRecords As New List(Of Project)
        ' The "none" entry (no project, takes postings) that lists asked for with it start with.
        Private Shared ReadOnly noProject As New Project With {.StatusPostings = True}

        ''' <summary>The projects, read from the accounts when none are held or a reload is asked for;
        ''' when restricted, only those whose references the restrictions list; the "none" entry first when asked for.</summary>
        Friend Shared Function getProjects(ByVal filter As AccountFilter, ByVal reload As Boolean, ByVal includeNone As Boolean, ByVal restricted As Boolean, ByVal restrictions As Object, ByVal excluded As List(Of String)) As List(Of Project)
            If reload OrElse projectRecords.Count = 0 Then projectRecords = ReadTable(Of Project)(StringTable.Lookup(-1251480727))
            Dim projects = projectRecords.Where(Function(r) Not restricted OrElse CType(restrictions, List(Of String)).Contains(r.Reference)).ToList()
            If includeNone Then projects.Insert(0, noProject)
            Return projects
        End Function

        ''' <summary>The Project records from record number start on.</summary>
        Friend Shared Function loadBatchFromSageFile(ByVal start As Integer) As SageDataBatch
            Return ReadBatch(Of Project)(StringTable.Lookup(-1251480727), start)
        End Function

        ''' <summary>Every project of the customer's old code takes the new code.</summary>
        Friend Shared Sub updateCustomerCodeForAllProjects(ByVal oldCode As String, ByVal newCode As String)
            SageDataSync.LoadRecords(StringTable.Lookup(-1251480727), "ACCOUNT_REF", oldCode, MessageKind.Multiple, New List(Of ParameterModels.ChangeLogEntry) From {New ParameterModels.ChangeLogEntry("ACCOUNT_REF", oldCode, newCode)}, Nothing)
        End Sub

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setProjects(ByVal list As List(Of Project))
            projectRecords = If(list, New List(Of Project))
        End Sub


        ''' <summary>Fills a grid column's choices with the records as they are shown.</summary>
        Friend Shared Sub populateColumnList(ByVal column As DataGridViewComboBoxColumn)
            column.Items.Clear()
            column.Items.AddRange(projectRecords.Select(Function(r) r.ToString()).ToArray())
        End Sub

        ''' <summary>The record shown as text, as a choice of a grid column.</summary>
        Friend Shared Function getProjectStringFromList(ByVal text As Object) As Project
            Return projectRecords.FirstOrDefault(Function(r) r.ToString() = CStr(text))
        End Function

        ''' <summary>The project of that reference; with none (no project), an empty project that takes postings.</summary>
        Friend Shared Function getProjectFromListByReference(ByVal reference As String) As Project
            Return If(projectRecords.FirstOrDefault(Function(r) r.Reference = reference), New Project With {.StatusPostings = True})
        End Function

        Public Overrides Function ToString() As String
            Return If(Reference = String.Empty, String.Empty, Reference & " - " & NAME)
        End Function

        ''' <summary>The project's code, as user rights restrict by it.</summary>
        Public Overrides Function toCode() As String
            Return Reference
        End Function


        Public ActualCost As Decimal
        Public BilledNet As Decimal
        Public BilledVAT As Decimal

        Friend Shared Function loadProjectByDirectFileAccess(ByVal recordNumber As Integer) As Project
            Return ReadRecord(Of Project)(StringTable.Lookup(-1251480727), recordNumber)
        End Function

        Friend Shared Sub updateProjectByDirectFileAccess(ByVal project As Project)
            project.UpdateRecord(StringTable.Lookup(-1251480727))
        End Sub

    End Class

    ''' <summary>A project status.</summary>
    Public Class ProjectStatus
        Inherits SageDataObject

        Public reference As String = String.Empty
        Public id As Integer

        ''' <summary>The status held with that reference, or Nothing.</summary>
        Friend Shared Function getProjectStatusByReference(ByVal reference As String) As ProjectStatus
            Return projectStatusRecords.FirstOrDefault(Function(r) r.Reference = reference)
        End Function

        Private Shared projectStatusRecords As New List(Of ProjectStatus)

        ''' <summary>The project statuses, read from the accounts when none are held or a reload is asked for.</summary>
        Friend Shared Function getProjectStatuses(ByVal filter As AccountFilter, ByVal reload As Boolean) As List(Of ProjectStatus)
            If reload OrElse projectStatusRecords.Count = 0 Then projectStatusRecords = ReadTable(Of ProjectStatus)(StringTable.Lookup(-1251913252))
            Return projectStatusRecords
        End Function

        ''' <summary>Keeps the list the server handed over in place of the one held.</summary>
        Friend Shared Sub setProjectStatuses(ByVal list As List(Of ProjectStatus))
            projectStatusRecords = If(list, New List(Of ProjectStatus))
        End Sub

    End Class

    ''' <summary>A project's purchase costs: actual (received), committed (ordered, not received) and unapproved, with the items of each.</summary>
    Public Class ProjectCostAnalysis
        Public projectId As Integer
        Public actualCosts As Decimal
        Public committedCosts As Decimal
        Public unapprovedCosts As Decimal
        Public revenue As Decimal
        Public budget As Decimal
        Public actuals As New List(Of ProjectActualCostOrRevenue)
        Public committed As New List(Of ProjectFutureCost)
        Public unapproved As New List(Of ProjectFutureCost)
        Public revenueItems As New List(Of ProjectActualCostOrRevenue)

        ''' <summary>Actual and committed costs, with the unapproved ones when asked, less the budget when asked.</summary>
        Friend Function getTotalCosts(includeUnapproved As Boolean, deductBudget As Boolean) As Decimal
            Return actualCosts + committedCosts + If(includeUnapproved, unapprovedCosts, 0D) - If(deductBudget, budget, 0D)
        End Function
        ''' <summary>The actual and committed costs raised by the uplift percentage (the pair's value);
        ''' the pair's key names the uplift and is not needed for the sum.</summary>
        Friend Function getUpliftedCost(ByVal uplift As KeyValuePair(Of String, Decimal)) As Decimal
            Return (actualCosts + committedCosts) * (1 + uplift.Value / 100)
        End Function
    End Class

    ''' <summary>A posted cost or revenue of a project.</summary>
    Public Class ProjectActualCostOrRevenue
        Public projTranNumber As Integer
        Public tranNumber As Integer
        Public tranType As String = String.Empty
        Public accountRef As String = String.Empty
        Public tranDate As Date
        Public reference As String = String.Empty
        Public departmentNumber As Integer
        Public quantity As Decimal
        Public costCodeRef As String = String.Empty
        Public details As String = String.Empty
        Public netAmount As Decimal
    End Class

    ''' <summary>An ordered cost of a project not yet received.</summary>
    Public Class ProjectFutureCost
        Public orderNumber As Integer
        Public productCode As String = String.Empty
        Public ACCOUNT_REF As String = String.Empty
        Public orderDate As Date
        Public orderRef As String = String.Empty
        Public DEPT_NUMBER As Integer
        Public QTY_ORDER As Decimal
        Public QTY_INVOICED As Decimal
        Public UNIT_PRICE As Decimal
        Public DISCOUNT_AMOUNT As Decimal
        Public DESCRIPTION As String = String.Empty
        Public costCodeId As Integer
    End Class
End Module
