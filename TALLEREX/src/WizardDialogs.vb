''' <summary>
''' The dialogs shared by the code workflows (nominal, department, customer, supplier, product and
''' stock codes). Each shows its lists above a row of Back, Next and Cancel buttons and reports the
''' button pressed through AppEnvironment.ModuleState, which the workflow's loop reads; closing the
''' window any other way cancels.
''' </summary>
Public Class WizardDialog
    Inherits Form

    Protected ReadOnly ButtonBar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
    Friend ReadOnly CancelButtonControl As New Button With {.Name = "btnCancel", .Text = "Cancel"}
    Friend ReadOnly NextButton As New Button With {.Name = "btnNext", .Text = "Next"}
    Friend ReadOnly BackButton As New Button With {.Name = "btnBack", .Text = "Back"}
    Private pressed As Boolean

    Public Sub New()
        Size = New Size(760, 520)
        StartPosition = FormStartPosition.CenterParent
        ButtonBar.Controls.AddRange({CancelButtonControl, NextButton, BackButton})
        Controls.Add(ButtonBar)
        AddHandler NextButton.Click, Sub() Finish(AppEnvironment.MergeStep.NextPressed)
        AddHandler BackButton.Click, Sub() Finish(AppEnvironment.MergeStep.BackPressed)
        AddHandler CancelButtonControl.Click, Sub() Finish(AppEnvironment.MergeStep.CANCELLED)
        AddHandler FormClosing, Sub() If Not pressed Then AppEnvironment.ModuleState = AppEnvironment.MergeStep.CANCELLED
    End Sub

    ''' <summary>Reports the button and closes; a grid's pending edit is committed first.</summary>
    Friend Sub Finish(ByVal result As AppEnvironment.MergeStep)
        For Each grid In Controls.OfType(Of DataGridView)()
            grid.EndEdit()
        Next
        AppEnvironment.ModuleState = result
        pressed = True
        Close()
    End Sub

    Protected Shared Function NewList() As ListView
        Return New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .HideSelection = False}
    End Function

End Class

''' <summary>An editable grid of codes.</summary>
Public Class FrmCodeList
    Inherits WizardDialog

    Friend ReadOnly DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Dock = DockStyle.Fill}
    Friend ReadOnly dgvCodes, Grid As DataGridView
    Friend ReadOnly MergeButton As New Button With {.Name = "btnMerge", .Text = "Merge", .Visible = False}
    ''' <summary>What the list is for, and its code column's limits, as the workflows set them.</summary>
    Friend Mode, ModuleId, columnsShown, maintenanceType, gridLockMode As TALLEREX.Constants.FormMode
        Friend noOfColumns, MaxInputLength, MaxCodeLength, inactiveColWidth, iColsFixed As Integer

    Public Sub New()
        dgvCodes = DataGridView1 : Grid = DataGridView1
        Controls.Add(DataGridView1)
        DataGridView1.BringToFront()
        ButtonBar.Controls.Add(MergeButton)
    End Sub

End Class

''' <summary>Two lists of codes: those to merge (several may be chosen) and the one to merge them into.</summary>
Public Class FrmMergeCodeList
    Inherits WizardDialog

    Friend ReadOnly lvCodeToMerge As ListView = NewList()
    Friend ReadOnly lvMergeIntoCode As ListView = NewList()
    Friend ReadOnly ListViewCodes, ListViewS, lvSupplierCodeList, ListViewPrimaryCode, ListViewT, new_lvSupplierCodeList As ListView
    Friend Mode, formName, OriginalSystemConstant As TALLEREX.Constants.FormMode

    Public Sub New()
        ListViewCodes = lvCodeToMerge : ListViewS = lvCodeToMerge : lvSupplierCodeList = lvCodeToMerge
        ListViewPrimaryCode = lvMergeIntoCode : ListViewT = lvMergeIntoCode : new_lvSupplierCodeList = lvMergeIntoCode
        lvMergeIntoCode.MultiSelect = False
        Dim split As New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal}
        split.Panel1.Controls.Add(lvCodeToMerge)
        split.Panel2.Controls.Add(lvMergeIntoCode)
        Controls.Add(split)
        split.BringToFront()
    End Sub

    Friend Function SourceList() As ListView
        Return lvCodeToMerge
    End Function

    Friend Function TargetList() As ListView
        Return lvMergeIntoCode
    End Function

End Class

''' <summary>The changes about to be made, one a line, to confirm.</summary>
Public Class FrmConfirmation
    Inherits WizardDialog

    Friend ReadOnly List As New ListBox With {.Name = "List", .Dock = DockStyle.Fill, .HorizontalScrollbar = True}
    Friend ReadOnly lbMerge, ListBox1, lstConfirmation, tbConfirmation, lbEntriesForTransfer, repairOutput, lbConfirmedChanges, ListBoxMerges, lstChanges As ListBox

    Public Sub New()
        lbMerge = List : ListBox1 = List : lstConfirmation = List : tbConfirmation = List : lbEntriesForTransfer = List
        repairOutput = List : lbConfirmedChanges = List : ListBoxMerges = List : lstChanges = List
        Controls.Add(List)
        List.BringToFront()
    End Sub

    Friend Function ConfirmationList() As ListBox
        Return List
    End Function

    Friend Function frmConfirmation_PictureBox_treeview() As ListBox
        Return List
    End Function

End Class

''' <summary>Accounts to tick for a sync: a tick, the code, the name and the date created.</summary>
Public Class FrmSelectAccounts
    Inherits WizardDialog

    Friend ReadOnly lvAccounts As ListView = NewList()

    Public Sub New()
        lvAccounts.Name = "lvAccounts"
        lvAccounts.CheckBoxes = True
        lvAccounts.Columns.Add("", 30)
        lvAccounts.Columns.Add("Code", 100)
        lvAccounts.Columns.Add("Name", 400)
        lvAccounts.Columns.Add("Created", 120)
        Controls.Add(lvAccounts)
        lvAccounts.BringToFront()
    End Sub

End Class
