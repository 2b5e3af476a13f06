Imports AdvantageCommonCode

''' <summary>
''' Lets the user tick which records (accounts, products, nominal codes) are allowed. The grid's
''' column 0 holds the tick and column 1 the record's code; OK hands back the ticked records.
''' </summary>
Public Class FrmAccountRestriction
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Protected Const KEY_PROD As String = "Code"
    Protected Const PROD_DESC As String = "Description"
    Protected Const CONFIRM_CANCEL As String = "Close without saving the changes?"
    Protected Const CONST_CONFIRM_CANCEL_CAPTION As String = "Cancel"

    Protected WithEvents Panel1 As New Panel With {.Dock = DockStyle.Bottom, .Height = 60}
    Protected WithEvents Panel2 As New Panel With {.Dock = DockStyle.Top, .Height = 59}
    Protected WithEvents lblHeading As New Label With {.AutoSize = True, .Location = New Point(12, 12)}
    Protected WithEvents dgvObjectsToRestrict As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False}
    Protected WithEvents btnSave As New Button With {.Text = "OK", .Size = New Size(120, 30)}
    Protected WithEvents btnCancel As New Button With {.Text = "Cancel", .Size = New Size(120, 30), .DialogResult = DialogResult.Cancel}
    Protected WithEvents btnHelpRestrictions As New Button With {.Text = "?", .Size = New Size(30, 30)}

    ''' <summary>
    ''' Holds the offered list itself, not a copy. Row i of the grid stands for records(i).
    ''' </summary>
    Private records As New List(Of SageDataObject)

    Public Sub New()
        Me.Size = New Size(760, 520)
        Panel2.Controls.AddRange(New Control() {lblHeading, btnHelpRestrictions})
        Panel1.Controls.AddRange(New Control() {btnCancel, btnSave})
        btnCancel.Location = New Point(450, 17)
        btnSave.Location = New Point(586, 17)
        Me.Controls.Add(dgvObjectsToRestrict)
        Me.Controls.Add(Panel1)
        Me.Controls.Add(Panel2)
        Me.CancelButton = btnCancel
        ' Default headings. SetUpColumns can be called again later with other headings.
        SetUpColumns(KEY_PROD, "Records", False, PROD_DESC, "")
    End Sub

    ''' <summary>Sets up the grid: a tick column, the key column and its description column.</summary>
    Protected Sub SetUpColumns(ByVal keyHeading As String, ByVal heading As String, ByVal readOnlyTicks As Boolean, ByVal descriptionHeading As String, ByVal filter As String)
        lblHeading.Text = heading
        ' Clearing first stops repeated calls from stacking columns. The tick column is always
        ' index 0, the key 1 and the description 2, which loadForm and getAllowedAccounts rely on.
        dgvObjectsToRestrict.Columns.Clear()
        ' With readOnlyTicks set, the ticks can only be looked at, not changed.
        dgvObjectsToRestrict.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = String.Empty, .Width = 40, .ReadOnly = readOnlyTicks})
        dgvObjectsToRestrict.Columns.Add(keyHeading, keyHeading)
        dgvObjectsToRestrict.Columns.Add(descriptionHeading, descriptionHeading)
        dgvObjectsToRestrict.Columns(1).ReadOnly = True
        dgvObjectsToRestrict.Columns(2).ReadOnly = True
    End Sub

    ''' <summary>Shows the records, ticked where they are already allowed.</summary>
    Friend Sub loadForm(ByVal offered As List(Of SageDataObject))
        records = offered
        dgvObjectsToRestrict.Rows.Clear()
        For Each record In records
            ' Values go in column order: the tick from Selected, then toCode, then Description.
            dgvObjectsToRestrict.Rows.Add(record.Selected, record.toCode(), record.Description)
        Next
    End Sub

    ''' <summary>The records ticked in the grid.</summary>
    Friend Function getAllowedAccounts() As List(Of SageDataObject)
        ' Writes each tick back into Selected on the offered records, so the caller's list changes
        ' too. A cell holding Nothing becomes False through CBool, and the Index check skips rows
        ' beyond the list.
        For Each row As DataGridViewRow In dgvObjectsToRestrict.Rows
            If row.Index < records.Count Then records(row.Index).Selected = CBool(row.Cells(0).Value)
        Next
        ' Returns a new list of the selected records in their offered order.
        Return records.Where(Function(r) r.Selected).ToList()
    End Function

    ''' <summary>The names the system settings use for loadForm and getAllowedAccounts.</summary>
    Friend Sub Initialise(ByVal offered As List(Of SageDataObject))
        loadForm(offered)
    End Sub

    Friend Function GetValue() As List(Of SageDataObject)
        Return getAllowedAccounts()
    End Function

    Protected Overridable Sub FrmStockCategoryDiscountScheduling_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Protected Overridable Sub dgvObjectsToRestrict_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvObjectsToRestrict.CellValueChanged
    End Sub

    ''' <summary>
    ''' OK only sets DialogResult, which ends ShowDialog. The caller then reads the ticks through
    ''' getAllowedAccounts or GetValue.
    ''' </summary>
    Protected Overridable Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
