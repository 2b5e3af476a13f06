' Lets the user choose a supplier, or none, and a statement period, then produces commission
' statements through CommissionStatementBuilder.GenerateStatements. ApplyDefaultPeriod stores two
' start dates, and the two radio buttons copy them into the start picker. The close button handler
' turns the pickers and the dropdown into the builder's arguments. It reports recoverable failures
' without closing the form.
Imports AdvantageCommonCode
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Act.Framework.Dates
Public Class FrmProduceCommissionStatements
    ''' <summary>
    ''' This should be the current calender year for print calender year base
    ''' </summary>
    ''' <remarks></remarks>
    Dim mCurrentCalenderYear As Date
    Dim mCurrentFiscalYear As Date
#Region "Constructor and Destructor"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

    Private Sub FrmProduceCommissionStatements_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '------------------------------------------------------
        'setup drop down list of suppliers
        '------------------------------------------------------

        Dim blank As New SupplierFunctions.SupplierCode()
        ' The blank entry at index 0 stands for "no supplier", and the close handler passes
        ' Nothing for it.
        blank.NAME = ""
        blank.ACCOUNT_REF = ""
        Me.SupplierDropdown.Items.Clear()
        Me.SupplierDropdown.Items.Add(blank)

        For Each supplier As SupplierFunctions.SupplierCode In SupplierFunctions.SupplierCode.getSupplierCodes(Constants.AccountFilter.All, False, True, False, False, Nothing, Nothing)
            Me.SupplierDropdown.Items.Add(supplier)
        Next

        Me.SupplierDropdown.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Specifies the default setting for the month selection based upon the current year and month.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ApplyDefaultPeriod(ByVal startDate As Date, ByVal endDate As Date)
        mCurrentCalenderYear = startDate
        mCurrentFiscalYear = endDate

        StartDatePicker.Value = startDate
        ' Checking the radio can raise its CheckedChanged handler, which writes the stored
        ' calendar date back into the start picker. That is the same value just set.
        DefaultPeriodRadio.Checked = True
        ' The default end date is the first Monday strictly after today.
        Me.EndDatePicker.Value = GetDayOfWeekDate(Today, DayOfWeek.Monday)

    End Sub

    Friend Function GetDayOfWeekDate(ByVal aDate As Date, ByVal aWeekday As DayOfWeek) As DateTime
        ' The result is always in the range 1 to 7, so the same weekday gives next week's date.
        ' Example: Wednesday to Monday is (1-3+6) Mod 7 + 1 = 5 days, and Monday to Monday is 7
        ' days.
        Dim delta As Integer = (CInt(aWeekday) - CInt(aDate.DayOfWeek) + 6) Mod 7 + 1
        Return aDate.AddDays(delta)
    End Function

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        ' Zero is the default period mode, and only the alternate radio selects FiscalYear.
        Dim periodTypeMode As CommissionStatementBuilder.StatementPeriod = 0
        If AlternatePeriodRadio.Checked Then periodTypeMode = CommissionStatementBuilder.StatementPeriod.FiscalYear
        Dim prevAllocationYear As Integer
        Dim prevAllocationMonth As Integer

        '------------------------------------------------------
        'setup operation to produce commission stmts
        '------------------------------------------------------

        prevAllocationYear = StartDatePicker.Value.Year
        ' Only the year and month of the start date reach the builder, so its day part is ignored.
        prevAllocationMonth = StartDatePicker.Value.Month

        Dim supplier As SupplierFunctions.SupplierCode = Nothing

        If Me.SupplierDropdown.SelectedIndex <> 0 Then
            supplier = CType(Me.SupplierDropdown.SelectedItem, SupplierFunctions.SupplierCode)
        End If

        Try
            Cursor.Current = Cursors.WaitCursor

            CommissionStatementBuilder.GenerateStatements(periodTypeMode, prevAllocationYear, prevAllocationMonth, EndDatePicker.Value, supplier)

            Cursor.Current = Cursors.Arrow
        Catch ex As RecoverableException
            Cursor.Current = Cursors.Arrow

            ' An empty message suppresses the message box, but the form still stays open.
            If ex.Message <> String.Empty Then
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Setting DialogResult to None cancels the close, so the user can change the choices
            ' and retry.
            Me.DialogResult = Windows.Forms.DialogResult.None

            Return

        End Try

    End Sub

    Private Sub DefaultPeriodRadio_CheckedChanged(sender As Object, e As EventArgs) Handles DefaultPeriodRadio.CheckedChanged
        StartDatePicker.Value = mCurrentCalenderYear
    End Sub

    Private Sub AlternatePeriodRadio_CheckedChanged(sender As Object, e As EventArgs) Handles AlternatePeriodRadio.CheckedChanged
        StartDatePicker.Value = mCurrentFiscalYear
    End Sub

End Class
