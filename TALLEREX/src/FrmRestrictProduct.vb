' Edits which products each customer account is allowed. On load the server's stored restrictions
' go into ProductRestrictions, the customer list fills the combo, and the first customer's
' products appear as ticked rows. Switching customer writes the grid's ticks back for the account
' shown until then, so edits for several accounts build up in memory. Save stores the current
' account and sends the whole map to the server only when something changed.
Imports AdvantageCommonCode

Public Class FrmRestrictProduct
#Region "Members"

    ''' <summary>
    ''' The customer whose ticks the grid shows now; during a switch it still points at the old
    ''' account, so its ticks are stored under the right key.
    ''' </summary>
    Private selectedCustomer As Object = Nothing
    Private suppressEvents As Boolean = False
    Private changesMade As Boolean = False

#End Region

#Region "Methods"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Column 1 holds the product key and column 0 the tick, with an empty tick cell read as False;
    ''' a repeated key would make Add throw.
    ''' </summary>
    Private Function getSelectionsFromGrid() As Dictionary(Of String, Boolean)
        Dim selections = New Dictionary(Of String, Boolean)

        For Each dr As DataGridViewRow In dgvObjectsToRestrict.Rows
            selections.Add(dr.Cells(1).Value, CBool(dr.Cells(0).Value))
        Next
        Return selections
    End Function
    Private Sub populateGrid(selections As Dictionary(Of String, Boolean))
        ' Raised while rows are cleared and added so CellValueChanged does not count the refill as
        ' a user edit.
        suppressEvents = True
        dgvObjectsToRestrict.Rows.Clear()
        For Each kvp As KeyValuePair(Of String, Boolean) In selections
            dgvObjectsToRestrict.Rows.Add(New Object() {kvp.Value, kvp.Key})
        Next
        suppressEvents = False
    End Sub
    Private Sub populateGrid(customerAcc As String)
        populateGrid(ProductRestrictions.GetAllowedProducts(customerAcc))
    End Sub
#End Region

#Region "Form Event Handlers"

    Private Sub FrmRestrictProduct_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        SetUpColumns(KEY_PROD, "Products", False, PROD_DESC, "")
        btnCancel.Location = New Point(450, 17)
        btnSave.Location = New Point(586, 17)

        ' The restrictions the server keeps are loaded first, so Save does not overwrite them with everything allowed.
        Dim saved As AdvantageCommonCode.TransportClasses.TransportProductRestrictions = DataLoader.LoadProductRestrictions()
        If saved IsNot Nothing AndAlso saved.restrictions IsNot Nothing Then ProductRestrictions.SetRestrictionMap(saved)
        cbCustomer.populate(CustomerFunctions.Customer.getCustomers(Constants.AccountFilter.All, False, True, Constants.OpenStatus.All, Nothing), True, Nothing)
        ' The combo must hold at least one customer, or Items(0) throws.
        selectedCustomer = cbCustomer.Items(0)
        Dim customerAcc As String = CType(selectedCustomer, CustomerFunctions.Customer).ACCOUNT_REF

        populateGrid(customerAcc)

        dgvObjectsToRestrict.Focus()
    End Sub

    Protected Overrides Sub FrmStockCategoryDiscountScheduling_FormClosing(sender As Object, e As FormClosingEventArgs)
        ' Asks only when changesMade is set; answering No cancels the close.
        If changesMade AndAlso MessageBox.Show(CONFIRM_CANCEL, CONST_CONFIRM_CANCEL_CAPTION, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            e.Cancel = True
        End If
    End Sub

    Private Sub cbCustomer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCustomer.SelectedIndexChanged
        If Not suppressEvents AndAlso selectedCustomer IsNot Nothing Then
            Dim customerAccountToSave As CustomerFunctions.Customer = CType(selectedCustomer, CustomerFunctions.Customer)
            Dim selectedAccount As String = CType(cbCustomer.SelectedItem, CustomerFunctions.Customer).ACCOUNT_REF

            ' Stores the old account's ticks before the grid is refilled for the new one.
            ProductRestrictions.SetAccountRestrictions(customerAccountToSave.ACCOUNT_REF, getSelectionsFromGrid)

            selectedCustomer = cbCustomer.SelectedItem

            populateGrid(selectedAccount)
        End If
    End Sub

    Protected Overrides Sub dgvObjectsToRestrict_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex > -1 AndAlso Not suppressEvents Then
            changesMade = True
        End If
    End Sub

    Protected Overrides Sub btnSave_Click(sender As Object, e As EventArgs)
        ' The shown account is always written back to the map, but the server call runs only if
        ' changesMade; on RecoverableException the form stays open and changesMade stays True.
        ProductRestrictions.SetAccountRestrictions(cbCustomer.SelectedItem.ACCOUNT_REF, getSelectionsFromGrid)
        If changesMade Then
            Try
                DataLoader.SaveProductRestrictions(ProductRestrictions.CreateTransport())
                changesMade = False
                Me.Close()
            Catch ex As RecoverableException
                MessageBox.Show("Save to CXI aborted due to error: " & ex.Message, "Server Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles RightButton.Click
        For Each dr As DataGridViewRow In dgvObjectsToRestrict.Rows
            dr.Cells(0).Value = True
        Next
        ' Marks changes even if every row was already ticked.
        changesMade = True
    End Sub
    Private Sub btnDeselect_Click(sender As Object, e As EventArgs) Handles LeftButton.Click
        ' Clears every tick but keeps the rows.
        For Each dr As DataGridViewRow In dgvObjectsToRestrict.Rows
            dr.Cells(0).Value = False
        Next
        changesMade = True
    End Sub

#End Region

End Class
