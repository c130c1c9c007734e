<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalculatorView
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Simple_Popup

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
        Me.tabIncomeCalculator = New System.Windows.Forms.TabControl()
        Me.tabIncomeWeekly = New System.Windows.Forms.TabPage()
        Me.IncomeCalculatorWeekly = New TALMEBEX.Infrastructure.Control.IncomeCalculatorWeekly()
        Me.tabIncomeBiWeekly = New System.Windows.Forms.TabPage()
        Me.tabIncomeSemiMonthly = New System.Windows.Forms.TabPage()
        Me.tabIncomeMonthly = New System.Windows.Forms.TabPage()
        Me.tabIncomeHourly = New System.Windows.Forms.TabPage()
        Me.IncomeCalculatorHourly = New TALMEBEX.Infrastructure.Control.IncomeCalculatorHourly()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.hpHelp = New System.Windows.Forms.HelpProvider()
        Me.IncomeCalculatorMonthly = New TALMEBEX.Infrastructure.Control.IncomeCalculatorMonthly()
        Me.IncomeCalculatorBiWeekly = New TALMEBEX.Infrastructure.Control.IncomeCalculatorBiWeekly()
        Me.IncomeCalculatorSemiMonthly = New TALMEBEX.Infrastructure.Control.IncomeCalculatorSemiMonthly()
        Me.tabIncomeCalculator.SuspendLayout()
        Me.tabIncomeWeekly.SuspendLayout()
        Me.tabIncomeBiWeekly.SuspendLayout()
        Me.tabIncomeSemiMonthly.SuspendLayout()
        Me.tabIncomeMonthly.SuspendLayout()
        Me.tabIncomeHourly.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.Location = New System.Drawing.Point(305, 374)
        Me.lblModifiedUser.Size = New System.Drawing.Size(232, 12)
        Me.lblModifiedUser.UseMnemonic = False
        Me.lblModifiedUser.Visible = False
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.Location = New System.Drawing.Point(558, 374)
        Me.lblModifiedDate.Size = New System.Drawing.Size(51, 12)
        Me.lblModifiedDate.UseMnemonic = False
        Me.lblModifiedDate.Visible = False
        '
        'tabIncomeCalculator
        '
        Me.tabIncomeCalculator.Controls.Add(Me.tabIncomeWeekly)
        Me.tabIncomeCalculator.Controls.Add(Me.tabIncomeBiWeekly)
        Me.tabIncomeCalculator.Controls.Add(Me.tabIncomeSemiMonthly)
        Me.tabIncomeCalculator.Controls.Add(Me.tabIncomeMonthly)
        Me.tabIncomeCalculator.Controls.Add(Me.tabIncomeHourly)
        Me.tabIncomeCalculator.Location = New System.Drawing.Point(5, 10)
        Me.tabIncomeCalculator.Name = "tabIncomeCalculator"
        Me.tabIncomeCalculator.SelectedIndex = 0
        Me.tabIncomeCalculator.Size = New System.Drawing.Size(611, 325)
        Me.tabIncomeCalculator.TabIndex = 0
        '
        'tabIncomeWeekly
        '
        Me.tabIncomeWeekly.Controls.Add(Me.IncomeCalculatorWeekly)
        Me.tabIncomeWeekly.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabIncomeWeekly.Location = New System.Drawing.Point(4, 22)
        Me.tabIncomeWeekly.Name = "tabIncomeWeekly"
        Me.tabIncomeWeekly.Padding = New System.Windows.Forms.Padding(3)
        Me.tabIncomeWeekly.Size = New System.Drawing.Size(603, 299)
        Me.tabIncomeWeekly.TabIndex = 0
        Me.tabIncomeWeekly.Text = "Weekly Income"
        Me.tabIncomeWeekly.UseVisualStyleBackColor = True
        '
        'IncomeCalculatorWeekly
        '
        Me.IncomeCalculatorWeekly.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IncomeCalculatorWeekly.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IncomeCalculatorWeekly.Location = New System.Drawing.Point(3, 3)
        Me.IncomeCalculatorWeekly.Name = "IncomeCalculatorWeekly"
        Me.IncomeCalculatorWeekly.Size = New System.Drawing.Size(597, 293)
        Me.IncomeCalculatorWeekly.TabIndex = 1
        '
        'tabIncomeBiWeekly
        '
        Me.tabIncomeBiWeekly.Controls.Add(Me.IncomeCalculatorBiWeekly)
        Me.tabIncomeBiWeekly.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabIncomeBiWeekly.Location = New System.Drawing.Point(4, 22)
        Me.tabIncomeBiWeekly.Name = "tabIncomeBiWeekly"
        Me.tabIncomeBiWeekly.Padding = New System.Windows.Forms.Padding(3)
        Me.tabIncomeBiWeekly.Size = New System.Drawing.Size(603, 299)
        Me.tabIncomeBiWeekly.TabIndex = 2
        Me.tabIncomeBiWeekly.Text = "Bi-Weekly Income"
        Me.tabIncomeBiWeekly.UseVisualStyleBackColor = True
        '
        'tabIncomeSemiMonthly
        '
        Me.tabIncomeSemiMonthly.Controls.Add(Me.IncomeCalculatorSemiMonthly)
        Me.tabIncomeSemiMonthly.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabIncomeSemiMonthly.Location = New System.Drawing.Point(4, 22)
        Me.tabIncomeSemiMonthly.Name = "tabIncomeSemiMonthly"
        Me.tabIncomeSemiMonthly.Padding = New System.Windows.Forms.Padding(3)
        Me.tabIncomeSemiMonthly.Size = New System.Drawing.Size(603, 299)
        Me.tabIncomeSemiMonthly.TabIndex = 3
        Me.tabIncomeSemiMonthly.Text = "Twice Monthly Income"
        Me.tabIncomeSemiMonthly.UseVisualStyleBackColor = True
        '
        'tabIncomeMonthly
        '
        Me.tabIncomeMonthly.Controls.Add(Me.IncomeCalculatorMonthly)
        Me.tabIncomeMonthly.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabIncomeMonthly.Location = New System.Drawing.Point(4, 22)
        Me.tabIncomeMonthly.Name = "tabIncomeMonthly"
        Me.tabIncomeMonthly.Padding = New System.Windows.Forms.Padding(3)
        Me.tabIncomeMonthly.Size = New System.Drawing.Size(603, 299)
        Me.tabIncomeMonthly.TabIndex = 4
        Me.tabIncomeMonthly.Text = "Monthly Income"
        Me.tabIncomeMonthly.UseVisualStyleBackColor = True
        '
        'tabIncomeHourly
        '
        Me.tabIncomeHourly.Controls.Add(Me.IncomeCalculatorHourly)
        Me.tabIncomeHourly.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabIncomeHourly.Location = New System.Drawing.Point(4, 22)
        Me.tabIncomeHourly.Name = "tabIncomeHourly"
        Me.tabIncomeHourly.Padding = New System.Windows.Forms.Padding(3)
        Me.tabIncomeHourly.Size = New System.Drawing.Size(603, 299)
        Me.tabIncomeHourly.TabIndex = 1
        Me.tabIncomeHourly.Text = "Hourly Income"
        Me.tabIncomeHourly.UseVisualStyleBackColor = True
        '
        'IncomeCalculatorHourly
        '
        Me.IncomeCalculatorHourly.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IncomeCalculatorHourly.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IncomeCalculatorHourly.Location = New System.Drawing.Point(3, 3)
        Me.IncomeCalculatorHourly.Name = "IncomeCalculatorHourly"
        Me.IncomeCalculatorHourly.Size = New System.Drawing.Size(597, 293)
        Me.IncomeCalculatorHourly.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(273, 348)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(0, 377)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblStatus.TabIndex = 2
        Me.lblStatus.UseMnemonic = False
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'IncomeCalculatorMonthly
        '
        Me.IncomeCalculatorMonthly.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IncomeCalculatorMonthly.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IncomeCalculatorMonthly.Location = New System.Drawing.Point(3, 3)
        Me.IncomeCalculatorMonthly.Name = "IncomeCalculatorMonthly"
        Me.IncomeCalculatorMonthly.Size = New System.Drawing.Size(597, 293)
        Me.IncomeCalculatorMonthly.TabIndex = 2
        '
        'IncomeCalculatorBiWeekly
        '
        Me.IncomeCalculatorBiWeekly.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IncomeCalculatorBiWeekly.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IncomeCalculatorBiWeekly.Location = New System.Drawing.Point(3, 3)
        Me.IncomeCalculatorBiWeekly.Name = "IncomeCalculatorBiWeekly"
        Me.IncomeCalculatorBiWeekly.Size = New System.Drawing.Size(597, 293)
        Me.IncomeCalculatorBiWeekly.TabIndex = 2
        '
        'IncomeCalculatorSemiMonthly
        '
        Me.IncomeCalculatorSemiMonthly.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IncomeCalculatorSemiMonthly.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IncomeCalculatorSemiMonthly.Location = New System.Drawing.Point(3, 3)
        Me.IncomeCalculatorSemiMonthly.Name = "IncomeCalculatorSemiMonthly"
        Me.IncomeCalculatorSemiMonthly.Size = New System.Drawing.Size(597, 293)
        Me.IncomeCalculatorSemiMonthly.TabIndex = 2
        '
        'CalculatorView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(621, 408)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.tabIncomeCalculator)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.hpHelp.SetHelpKeyword(Me, "/Clinic_Services_Panels/Family_Intake_Panels/Income_Calculator_Pop-up_Window.ht" & _
                "m")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "CalculatorView"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Income Calculator"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.tabIncomeCalculator, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedDate, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.tabIncomeCalculator.ResumeLayout(False)
        Me.tabIncomeWeekly.ResumeLayout(False)
        Me.tabIncomeBiWeekly.ResumeLayout(False)
        Me.tabIncomeSemiMonthly.ResumeLayout(False)
        Me.tabIncomeMonthly.ResumeLayout(False)
        Me.tabIncomeHourly.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tabIncomeCalculator As System.Windows.Forms.TabControl
    Friend WithEvents tabIncomeWeekly As System.Windows.Forms.TabPage
    Friend WithEvents IncomeCalculatorWeekly As TALMEBEX.Infrastructure.Control.IncomeCalculatorWeekly
    Friend WithEvents tabIncomeHourly As System.Windows.Forms.TabPage
    Friend WithEvents IncomeCalculatorHourly As TALMEBEX.Infrastructure.Control.IncomeCalculatorHourly
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents tabIncomeBiWeekly As System.Windows.Forms.TabPage
    Friend WithEvents tabIncomeSemiMonthly As System.Windows.Forms.TabPage
    Friend WithEvents tabIncomeMonthly As System.Windows.Forms.TabPage
    Friend WithEvents IncomeCalculatorSemiMonthly As TALMEBEX.Infrastructure.Control.IncomeCalculatorSemiMonthly
    Friend WithEvents IncomeCalculatorBiWeekly As TALMEBEX.Infrastructure.Control.IncomeCalculatorBiWeekly
    Friend WithEvents IncomeCalculatorMonthly As TALMEBEX.Infrastructure.Control.IncomeCalculatorMonthly
End Class
