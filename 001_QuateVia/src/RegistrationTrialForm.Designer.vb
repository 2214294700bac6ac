<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationTrialForm
    Inherits System.Windows.Forms.Form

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.rdoReg = New System.Windows.Forms.RadioButton()
        Me.rdoTry = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlRC = New System.Windows.Forms.Panel()
        Me.grpRCperiod = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.nudUserCnt = New System.Windows.Forms.NumericUpDown()
        Me.lblPeriods = New System.Windows.Forms.Label()
        Me.cboPeriods = New System.Windows.Forms.ComboBox()
        Me.btnRegenRC = New System.Windows.Forms.Button()
        Me.btnGetRC = New System.Windows.Forms.Button()
        Me.txtRC = New System.Windows.Forms.TextBox()
        Me.btnReg = New System.Windows.Forms.Button()
        Me.pnlTC = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTC = New System.Windows.Forms.TextBox()
        Me.btnTry = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlRC.SuspendLayout()
        Me.grpRCperiod.SuspendLayout()
        CType(Me.nudUserCnt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTC.SuspendLayout()
        Me.SuspendLayout()
        '
        'rdoReg
        '
        Me.rdoReg.AutoSize = True
        Me.rdoReg.Location = New System.Drawing.Point(158, 12)
        Me.rdoReg.Name = "rdoReg"
        Me.rdoReg.TabIndex = 0
        Me.rdoReg.Text = "注册版"
        '
        'rdoTry
        '
        Me.rdoTry.AutoSize = True
        Me.rdoTry.Checked = True
        Me.rdoTry.Location = New System.Drawing.Point(259, 12)
        Me.rdoTry.Name = "rdoTry"
        Me.rdoTry.TabIndex = 1
        Me.rdoTry.TabStop = True
        Me.rdoTry.Text = "试用版"
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(12, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(436, 1)
        '
        'pnlRC
        '
        Me.pnlRC.Controls.Add(Me.btnReg)
        Me.pnlRC.Controls.Add(Me.txtRC)
        Me.pnlRC.Controls.Add(Me.grpRCperiod)
        Me.pnlRC.Location = New System.Drawing.Point(13, 53)
        Me.pnlRC.Name = "pnlRC"
        Me.pnlRC.Size = New System.Drawing.Size(438, 218)
        Me.pnlRC.Visible = False
        '
        'grpRCperiod
        '
        Me.grpRCperiod.Controls.Add(Me.Label4)
        Me.grpRCperiod.Controls.Add(Me.nudUserCnt)
        Me.grpRCperiod.Controls.Add(Me.lblPeriods)
        Me.grpRCperiod.Controls.Add(Me.cboPeriods)
        Me.grpRCperiod.Controls.Add(Me.btnRegenRC)
        Me.grpRCperiod.Controls.Add(Me.btnGetRC)
        Me.grpRCperiod.Location = New System.Drawing.Point(4, 7)
        Me.grpRCperiod.Name = "grpRCperiod"
        Me.grpRCperiod.Size = New System.Drawing.Size(431, 158)
        Me.grpRCperiod.Text = "注册码"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(29, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "用户数"
        '
        'nudUserCnt
        '
        Me.nudUserCnt.Location = New System.Drawing.Point(76, 26)
        Me.nudUserCnt.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudUserCnt.Name = "nudUserCnt"
        Me.nudUserCnt.Size = New System.Drawing.Size(151, 21)
        Me.nudUserCnt.TabIndex = 0
        Me.nudUserCnt.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblPeriods
        '
        Me.lblPeriods.AutoSize = True
        Me.lblPeriods.Location = New System.Drawing.Point(29, 66)
        Me.lblPeriods.Name = "lblPeriods"
        Me.lblPeriods.Text = "有效期"
        '
        'cboPeriods
        '
        Me.cboPeriods.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPeriods.Items.AddRange(New Object() {"一年期", "两年期", "永久期"})
        Me.cboPeriods.Location = New System.Drawing.Point(76, 62)
        Me.cboPeriods.Name = "cboPeriods"
        Me.cboPeriods.Size = New System.Drawing.Size(151, 20)
        Me.cboPeriods.TabIndex = 1
        '
        'btnRegenRC
        '
        Me.btnRegenRC.Location = New System.Drawing.Point(76, 118)
        Me.btnRegenRC.Name = "btnRegenRC"
        Me.btnRegenRC.Size = New System.Drawing.Size(151, 23)
        Me.btnRegenRC.TabIndex = 2
        Me.btnRegenRC.Text = "更换注册码"
        '
        'btnGetRC
        '
        Me.btnGetRC.Font = New System.Drawing.Font("SimSun", 12.0!)
        Me.btnGetRC.Location = New System.Drawing.Point(255, 26)
        Me.btnGetRC.Name = "btnGetRC"
        Me.btnGetRC.Size = New System.Drawing.Size(149, 115)
        Me.btnGetRC.TabIndex = 3
        Me.btnGetRC.Text = "激活..."
        Me.ToolTip1.SetToolTip(Me.btnGetRC, "打开支付页面")
        '
        'txtRC
        '
        Me.txtRC.Location = New System.Drawing.Point(10, 183)
        Me.txtRC.Name = "txtRC"
        Me.txtRC.Size = New System.Drawing.Size(328, 21)
        Me.txtRC.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtRC, "注册码格式：" & vbCrLf & "XXXXXX-XXXXXX-XXXXXX-XXXXXX-XXXXXX")
        '
        'btnReg
        '
        Me.btnReg.Location = New System.Drawing.Point(344, 182)
        Me.btnReg.Name = "btnReg"
        Me.btnReg.Size = New System.Drawing.Size(86, 23)
        Me.btnReg.TabIndex = 5
        Me.btnReg.Text = "注册"
        '
        'pnlTC
        '
        Me.pnlTC.Controls.Add(Me.Label1)
        Me.pnlTC.Controls.Add(Me.txtTC)
        Me.pnlTC.Controls.Add(Me.btnTry)
        Me.pnlTC.Location = New System.Drawing.Point(13, 53)
        Me.pnlTC.Name = "pnlTC"
        Me.pnlTC.Size = New System.Drawing.Size(438, 218)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 150)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "请输入试用码："
        '
        'txtTC
        '
        Me.txtTC.Location = New System.Drawing.Point(10, 183)
        Me.txtTC.Name = "txtTC"
        Me.txtTC.Size = New System.Drawing.Size(328, 21)
        Me.txtTC.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtTC, "试用码格式：XXXX-XXXX-XXXX-XXXX")
        '
        'btnTry
        '
        Me.btnTry.Location = New System.Drawing.Point(344, 182)
        Me.btnTry.Name = "btnTry"
        Me.btnTry.Size = New System.Drawing.Size(86, 23)
        Me.btnTry.TabIndex = 1
        Me.btnTry.Text = "试用"
        '
        'RegistrationTrialForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(466, 274)
        Me.Controls.Add(Me.rdoReg)
        Me.Controls.Add(Me.rdoTry)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pnlRC)
        Me.Controls.Add(Me.pnlTC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegistrationTrialForm"
        Me.Text = "软件注册"
        Me.pnlRC.ResumeLayout(False)
        Me.pnlRC.PerformLayout()
        Me.grpRCperiod.ResumeLayout(False)
        Me.grpRCperiod.PerformLayout()
        CType(Me.nudUserCnt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTC.ResumeLayout(False)
        Me.pnlTC.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdoReg As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTry As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlRC As System.Windows.Forms.Panel
    Friend WithEvents grpRCperiod As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents nudUserCnt As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPeriods As System.Windows.Forms.Label
    Friend WithEvents cboPeriods As System.Windows.Forms.ComboBox
    Friend WithEvents btnRegenRC As System.Windows.Forms.Button
    Friend WithEvents btnGetRC As System.Windows.Forms.Button
    Friend WithEvents txtRC As System.Windows.Forms.TextBox
    Friend WithEvents btnReg As System.Windows.Forms.Button
    Friend WithEvents pnlTC As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTC As System.Windows.Forms.TextBox
    Friend WithEvents btnTry As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
