Imports System.Data.SqlClient

''' <summary>
''' Mailing labels: the companies of the CRM database to print (read over the open CRM
''' connection), ticked in a list.
''' </summary>
Friend Class FrmCrmLabelPrintingCompanySelection
    Inherits Form

    ''' <summary>
    ''' CheckOnClick lets a single click toggle a tick, and the ticked items are exactly what
    ''' GetSelectedCompanies returns.
    ''' </summary>
    Friend WithEvents lstCompanies As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .Name = "lstCompanies"}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK, .Name = "btnOK"}

    Public Sub New()
        Text = "Companies"
        Name = "FrmCrmLabelPrintingCompanySelection"
        ClientSize = New Size(360, 420)
        Controls.Add(lstCompanies)
        Controls.Add(btnOK)
        AcceptButton = btnOK
        ' The query runs while the form is being built, on DatabaseConfig.Connection, so that
        ' connection must already be open before New is called. Companies whose Comp_Deleted is
        ' not null are left out, and the rest arrive sorted by name.
        Dim command As New SqlCommand("select Comp_Name from Company where Comp_Deleted is null order by Comp_Name", DatabaseConfig.Connection)
        Using reader = command.ExecuteReader()
            While reader.Read()
                ' Null names are skipped, so every item is a String and the Cast in
                ' GetSelectedCompanies cannot fail.
                If Not reader.IsDBNull(0) Then lstCompanies.Items.Add(reader.GetString(0))
            End While
        End Using
    End Sub

    Friend Function GetSelectedCompanies() As List(Of String)
        ' Items come back in list order, which is sorted by name, and the list is empty when
        ' nothing is ticked.
        Return lstCompanies.CheckedItems.Cast(Of String)().ToList()
    End Function

End Class

''' <summary>
''' Mailing labels: the places on the 3 by 7 label sheet to print on (X the column, Y the row), as
''' many as there are companies.
''' </summary>
Friend Class FrmCrmLabelPrintingLabelSelection
    Inherits Form

    Private labelCount As Integer
    ''' <summary>
    ''' Maps each of the 21 check boxes (3 columns by 7 rows) to its zero-based position, with X the
    ''' column and Y the row.
    ''' </summary>
    Private ReadOnly boxes As New Dictionary(Of CheckBox, Point)
    ''' <summary>
    ''' The buttons sit below the seventh row: 7 rows of 30 pixels plus a 10 pixel gap gives Top =
    ''' 220.
    ''' </summary>
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Left = 10, .Top = 7 * 30 + 10, .Width = 75, .DialogResult = DialogResult.OK, .Name = "btnOK"}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .Left = 95, .Top = 7 * 30 + 10, .Width = 75, .DialogResult = DialogResult.Cancel, .Name = "btnCancel"}

    Public Sub New()
        Text = "Labels"
        Name = "FrmCrmLabelPrintingLabelSelection"
        ' The height 7 * 30 + 45 = 255 leaves room for the buttons at 220 under the last row.
        ClientSize = New Size(330, 7 * 30 + 45)
        For row As Integer = 0 To 6
            For column As Integer = 0 To 2
                ' The caption is one-based as "column, row" while the stored Point is zero-based.
                ' For example, the third column of the fourth row shows "3, 4", is stored as
                ' Point(2, 3) and is named "chkLabel23".
                Dim box As New CheckBox With {.Left = 10 + column * 105, .Top = 5 + row * 30, .Width = 100, .Text = (column + 1) & ", " & (row + 1), .Name = "chkLabel" & column & row}
                boxes.Add(box, New Point(column, row))
                Controls.Add(box)
            Next
        Next
        Controls.Add(btnOK)
        Controls.Add(btnCancel)
        ' Escape closes the form with DialogResult.Cancel; no AcceptButton is set, so OK needs a
        ' click.
        CancelButton = btnCancel
    End Sub

    Friend Sub SetLabelCount(ByVal count As Integer)
        labelCount = count
        ' For example, a count of 5 makes the caption "Labels (5)".
        Text = "Labels (" & count & ")"
    End Sub

    Friend ReadOnly Property SelectedPositions As HashSet(Of Point)
        Get
            ' Rebuilt on every read from the boxes ticked at that moment, and empty when none is
            ' ticked. Point compares by value, so Contains(New Point(0, 0)) finds the top-left
            ' label.
            Return New HashSet(Of Point)(boxes.Where(Function(b) b.Key.Checked).Select(Function(b) b.Value))
        End Get
    End Property

End Class
