Imports System.Reflection
Imports System.Windows.Forms
Imports TALLEREX.DepartmentFunctions
Imports TALLEREX.NominalFunctions

''' <summary>
''' Code maintenance: nominal and department code edit and merge, the code-list edit, and the
''' wizard dialogs they share.
''' </summary>
Public Class NominalAndDepartmentCodeTests
    Implements IClassFixture(Of MainWindowFixture)

    ''' <summary>
    ''' A new main window is started for each test and passed as owner to the menu calls below.
    ''' </summary>
    Private ReadOnly window As FrmMain = StartMainWindow()

    ''' <summary>
    ''' Runs a private step of a workflow; each window of type T it opens is worked by act (after the
    ''' timer's tick, so that a message it raises is closed in turn), any other window closed.
    ''' </summary>
    Friend Shared Function Drive(Of T As Form)(ByVal workflow As Type, ByVal stepName As String, ByVal act As Action(Of T)) As List(Of String)
        ' Only non-public Shared methods are found. The step is invoked with no arguments, so it
        ' must take none, and a wrong name fails because GetMethod returns Nothing.
        Dim runStep = workflow.GetMethod(stepName, BindingFlags.NonPublic Or BindingFlags.Static)
        Dim opened As New List(Of String)
        WhenOpened(Sub() runStep.Invoke(Nothing, Nothing),
                   Sub(f)
                       ' Every window is recorded by bare type name before it is handled. The
                       ' expected lists in these tests therefore hold names such as "FrmCodeList",
                       ' not the entries DialogsOpenedBy records.
                       opened.Add(f.GetType().Name)
                       ' A window of any other type is closed at once and never given to act.
                       If TypeOf f Is T Then f.BeginInvoke(Sub() act(CType(f, T))) Else f.Close()
                   End Sub)
        Return opened
    End Function

    <Fact>
    Public Sub CodeJobsStopAtTheAccountsSession()
        ' Five code jobs are run, and each must give only one recorded dialog.
        For Each id In {OperationId.NominalCodeEdit, OperationId.NominalCodeMerge, OperationId.DepartmentCodeEdit, OperationId.DepartmentCodeMerge, OperationId.CodeListEdit}
            Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(id), window))
            ' the exclusive run cannot open the accounts: said once, and the job stops quietly
            Assert.Equal({"MessageBoxForm::"}, opened)
        Next
    End Sub

    <Fact>
    Public Sub NominalCodeGridRefusesAShortCodeAndKeepsATypedName()
        NominalCode.setNominalCodes(New List(Of NominalCode) From {New NominalCode With {.ACCOUNT_REF = "4000", .NAME = "Sales"}, New NominalCode With {.ACCOUNT_REF = "4001", .NAME = "Other"}})
        ' T is WizardDialog, and the dialog is cast to FrmCodeList, so the code-list form is
        ' worked as a wizard dialog.
        Dim opened = Drive(Of WizardDialog)(GetType(NominalCodeUpdater), "ShowCodeList", Sub(d)
                                                                              Dim grid = CType(d, FrmCodeList).DataGridView1
                                                                              ' A two-character code is typed over 4000. The
                                                                              ' expected new reference stays "4000", and one
                                                                              ' message box follows the list.
                                                                              grid.Rows(0).Cells(0).Value = "12"
                                                                              grid.Rows(1).Cells(1).Value = "Other sales"
                                                                              d.Finish(AppEnvironment.MergeStep.NextPressed)
                                                                          End Sub)
        Dim codes = NominalCode.getNominalCodes(TALLEREX.Constants.AccountFilter.All, False, False, Nothing)
        Assert.Equal({"FrmCodeList", "MessageBoxForm"}, opened)
        Assert.Equal("4000", codes(0).new_ACCOUNT_REF)
        Assert.Equal("Other sales", codes(1).new_NAME)
        Assert.Equal(AppEnvironment.MergeStep.CONTINUE, AppEnvironment.ModuleState)
        ' The typed name alone counts as a change, so changes are pending and the state is
        ' CONTINUE.
        Assert.True(NominalCodeUpdater.HasPendingChanges())
    End Sub

    <Fact>
    Public Sub CodeListRefusesACodeAnotherRowHas()
        CodeData.Codes = New List(Of CodeData.CodeItem) From {New CodeData.CodeItem With {.OriginalCode = "A1", .NewCode = "A1", .Description = "First", .Position = 0},
                                                            New CodeData.CodeItem With {.OriginalCode = "B2", .NewCode = "B2", .Description = "Second", .Position = 1}}
        ' The index is emptied so that nothing left by another test is looked up.
        CodeData.CodeIndex = New Dictionary(Of Integer, CodeData.CodeItem)
        Dim opened = Drive(Of WizardDialog)(GetType(CodeListController), "ShowCodeListForm", Sub(d)
                                                                                                Dim grid = CType(d, FrmCodeList).Grid
                                                                                                ' Row 1 is given A1 while row 0 still holds it. The
                                                                                                ' result keeps B2 for row 1 even though row 0 then
                                                                                                ' moves to C3, so the refusal does not depend on the
                                                                                                ' later change.
                                                                                                grid.Rows(1).Cells(0).Value = "A1"
                                                                                                grid.Rows(0).Cells(0).Value = "C3"
                                                                                                d.Finish(AppEnvironment.MergeStep.NextPressed)
                                                                                            End Sub)
        Assert.Equal({"FrmCodeList", "MessageBoxForm"}, opened)
        Assert.Equal({"C3", "B2"}, CodeData.Codes.Select(Function(c) c.NewCode))
        Assert.True(CodeListController.HasPendingChanges())
    End Sub

    <Fact>
    Public Sub NominalMergeRules()
        Dim a = New NominalCode With {.ACCOUNT_REF = "4000"}, b = New NominalCode With {.ACCOUNT_REF = "4001"}
        Dim control1 = New NominalCode With {.ACCOUNT_REF = "1100", .ACCOUNT_TYPE = NominalAccountType.sdoTypeControl}
        Dim control2 = New NominalCode With {.ACCOUNT_REF = "1101", .ACCOUNT_TYPE = NominalAccountType.sdoTypeControl}
        ' One source merging into a different code is allowed.
        Assert.True(NominalMergeWorkflow.CanMerge(New List(Of NominalCode) From {a}, b))
        ' An empty source list is refused.
        Assert.False(NominalMergeWorkflow.CanMerge(New List(Of NominalCode), b))
        ' A target that is also one of the sources is refused.
        Assert.False(NominalMergeWorkflow.CanMerge(New List(Of NominalCode) From {a, b}, b))
        ' Merging a control account into another control account is refused.
        Assert.False(NominalMergeWorkflow.CanMerge(New List(Of NominalCode) From {control1}, control2))
        ' An ordinary code may merge into a control account.
        Assert.True(NominalMergeWorkflow.CanMerge(New List(Of NominalCode) From {a}, control2))
    End Sub

    <Fact>
    Public Sub DepartmentMergeIntoOneOfItsSourcesIsRefusedAndCancelled()
        DepartmentCode.setDepartmentCodes(New List(Of DepartmentCode) From {New DepartmentCode With {.DEPT_REF = 1, .NAME = "North"}, New DepartmentCode With {.DEPT_REF = 2, .NAME = "South"}})
        Dim opened = Drive(Of WizardDialog)(GetType(DepartmentMerge), "SelectCodesForMerging", Sub(d)
                                                                                      Dim merge = CType(d, FrmMergeCodeList)
                                                                                      merge.lvCodeToMerge.Items(0).Selected = True
                                                                                      merge.lvCodeToMerge.Items(1).Selected = True
                                                                                      ' Both North and South are chosen as sources and
                                                                                      ' South, index 1, as the target. The target is one
                                                                                      ' of the sources.
                                                                                      merge.lvMergeIntoCode.Items(1).Selected = True
                                                                                      d.Finish(AppEnvironment.MergeStep.NextPressed)
                                                                                  End Sub)
        ' the refusal is said and the merge goes no further: no confirmation, nothing merged
        Assert.Equal({"FrmMergeCodeList", "MessageBoxForm"}, opened)
        Assert.Equal(AppEnvironment.MergeStep.CANCELLED, AppEnvironment.ModuleState)
    End Sub

    <Fact>
    Public Sub DepartmentMergeReopenedFromTheConfirmationKeepsTheChosenCodes()
        ' North still holds the new reference a code edit typed for it
        DepartmentCode.setDepartmentCodes(New List(Of DepartmentCode) From {New DepartmentCode With {.DEPT_REF = 1, .NAME = "North", .new_DEPT_REF = "9"}, New DepartmentCode With {.DEPT_REF = 2, .NAME = "South"}})
        ' The count tells the first confirmation from the second.
        Dim confirmations = 0
        Dim opened = Drive(Of WizardDialog)(GetType(DepartmentMerge), "SelectCodesForMerging", Sub(d)
                                                                                      If TypeOf d Is FrmMergeCodeList Then
                                                                                          Dim merge = CType(d, FrmMergeCodeList)
                                                                                          ' Both selections are cleared before choosing, so a
                                                                                          ' reopened list cannot add these choices to ones it
                                                                                          ' already shows.
                                                                                          merge.lvCodeToMerge.SelectedItems.Clear()
                                                                                          merge.lvMergeIntoCode.SelectedItems.Clear()
                                                                                          merge.lvCodeToMerge.Items(0).Selected = True
                                                                                          merge.lvMergeIntoCode.Items(1).Selected = True
                                                                                      End If
                                                                                      If TypeOf d Is FrmConfirmation Then confirmations += 1
                                                                                      ' Trace: the first list gets ACCEPTED with the count
                                                                                      ' at 0, and the first confirmation makes it 1 and
                                                                                      ' gets GO_BACK. The second list gets ACCEPTED
                                                                                      ' because the count is still 1, and the second
                                                                                      ' confirmation makes it 2 and gets CANCELLED.
                                                                                      d.Finish(If(confirmations = 1 AndAlso TypeOf d Is FrmConfirmation, AppEnvironment.MergeStep.GO_BACK, If(confirmations = 2, AppEnvironment.MergeStep.CANCELLED, AppEnvironment.MergeStep.ACCEPTED)))
                                                                                  End Sub)
        ' back from the confirmation, the same choice is made again and confirmed once more
        Assert.Equal({"FrmMergeCodeList", "FrmConfirmation", "FrmMergeCodeList", "FrmConfirmation"}, opened)
        Assert.Equal(AppEnvironment.MergeStep.CANCELLED, AppEnvironment.ModuleState)
    End Sub

End Class
