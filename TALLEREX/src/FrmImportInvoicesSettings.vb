''' <summary>
''' Lists each customer's summed pending-order volume ahead of an invoice import and reports the
''' user's choice as the dialog result. Callers fill the grid through PopulateGrid before showing
''' the form; OK means proceed, and Cancel is set only after the user confirms.
''' </summary>
Public Class FrmImportInvoicesSettings

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FrmImportInvoicesSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If (AdvantageCommonCode.Settings.getBooleanValue("useDates")) Then
            InstructionLabel.Hide()
            StartDatePicker.Hide()
        End If
    End Sub

    Friend Sub PopulateGrid(cdict As Dictionary(Of CustomerFunctions.Customer, List(Of LineItemFunctions.PendingOrderRow)))

        For Each cust As CustomerFunctions.Customer In cdict.Keys

            ' The total restarts for each customer, so a customer with an empty row list still
            ' gets a grid row showing "0.00".
            Dim total As Double = 0
            For Each li As LineItemFunctions.PendingOrderRow In cdict.Item(cust)
                total = total + li.getVolume
            Next
            ' The total is rounded to two decimals for display only; a total of 12.345 shows as
            ' "12.35".
            InvoicesGrid.Rows.Add(cust.NAME, total.ToString("F2"))
        Next
    End Sub

    Private Sub ConfirmButton_Click(sender As Object, e As EventArgs) Handles ConfirmButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        ' Answering No leaves the dialog open with its result unchanged.
        If MessageBox.Show("Are you sure you want to cancel the import? No invoices will be imported if you close this dialog.", String.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

End Class
