<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPayrollExporter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPayrollExporter))
        Me.AdvantageHeaderPanel1 = New AdvantageControls.AdvantageHeaderPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblBelnebexTm = New System.Windows.Forms.Label()
        Me.btnIntegration = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblMessage1 = New System.Windows.Forms.Label()
        Me.btnGenerateFile = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.AdvantageHeaderPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'AdvantageHeaderPanel1
        '
        Me.AdvantageHeaderPanel1.BackColor = System.Drawing.Color.White
        Me.AdvantageHeaderPanel1.Controls.Add(Me.Label1)
        Me.AdvantageHeaderPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.AdvantageHeaderPanel1.Location = New System.Drawing.Point(0, 0)
        Me.AdvantageHeaderPanel1.MinimumSize = New System.Drawing.Size(207, 80)
        Me.AdvantageHeaderPanel1.Name = "AdvantageHeaderPanel1"
        Me.AdvantageHeaderPanel1.Size = New System.Drawing.Size(713, 80)
        Me.AdvantageHeaderPanel1.TabIndex = 76
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(25, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(259, 37)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Payroll Exporter"
        '
        'LblBelnebexTm
        '
        Me.LblBelnebexTm.AutoSize = True
        Me.LblBelnebexTm.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.LblBelnebexTm.Location = New System.Drawing.Point(198, 112)
        Me.LblBelnebexTm.Name = "LblBelnebexTm"
        Me.LblBelnebexTm.Size = New System.Drawing.Size(269, 17)
        Me.LblBelnebexTm.TabIndex = 79
        Me.LblBelnebexTm.Text = "Payroll Management Entry Wizard"
        '
        'btnIntegration
        '
        Me.btnIntegration.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIntegration.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnIntegration.Location = New System.Drawing.Point(32, 104)
        Me.btnIntegration.Name = "btnIntegration"
        Me.btnIntegration.Size = New System.Drawing.Size(160, 32)
        Me.btnIntegration.TabIndex = 77
        Me.btnIntegration.Text = "Field Audits/Integration"
        Me.btnIntegration.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.lblMessage1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 426)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(713, 29)
        Me.Panel1.TabIndex = 88
        Me.Panel1.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(5, 5)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(100, 21)
        Me.ProgressBar1.TabIndex = 70
        '
        'lblMessage1
        '
        Me.lblMessage1.AutoSize = True
        Me.lblMessage1.Font = New System.Drawing.Font("Tahoma", 8.5!)
        Me.lblMessage1.Location = New System.Drawing.Point(111, 8)
        Me.lblMessage1.Name = "lblMessage1"
        Me.lblMessage1.Size = New System.Drawing.Size(0, 15)
        Me.lblMessage1.TabIndex = 71
        '
        'btnGenerateFile
        '
        Me.btnGenerateFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGenerateFile.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.btnGenerateFile.Location = New System.Drawing.Point(32, 369)
        Me.btnGenerateFile.Name = "btnGenerateFile"
        Me.btnGenerateFile.Size = New System.Drawing.Size(160, 32)
        Me.btnGenerateFile.TabIndex = 89
        Me.btnGenerateFile.Text = "Generate File"
        Me.btnGenerateFile.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.Label5.Location = New System.Drawing.Point(198, 169)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(162, 17)
        Me.Label5.TabIndex = 91
        Me.Label5.Text = "Copy Payroll Data to ADP"
        '
        'Button1
        '
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.Button1.Location = New System.Drawing.Point(32, 161)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(160, 32)
        Me.Button1.TabIndex = 90
        Me.Button1.Text = "Get Payroll From ADP"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'FrmPayrollExporter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(713, 455)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnGenerateFile)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.AdvantageHeaderPanel1)
        Me.Controls.Add(Me.LblBelnebexTm)
        Me.Controls.Add(Me.btnIntegration)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmPayrollExporter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Payroll Exporter"
        Me.AdvantageHeaderPanel1.ResumeLayout(False)
        Me.AdvantageHeaderPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AdvantageHeaderPanel1 As AdvantageControls.AdvantageHeaderPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblBelnebexTm As System.Windows.Forms.Label
    Friend WithEvents btnIntegration As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblMessage1 As System.Windows.Forms.Label
    Friend WithEvents btnGenerateFile As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
