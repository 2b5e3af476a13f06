''' <summary>
''' Consolidated billing: the unposted sales invoices with a tick each; the selected ones, or all
''' shown, are merged into one invoice per account (or one in all) by
''' ConsolidatedBilling.ProcessSelectedInvoices. Laid out in code.
''' </summary>
Friend Class FrmConsolidatedBilling
    Inherits Form

    Friend ReadOnly gridview_InvoiceSelection As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False}
    Friend ReadOnly panel_Progress As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
    Friend progressBar_Progress As New ProgressBar With {.Dock = DockStyle.Fill}
    Friend label_ProgressPercent As New Label With {.Dock = DockStyle.Right, .Width = 300}
    Friend ReadOnly button_ProcessSelected As New Button With {.Text = "Process selected", .AutoSize = True}
    Friend ReadOnly button_ProcessAll As New Button With {.Text = "Process all", .AutoSize = True}

    Friend Sub New()
        Text = "Consolidated Billing"
        Width = 900
        Height = 560
        gridview_InvoiceSelection.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = String.Empty, .Width = 30})
        For Each heading In {"Invoice", "Date", "Order", "Account", "Description", "Net", "Tax", "Gross"}
            gridview_InvoiceSelection.Columns.Add(heading, heading)
        Next
        panel_Progress.Controls.AddRange({progressBar_Progress, label_ProgressPercent})
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange({button_ProcessAll, button_ProcessSelected})
        Controls.AddRange({gridview_InvoiceSelection, panel_Progress, buttons})
        AddHandler button_ProcessSelected.Click, Sub() Process(ConsolidatedBilling.SelectionMode2.processSelectedInvoices)
        AddHandler button_ProcessAll.Click, Sub() Process(ConsolidatedBilling.SelectionMode2.processAllInvoicesToShow)
    End Sub

    Private Sub Process(ByVal mode As ConsolidatedBilling.SelectionMode2)
        panel_Progress.Show()
        Try
            ConsolidatedBilling.ProcessSelectedInvoices(mode)
        Catch ex As AdvantageCommonCode.RecoverableException
            ' the run has shown its own message
        End Try
    End Sub

End Class
