Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Code maintenance: nominal and department code edit and merge, the code-list edit, and the
''' wizard dialogs they share.
''' </summary>
Public Class Issue5Tests
    Implements IClassFixture(Of MainWindowFixture)

    Private ReadOnly window As FrmMain = StartMainWindow()

    <Fact>
    Public Sub CodeJobsStopAtTheAccountsSession()
        For Each id In {OperationId.NominalCodeEdit, OperationId.NominalCodeMerge, OperationId.DepartmentCodeEdit, OperationId.DepartmentCodeMerge, OperationId.CodeListEdit}
            Dim opened = DialogsOpenedBy(Sub() OperationMenu.ShowOperation(Operation.getOperationById(id), window))
            Console.WriteLine(id.ToString() & ": " & String.Join(" | ", opened))
        Next
    End Sub

End Class
