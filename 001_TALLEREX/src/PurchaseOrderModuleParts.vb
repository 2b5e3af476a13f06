''' <summary>
''' The two members of PurchaseOrderModule the project cost report and the payslip letters call,
''' until PurchaseOrderModule.vb (purchase orders) is in the build; this file then leaves it.
''' </summary>
Module PurchaseOrderModule

    ''' <summary>The purchase-order control screen, when open: the owner of dialogs shown from it.</summary>
    Friend PurchaseOrderForm As Form = Nothing

    ''' <summary>The project cost analyses kept on the maker's server.</summary>
    Friend Function GetProjectCostAnalysis(includeClosedProjects As Boolean) As List(Of ProjectFunctions.ProjectCostAnalysis)
        Dim msg As New Dictionary(Of String, Object) From {{"objectName", "projectCostAnalysisList"}, {"includeClosedProjects", includeClosedProjects}}
        Dim answer = New AdvantageCommonCode.ServerCommunication.ServerMessage(Of Newtonsoft.Json.Linq.JObject)(msg, 3).sendWithErrorHandler(True)
        Dim kept As String = CStr(answer("objectValue"))
        If String.IsNullOrEmpty(kept) Then Return New List(Of ProjectFunctions.ProjectCostAnalysis)
        Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ProjectFunctions.ProjectCostAnalysis))(kept)
    End Function

End Module
