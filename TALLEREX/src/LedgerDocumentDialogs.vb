Imports TALLEREX.Constants

''' <summary>
''' Splits a line of a ledger document in two: the quantity entered goes to a new line, the rest stays
''' on the line chosen. Both keep the line's unit price.
''' </summary>
Friend NotInheritable Class FrmSplitLineItem
    Inherits Form

    Private ReadOnly quantityBox As New NumericUpDown With {.DecimalPlaces = 2, .Maximum = Decimal.MaxValue, .Dock = DockStyle.Top}
    Private ReadOnly okButton As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}
    Private original As LineItemFunctions.LineItem
    ''' <summary>The line chosen, keeping what is not split off.</summary>
    Friend ModifiedLine As LineItemFunctions.LineItem
    ''' <summary>The new line with the quantity split off.</summary>
    Friend newLine As LineItemFunctions.LineItem

    Friend Sub New()
        Text = "Split line"
        Size = New Size(300, 130)
        Controls.Add(quantityBox)
        Controls.Add(okButton)
        AddHandler okButton.Click, AddressOf OkButton_Click
    End Sub

    Friend Sub configureMe(item As LineItemFunctions.LineItem)
        original = item
        quantityBox.Value = 0
    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs)
        If Not splitLine(quantityBox.Value) Then
            MessageBox.Show("The quantity to split off must be more than 0 and less than the line's quantity.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Splits quantity off the line; False when it is not more than 0 and less than the line's quantity.</summary>
    Friend Function splitLine(quantity As Decimal) As Boolean
        If quantity <= 0 OrElse quantity >= original.QTY_ORDER Then Return False
        ModifiedLine = CommonHelpers.DeepClone(original)
        newLine = CommonHelpers.DeepClone(original)
        ModifiedLine.parentDocument = original.parentDocument
        newLine.parentDocument = original.parentDocument
        setQuantity(ModifiedLine, original.QTY_ORDER - quantity)
        setQuantity(newLine, quantity)
        newLine.QTY_DELIVERED = 0
        newLine.QTY_INVOICED = 0
        Return True
    End Function

    Private Sub setQuantity(line As LineItemFunctions.LineItem, quantity As Decimal)
        Dim share = quantity / original.QTY_ORDER
        line.QTY_ORDER = quantity
        line.NET_AMOUNT = Math.Round(original.NET_AMOUNT * share, 2)
        line.TAX_AMOUNT = Math.Round(original.TAX_AMOUNT * share, 2)
    End Sub

End Class

''' <summary>Picks one of the company's delivery addresses from the accounts.</summary>
Friend NotInheritable Class FrmDeliveryAddresses
    Inherits Form

    Private ReadOnly addressList As New ListBox With {.Dock = DockStyle.Fill}
    Private ReadOnly okButton As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Friend Sub New()
        Text = "Delivery addresses"
        Size = New Size(400, 300)
        Controls.Add(addressList)
        Controls.Add(okButton)
        AddHandler Load, Sub() addressList.DataSource = AddressFunctions.SageAddress.getAddresses(AccountFilter.None, AddressFunctions.SageAddressTypes.COMPANY, False, Nothing)
    End Sub

    Friend Function SelectedAddress() As AddressFunctions.SageAddress
        Return CType(addressList.SelectedItem, AddressFunctions.SageAddress)
    End Function

End Class

''' <summary>Shows one delivery of a purchase order: when, who took it, and the quantity of each line.</summary>
Friend NotInheritable Class FrmDeliveryDetail
    Inherits Form

    Private ReadOnly linesGrid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False}
    Private ReadOnly headerLabel As New Label With {.Dock = DockStyle.Top, .AutoSize = False, .Height = 40}

    Friend Sub New()
        Text = "Delivery"
        Size = New Size(600, 350)
        Controls.Add(linesGrid)
        Controls.Add(headerLabel)
        linesGrid.Columns.Add("StockCode", "Stock code")
        linesGrid.Columns.Add("Description", "Description")
        linesGrid.Columns.Add("Quantity", "Quantity")
    End Sub

    Friend Sub LoadDelivery(order As PurchaseOrderFunctions.PurchaseOrder, delivery As PurchaseOrderFunctions.PoDelivery)
        headerLabel.Text = delivery.deliveryDate.ToString("g") & "  " & delivery.userFullName & "  " & delivery.supplierGrn
        linesGrid.Rows.Clear()
        For Each line In delivery.lines
            Dim item = If(line.line >= 0 AndAlso line.line < order.lineItems.Count, order.lineItems(line.line), Nothing)
            linesGrid.Rows.Add(If(item Is Nothing, String.Empty, item.STOCK_CODE), If(item Is Nothing, String.Empty, item.DESCRIPTION), line.qty)
        Next
    End Sub

End Class
