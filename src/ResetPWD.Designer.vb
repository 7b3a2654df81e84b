<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ResetPWD
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TBox_Info = New System.Windows.Forms.TextBox()
        Me.Btn_GetSMSCode = New System.Windows.Forms.Button()
        Me.TBox_SMSCode = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Lbl_InfoReg = New System.Windows.Forms.Label()
        Me.Btn_Registor = New System.Windows.Forms.Button()
        Me.TBox_PWDConfirm = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TBox_PWD = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TBox_MobileNum = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TimerSMS = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'TBox_Info
        '
        Me.TBox_Info.ForeColor = System.Drawing.Color.Red
        Me.TBox_Info.Location = New System.Drawing.Point(16, 187)
        Me.TBox_Info.Multiline = True
        Me.TBox_Info.Name = "TBox_Info"
        Me.TBox_Info.ReadOnly = True
        Me.TBox_Info.Size = New System.Drawing.Size(409, 46)
        Me.TBox_Info.TabIndex = 67
        '
        'Btn_GetSMSCode
        '
        Me.Btn_GetSMSCode.Location = New System.Drawing.Point(288, 33)
        Me.Btn_GetSMSCode.Name = "Btn_GetSMSCode"
        Me.Btn_GetSMSCode.Size = New System.Drawing.Size(137, 25)
        Me.Btn_GetSMSCode.TabIndex = 66
        Me.Btn_GetSMSCode.Text = "获取短信验证码"
        Me.Btn_GetSMSCode.UseVisualStyleBackColor = True
        '
        'TBox_SMSCode
        '
        Me.TBox_SMSCode.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TBox_SMSCode.Location = New System.Drawing.Point(132, 36)
        Me.TBox_SMSCode.MaxLength = 6
        Me.TBox_SMSCode.Name = "TBox_SMSCode"
        Me.TBox_SMSCode.Size = New System.Drawing.Size(150, 20)
        Me.TBox_SMSCode.TabIndex = 65
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(49, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 13)
        Me.Label6.TabIndex = 64
        Me.Label6.Text = "短信验证码："
        '
        'Lbl_InfoReg
        '
        Me.Lbl_InfoReg.AutoSize = True
        Me.Lbl_InfoReg.ForeColor = System.Drawing.Color.Red
        Me.Lbl_InfoReg.Location = New System.Drawing.Point(13, 141)
        Me.Lbl_InfoReg.Name = "Lbl_InfoReg"
        Me.Lbl_InfoReg.Size = New System.Drawing.Size(109, 13)
        Me.Lbl_InfoReg.TabIndex = 63
        Me.Lbl_InfoReg.Text = "密码支持6位数字！"
        '
        'Btn_Registor
        '
        Me.Btn_Registor.Location = New System.Drawing.Point(288, 69)
        Me.Btn_Registor.Name = "Btn_Registor"
        Me.Btn_Registor.Size = New System.Drawing.Size(137, 52)
        Me.Btn_Registor.TabIndex = 62
        Me.Btn_Registor.Text = "重置密码"
        Me.Btn_Registor.UseVisualStyleBackColor = True
        '
        'TBox_PWDConfirm
        '
        Me.TBox_PWDConfirm.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TBox_PWDConfirm.Location = New System.Drawing.Point(132, 100)
        Me.TBox_PWDConfirm.MaxLength = 6
        Me.TBox_PWDConfirm.Name = "TBox_PWDConfirm"
        Me.TBox_PWDConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_PWDConfirm.Size = New System.Drawing.Size(150, 20)
        Me.TBox_PWDConfirm.TabIndex = 61
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(61, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 60
        Me.Label3.Text = "密码确认："
        '
        'TBox_PWD
        '
        Me.TBox_PWD.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TBox_PWD.Location = New System.Drawing.Point(132, 72)
        Me.TBox_PWD.MaxLength = 6
        Me.TBox_PWD.Name = "TBox_PWD"
        Me.TBox_PWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_PWD.Size = New System.Drawing.Size(150, 20)
        Me.TBox_PWD.TabIndex = 59
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(73, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = "新密码："
        '
        'TBox_MobileNum
        '
        Me.TBox_MobileNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TBox_MobileNum.Location = New System.Drawing.Point(132, 10)
        Me.TBox_MobileNum.MaxLength = 11
        Me.TBox_MobileNum.Name = "TBox_MobileNum"
        Me.TBox_MobileNum.Size = New System.Drawing.Size(150, 20)
        Me.TBox_MobileNum.TabIndex = 57
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 13)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "用户ID（手机号）："
        '
        'TimerSMS
        '
        Me.TimerSMS.Interval = 1000
        '
        'ResetPWD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(439, 243)
        Me.Controls.Add(Me.TBox_Info)
        Me.Controls.Add(Me.Btn_GetSMSCode)
        Me.Controls.Add(Me.TBox_SMSCode)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Lbl_InfoReg)
        Me.Controls.Add(Me.Btn_Registor)
        Me.Controls.Add(Me.TBox_PWDConfirm)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TBox_PWD)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TBox_MobileNum)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ResetPWD"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "重置密码"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TBox_Info As TextBox
    Friend WithEvents Btn_GetSMSCode As Button
    Friend WithEvents TBox_SMSCode As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Lbl_InfoReg As Label
    Friend WithEvents Btn_Registor As Button
    Friend WithEvents TBox_PWDConfirm As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TBox_PWD As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TBox_MobileNum As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TimerSMS As Timer
End Class
