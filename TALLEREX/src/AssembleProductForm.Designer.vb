<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class AssembleProductForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AssembleProductForm))
        Me.dateSet = New System.Windows.Forms.DateTimePicker()
        Me.DateCaptionLabel = New System.Windows.Forms.Label()
        Me.DetailsPanel = New System.Windows.Forms.Panel()
        Me.QtyAllocatedValueLabel = New System.Windows.Forms.Label()
        Me.QtyAllocatedCaptionLabel = New System.Windows.Forms.Label()
        Me.ReferenceTextBox = New System.Windows.Forms.TextBox()
        Me.BysRelUNitsInStock = New System.Windows.Forms.Label()
        Me.QtyInStockValueLabel = New System.Windows.Forms.Label()
        Me.DescriptionValueLabel = New System.Windows.Forms.Label()
        Me.lblStockCode = New System.Windows.Forms.Label()
        Me.MaxAssembleCaptionLabel = New System.Windows.Forms.Label()
        Me.QtyInStockCaptionLabel = New System.Windows.Forms.Label()
        Me.DescriptionCaptionLabel = New System.Windows.Forms.Label()
        Me.StockCodeCaptionLabel = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.ComponentsButton = New System.Windows.Forms.Button()
        Me.AssembleButton = New System.Windows.Forms.Button()
        Me.QuantityUpDown = New System.Windows.Forms.NumericUpDown()
        Me.QuantityCaptionLabel = New System.Windows.Forms.Label()
        Me.lblQty = New System.Windows.Forms.Label()
        Me.AdvantageHeaderPanel2 = New AdvantageControls.AdvantageHeaderPanel()
        Me.DetailsPanel.SuspendLayout()
        CType(Me.QuantityUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dateSet
        '
        Me.dateSet.Checked = False
        Me.dateSet.CustomFormat = String.Empty
        Me.dateSet.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dateSet.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dateSet.Location = New System.Drawing.Point(529, 21)
        Me.dateSet.MinDate = New Date(1980, 1, 1, 0, 0, 0, 0)
        Me.dateSet.Name = "dateSet"
        Me.dateSet.Size = New System.Drawing.Size(120, 22)
        Me.dateSet.TabIndex = 0
        '
        'DateCaptionLabel
        '
        Me.DateCaptionLabel.AutoSize = True
        Me.DateCaptionLabel.BackColor = System.Drawing.Color.White
        Me.DateCaptionLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateCaptionLabel.Location = New System.Drawing.Point(423, 26)
        Me.DateCaptionLabel.Name = "lblDate"
        Me.DateCaptionLabel.Size = New System.Drawing.Size(98, 16)
        Me.DateCaptionLabel.TabIndex = 1
        Me.DateCaptionLabel.Text = "Transaction Date"
        '
        'DetailsPanel
        '
        Me.DetailsPanel.BackColor = System.Drawing.Color.White
        Me.DetailsPanel.Controls.Add(Me.QtyAllocatedValueLabel)
        Me.DetailsPanel.Controls.Add(Me.QtyAllocatedCaptionLabel)
        Me.DetailsPanel.Controls.Add(Me.ReferenceTextBox)
        Me.DetailsPanel.Controls.Add(Me.BysRelUNitsInStock)
        Me.DetailsPanel.Controls.Add(Me.QtyInStockValueLabel)
        Me.DetailsPanel.Controls.Add(Me.DescriptionValueLabel)
        Me.DetailsPanel.Controls.Add(Me.lblStockCode)
        Me.DetailsPanel.Controls.Add(Me.MaxAssembleCaptionLabel)
        Me.DetailsPanel.Controls.Add(Me.QtyInStockCaptionLabel)
        Me.DetailsPanel.Controls.Add(Me.DescriptionCaptionLabel)
        Me.DetailsPanel.Controls.Add(Me.StockCodeCaptionLabel)
        Me.DetailsPanel.Controls.Add(Me.CancelButton)
        Me.DetailsPanel.Controls.Add(Me.ComponentsButton)
        Me.DetailsPanel.Controls.Add(Me.AssembleButton)
        Me.DetailsPanel.Controls.Add(Me.QuantityUpDown)
        Me.DetailsPanel.Controls.Add(Me.QuantityCaptionLabel)
        Me.DetailsPanel.Controls.Add(Me.lblQty)
        Me.DetailsPanel.Controls.Add(Me.DateCaptionLabel)
        Me.DetailsPanel.Controls.Add(Me.dateSet)
        Me.DetailsPanel.Location = New System.Drawing.Point(8, 86)
        Me.DetailsPanel.Name = "pnlForm"
        Me.DetailsPanel.Size = New System.Drawing.Size(668, 215)
        Me.DetailsPanel.TabIndex = 2
        '
        'QtyAllocatedValueLabel
        '
        Me.QtyAllocatedValueLabel.AutoSize = True
        Me.QtyAllocatedValueLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QtyAllocatedValueLabel.Location = New System.Drawing.Point(209, 102)
        Me.QtyAllocatedValueLabel.Name = "TextEdit4"
        Me.QtyAllocatedValueLabel.Size = New System.Drawing.Size(49, 16)
        Me.QtyAllocatedValueLabel.TabIndex = 19
        Me.QtyAllocatedValueLabel.Text = "TextEdit"
        '
        'QtyAllocatedCaptionLabel
        '
        Me.QtyAllocatedCaptionLabel.AutoSize = True
        Me.QtyAllocatedCaptionLabel.BackColor = System.Drawing.Color.White
        Me.QtyAllocatedCaptionLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QtyAllocatedCaptionLabel.Location = New System.Drawing.Point(27, 102)
        Me.QtyAllocatedCaptionLabel.Name = "TextEdit3"
        Me.QtyAllocatedCaptionLabel.Size = New System.Drawing.Size(65, 16)
        Me.QtyAllocatedCaptionLabel.TabIndex = 18
        Me.QtyAllocatedCaptionLabel.Text = "Price Set (£)"
        '
        'ReferenceTextBox
        '
        Me.ReferenceTextBox.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceTextBox.Location = New System.Drawing.Point(529, 85)
        Me.ReferenceTextBox.Name = "txtPrice"
        Me.ReferenceTextBox.Size = New System.Drawing.Size(120, 22)
        Me.ReferenceTextBox.TabIndex = 17
        '
        'BysRelUNitsInStock
        '
        Me.BysRelUNitsInStock.AutoSize = True
        Me.BysRelUNitsInStock.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BysRelUNitsInStock.Location = New System.Drawing.Point(209, 123)
        Me.BysRelUNitsInStock.Name = "BysRelUNitsInStock"
        Me.BysRelUNitsInStock.Size = New System.Drawing.Size(49, 16)
        Me.BysRelUNitsInStock.TabIndex = 16
        Me.BysRelUNitsInStock.Text = "TextEdit"
        '
        'QtyInStockValueLabel
        '
        Me.QtyInStockValueLabel.AutoSize = True
        Me.QtyInStockValueLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QtyInStockValueLabel.Location = New System.Drawing.Point(209, 81)
        Me.QtyInStockValueLabel.Name = "lblQuantityAllocated"
        Me.QtyInStockValueLabel.Size = New System.Drawing.Size(49, 16)
        Me.QtyInStockValueLabel.TabIndex = 15
        Me.QtyInStockValueLabel.Text = "TextEdit"
        '
        'DescriptionValueLabel
        '
        Me.DescriptionValueLabel.AutoSize = True
        Me.DescriptionValueLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescriptionValueLabel.Location = New System.Drawing.Point(209, 49)
        Me.DescriptionValueLabel.Name = "lblDescription"
        Me.DescriptionValueLabel.Size = New System.Drawing.Size(49, 16)
        Me.DescriptionValueLabel.TabIndex = 14
        Me.DescriptionValueLabel.Text = "TextEdit"
        '
        'lblStockCode
        '
        Me.lblStockCode.AutoSize = True
        Me.lblStockCode.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStockCode.Location = New System.Drawing.Point(209, 26)
        Me.lblStockCode.Name = "lblStockCode"
        Me.lblStockCode.Size = New System.Drawing.Size(49, 16)
        Me.lblStockCode.TabIndex = 13
        Me.lblStockCode.Text = "TextEdit"
        '
        'MaxAssembleCaptionLabel
        '
        Me.MaxAssembleCaptionLabel.AutoSize = True
        Me.MaxAssembleCaptionLabel.BackColor = System.Drawing.Color.White
        Me.MaxAssembleCaptionLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaxAssembleCaptionLabel.Location = New System.Drawing.Point(27, 123)
        Me.MaxAssembleCaptionLabel.Name = "Label2"
        Me.MaxAssembleCaptionLabel.Size = New System.Drawing.Size(175, 16)
        Me.MaxAssembleCaptionLabel.TabIndex = 12
        Me.MaxAssembleCaptionLabel.Text = "Building Block Units In Stock"
        '
        'QtyInStockCaptionLabel
        '
        Me.QtyInStockCaptionLabel.AutoSize = True
        Me.QtyInStockCaptionLabel.BackColor = System.Drawing.Color.White
        Me.QtyInStockCaptionLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QtyInStockCaptionLabel.Location = New System.Drawing.Point(27, 81)
        Me.QtyInStockCaptionLabel.Name = "Label1"
        Me.QtyInStockCaptionLabel.Size = New System.Drawing.Size(53, 16)
        Me.QtyInStockCaptionLabel.TabIndex = 11
        Me.QtyInStockCaptionLabel.Text = "Quantity"
        '
        'DescriptionCaptionLabel
        '
        Me.DescriptionCaptionLabel.AutoSize = True
        Me.DescriptionCaptionLabel.BackColor = System.Drawing.Color.White
        Me.DescriptionCaptionLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescriptionCaptionLabel.Location = New System.Drawing.Point(27, 49)
        Me.DescriptionCaptionLabel.Name = "Label6"
        Me.DescriptionCaptionLabel.Size = New System.Drawing.Size(123, 16)
        Me.DescriptionCaptionLabel.TabIndex = 10
        Me.DescriptionCaptionLabel.Text = "Building Block Description"
        '
        'StockCodeCaptionLabel
        '
        Me.StockCodeCaptionLabel.AutoSize = True
        Me.StockCodeCaptionLabel.BackColor = System.Drawing.Color.White
        Me.StockCodeCaptionLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StockCodeCaptionLabel.Location = New System.Drawing.Point(27, 27)
        Me.StockCodeCaptionLabel.Name = "Label3"
        Me.StockCodeCaptionLabel.Size = New System.Drawing.Size(88, 16)
        Me.StockCodeCaptionLabel.TabIndex = 9
        Me.StockCodeCaptionLabel.Text = "Building Block"
        '
        'CancelButton
        '
        Me.CancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelButton.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton.Location = New System.Drawing.Point(426, 163)
        Me.CancelButton.Name = "btnCancel"
        Me.CancelButton.Size = New System.Drawing.Size(103, 34)
        Me.CancelButton.TabIndex = 8
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'ComponentsButton
        '
        Me.ComponentsButton.BackColor = System.Drawing.SystemColors.Control
        Me.ComponentsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComponentsButton.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComponentsButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComponentsButton.Location = New System.Drawing.Point(293, 163)
        Me.ComponentsButton.Name = "btnExecute"
        Me.ComponentsButton.Size = New System.Drawing.Size(110, 34)
        Me.ComponentsButton.TabIndex = 7
        Me.ComponentsButton.Text = "Execute"
        Me.ComponentsButton.UseVisualStyleBackColor = False
        '
        'AssembleButton
        '
        Me.AssembleButton.BackColor = System.Drawing.SystemColors.Control
        Me.AssembleButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AssembleButton.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AssembleButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AssembleButton.Location = New System.Drawing.Point(165, 163)
        Me.AssembleButton.Name = "btnSimulate"
        Me.AssembleButton.Size = New System.Drawing.Size(103, 34)
        Me.AssembleButton.TabIndex = 6
        Me.AssembleButton.Text = "Simulate"
        Me.AssembleButton.UseVisualStyleBackColor = False
        '
        'QuantityUpDown
        '
        Me.QuantityUpDown.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QuantityUpDown.Location = New System.Drawing.Point(529, 117)
        Me.QuantityUpDown.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.QuantityUpDown.Name = "numFactor"
        Me.QuantityUpDown.Size = New System.Drawing.Size(120, 22)
        Me.QuantityUpDown.TabIndex = 5
        Me.QuantityUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'QuantityCaptionLabel
        '
        Me.QuantityCaptionLabel.AutoSize = True
        Me.QuantityCaptionLabel.BackColor = System.Drawing.Color.White
        Me.QuantityCaptionLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QuantityCaptionLabel.Location = New System.Drawing.Point(423, 123)
        Me.QuantityCaptionLabel.Name = "Label5"
        Me.QuantityCaptionLabel.Size = New System.Drawing.Size(56, 16)
        Me.QuantityCaptionLabel.TabIndex = 4
        Me.QuantityCaptionLabel.Text = "Quantity"
        '
        'lblQty
        '
        Me.lblQty.AutoSize = True
        Me.lblQty.BackColor = System.Drawing.Color.White
        Me.lblQty.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQty.Location = New System.Drawing.Point(423, 91)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(71, 16)
        Me.lblQty.TabIndex = 2
        Me.lblQty.Text = "In Transit To"
        '
        'AdvantageHeaderPanel2
        '
        Me.AdvantageHeaderPanel2.BackColor = System.Drawing.Color.White
        Me.AdvantageHeaderPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.AdvantageHeaderPanel2.Location = New System.Drawing.Point(0, 0)
        Me.AdvantageHeaderPanel2.MinimumSize = New System.Drawing.Size(207, 80)
        Me.AdvantageHeaderPanel2.Name = "AdvantageHeaderPanel2"
        Me.AdvantageHeaderPanel2.Size = New System.Drawing.Size(681, 80)
        Me.AdvantageHeaderPanel2.TabIndex = 3
        '
        'AssembleProductForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(681, 308)
        Me.Controls.Add(Me.AdvantageHeaderPanel2)
        Me.Controls.Add(Me.DetailsPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAssemblyPortal"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Convert to Stock"
        Me.DetailsPanel.ResumeLayout(False)
        Me.DetailsPanel.PerformLayout()
        CType(Me.QuantityUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dateSet As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents DetailsPanel As System.Windows.Forms.Panel
    Friend WithEvents StockCodeCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ComponentsButton As System.Windows.Forms.Button
    Friend WithEvents AssembleButton As System.Windows.Forms.Button
    Friend WithEvents QuantityUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents QuantityCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents DescriptionCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents BysRelUNitsInStock As System.Windows.Forms.Label
    Friend WithEvents QtyInStockValueLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionValueLabel As System.Windows.Forms.Label
    Friend WithEvents lblStockCode As System.Windows.Forms.Label
    Friend WithEvents MaxAssembleCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents QtyInStockCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents ReferenceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents QtyAllocatedValueLabel As System.Windows.Forms.Label
    Friend WithEvents QtyAllocatedCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents AdvantageHeaderPanel2 As AdvantageControls.AdvantageHeaderPanel
End Class
