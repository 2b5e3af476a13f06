' Saves the purchase order open in the current editor under a name the user types. On load the
' form reads the purchase order list once and keeps it to check for names already in use. Saving,
' by button or Enter key, rejects a blank name, asks before overwriting a taken name, passes True
' for a new name and False for an overwrite, then closes.
Imports AdvantageControls
Imports PurchaseOrderFunctions

Public Class FrmMemorisePO
    Dim _poList As List(Of PurchaseOrder)
    Private Sub FrmMemorisePO_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        NameTextBox.Focus()
        ' Read only once, so names saved after the form opens are not seen by the existence check.
        _poList = PurchaseOrderModule.GetPurchaseOrderList().poList

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        saveMemorisedPurchaseOrder()
    End Sub

    Private Sub saveMemorisedPurchaseOrder()
        ' An empty name or a name made only of spaces is rejected.
        If String.IsNullOrWhiteSpace(NameTextBox.Text) Then
            MessageBox.Show("A Memorised name must be entered before saving memorised PO", "No Memorised Name", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        PurchaseOrderModule._currentEditor.queryPoToWrite()
        ' The name is compared untrimmed, so "Stock " and "Stock" count as different names.
        If checkMemorisedExists(NameTextBox.Text) Then
            If MessageBox.Show("A memorised PO with this name already exists, would you like to overwrite it?", "Overwrite Memorised PO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            PurchaseOrderModule.SaveMemorisedPurchaseOrder(NameTextBox.Text, PurchaseOrderModule._currentEditor.aPO, False)
        Else
            PurchaseOrderModule.SaveMemorisedPurchaseOrder(NameTextBox.Text, PurchaseOrderModule._currentEditor.aPO, True)
        End If


        ' Reached only after a save, so a blank name or a declined overwrite leaves the form open.
        Me.Close()
    End Sub

    Private Function checkMemorisedExists(name As String) As Boolean
        Dim returnVal As Boolean = False
        For Each memPO As PurchaseOrder In _poList
            If memPO.memorisedName = name Then
                returnVal = True
                Exit For
            End If
        Next
        Return returnVal
    End Function

    Private Sub txtMemorisedName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles NameTextBox.KeyPress
        ' Enter runs the same save path as the button.
        If e.KeyChar = ChrW(Keys.Return) Then
            saveMemorisedPurchaseOrder()
        End If

    End Sub
End Class
