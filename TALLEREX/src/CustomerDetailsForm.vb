''' <summary>A customer's fields and their values, to read beside the duplicate review.</summary>
Public Class CustomerDetailsForm
    Inherits Form

    Public Sub New(ByVal customer As CustomerFunctions.Customer)
        ' The title shows the account reference and name, joined by Customer.ToString.
        Text = customer.ToString()
        Size = New Size(480, 420)
        Dim fields As New ListView With {.Name = "lvFields", .Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
        fields.Columns.Add("Field", 160)
        fields.Columns.Add("Value", 280)
        ' GetFields with these flags also returns public fields inherited from LedgerAccount, but
        ' no properties, so each public field becomes one row of name and value.
        For Each field In customer.GetType().GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            fields.Items.Add(New ListViewItem({field.Name, CStr(field.GetValue(customer))}))
        Next
        Controls.Add(fields)
    End Sub

End Class
