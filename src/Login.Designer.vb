<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Login
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.folderBD_Setting = New System.Windows.Forms.FolderBrowserDialog()
        Me.Btn_defaultPath = New System.Windows.Forms.Button()
        Me.TBox_defaultPath = New System.Windows.Forms.TextBox()
        Me.Lbl_defaultPath = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CBox_ClearCache = New System.Windows.Forms.CheckBox()
        Me.TBar_SpeedGeoPath = New System.Windows.Forms.TrackBar()
        Me.TBar_SpeedGeo = New System.Windows.Forms.TrackBar()
        Me.TBar_ExportPhotoSize = New System.Windows.Forms.TrackBar()
        Me.Btn_SaveSetting = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBox_SVGsup = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBox_ShowWarning = New System.Windows.Forms.CheckBox()
        Me.Btn_PushFiles = New System.Windows.Forms.Button()
        Me.TBox_SpeedGeoPath = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TBox_SpeedGeo = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TBox_ExportPhotoSize = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabRegistor = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Btn_ResetPWD = New System.Windows.Forms.Button()
        Me.Btn_Registor = New System.Windows.Forms.Button()
        Me.Btn_LogOut = New System.Windows.Forms.Button()
        Me.Lbl_InfoLogIn = New System.Windows.Forms.Label()
        Me.Btn_LogIn = New System.Windows.Forms.Button()
        Me.CBox_AutoLogIn = New System.Windows.Forms.CheckBox()
        Me.TBox_PWDLogIn = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TBox_MobileNumLogIn = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TBox_MobileNumMoney = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Lbl_ExInfo = New System.Windows.Forms.Label()
        Me.Btn_ExtendDate = New System.Windows.Forms.Button()
        Me.TBox_SN = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Btn_SaveCusMap = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TBox_MapStyle3 = New System.Windows.Forms.TextBox()
        Me.TBox_MapStyle2 = New System.Windows.Forms.TextBox()
        Me.TBox_MapStyle1 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TBox_Info = New System.Windows.Forms.TextBox()
        Me.TabPage1.SuspendLayout()
        CType(Me.TBar_SpeedGeoPath, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBar_SpeedGeo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBar_ExportPhotoSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabRegistor.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'folderBD_Setting
        '
        Me.folderBD_Setting.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'Btn_defaultPath
        '
        Me.Btn_defaultPath.Location = New System.Drawing.Point(478, 6)
        Me.Btn_defaultPath.Name = "Btn_defaultPath"
        Me.Btn_defaultPath.Size = New System.Drawing.Size(87, 25)
        Me.Btn_defaultPath.TabIndex = 26
        Me.Btn_defaultPath.Text = "浏览"
        Me.Btn_defaultPath.UseVisualStyleBackColor = True
        '
        'TBox_defaultPath
        '
        Me.TBox_defaultPath.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TBox_defaultPath.Location = New System.Drawing.Point(124, 9)
        Me.TBox_defaultPath.MaxLength = 32767
        Me.TBox_defaultPath.Name = "TBox_defaultPath"
        Me.TBox_defaultPath.Size = New System.Drawing.Size(348, 21)
        Me.TBox_defaultPath.TabIndex = 25
        '
        'Lbl_defaultPath
        '
        Me.Lbl_defaultPath.AutoSize = True
        Me.Lbl_defaultPath.Location = New System.Drawing.Point(121, 36)
        Me.Lbl_defaultPath.Name = "Lbl_defaultPath"
        Me.Lbl_defaultPath.Size = New System.Drawing.Size(29, 12)
        Me.Lbl_defaultPath.TabIndex = 24
        Me.Lbl_defaultPath.Text = "Null"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.CBox_ClearCache)
        Me.TabPage1.Controls.Add(Me.TBar_SpeedGeoPath)
        Me.TabPage1.Controls.Add(Me.TBar_SpeedGeo)
        Me.TabPage1.Controls.Add(Me.TBar_ExportPhotoSize)
        Me.TabPage1.Controls.Add(Me.Btn_SaveSetting)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.CBox_SVGsup)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.CBox_ShowWarning)
        Me.TabPage1.Controls.Add(Me.Btn_PushFiles)
        Me.TabPage1.Controls.Add(Me.TBox_SpeedGeoPath)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.TBox_SpeedGeo)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label28)
        Me.TabPage1.Controls.Add(Me.TBox_ExportPhotoSize)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Btn_defaultPath)
        Me.TabPage1.Controls.Add(Me.TBox_defaultPath)
        Me.TabPage1.Controls.Add(Me.Lbl_defaultPath)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(576, 206)
        Me.TabPage1.TabIndex = 3
        Me.TabPage1.Text = "用户参数"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(43, 158)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 12)
        Me.Label13.TabIndex = 296
        Me.Label13.Text = "清理缓存"
        '
        'CBox_ClearCache
        '
        Me.CBox_ClearCache.AutoSize = True
        Me.CBox_ClearCache.Location = New System.Drawing.Point(124, 158)
        Me.CBox_ClearCache.Name = "CBox_ClearCache"
        Me.CBox_ClearCache.Size = New System.Drawing.Size(15, 14)
        Me.CBox_ClearCache.TabIndex = 295
        Me.CBox_ClearCache.UseVisualStyleBackColor = True
        '
        'TBar_SpeedGeoPath
        '
        Me.TBar_SpeedGeoPath.BackColor = System.Drawing.Color.White
        Me.TBar_SpeedGeoPath.Location = New System.Drawing.Point(123, 111)
        Me.TBar_SpeedGeoPath.Maximum = 10000
        Me.TBar_SpeedGeoPath.Minimum = 200
        Me.TBar_SpeedGeoPath.Name = "TBar_SpeedGeoPath"
        Me.TBar_SpeedGeoPath.Size = New System.Drawing.Size(347, 45)
        Me.TBar_SpeedGeoPath.SmallChange = 100
        Me.TBar_SpeedGeoPath.TabIndex = 294
        Me.TBar_SpeedGeoPath.TickFrequency = 500
        Me.TBar_SpeedGeoPath.Value = 200
        '
        'TBar_SpeedGeo
        '
        Me.TBar_SpeedGeo.BackColor = System.Drawing.Color.White
        Me.TBar_SpeedGeo.Location = New System.Drawing.Point(124, 84)
        Me.TBar_SpeedGeo.Maximum = 10000
        Me.TBar_SpeedGeo.Minimum = 200
        Me.TBar_SpeedGeo.Name = "TBar_SpeedGeo"
        Me.TBar_SpeedGeo.Size = New System.Drawing.Size(347, 45)
        Me.TBar_SpeedGeo.SmallChange = 100
        Me.TBar_SpeedGeo.TabIndex = 293
        Me.TBar_SpeedGeo.TickFrequency = 500
        Me.TBar_SpeedGeo.Value = 200
        '
        'TBar_ExportPhotoSize
        '
        Me.TBar_ExportPhotoSize.BackColor = System.Drawing.Color.White
        Me.TBar_ExportPhotoSize.Location = New System.Drawing.Point(124, 56)
        Me.TBar_ExportPhotoSize.Minimum = 1
        Me.TBar_ExportPhotoSize.Name = "TBar_ExportPhotoSize"
        Me.TBar_ExportPhotoSize.Size = New System.Drawing.Size(346, 45)
        Me.TBar_ExportPhotoSize.TabIndex = 292
        Me.TBar_ExportPhotoSize.Value = 1
        '
        'Btn_SaveSetting
        '
        Me.Btn_SaveSetting.Location = New System.Drawing.Point(478, 173)
        Me.Btn_SaveSetting.Name = "Btn_SaveSetting"
        Me.Btn_SaveSetting.Size = New System.Drawing.Size(87, 25)
        Me.Btn_SaveSetting.TabIndex = 291
        Me.Btn_SaveSetting.Text = "保存参数"
        Me.Btn_SaveSetting.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(160, 180)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 12)
        Me.Label10.TabIndex = 290
        Me.Label10.Text = "SVG支持"
        '
        'CBox_SVGsup
        '
        Me.CBox_SVGsup.AutoSize = True
        Me.CBox_SVGsup.Location = New System.Drawing.Point(219, 180)
        Me.CBox_SVGsup.Name = "CBox_SVGsup"
        Me.CBox_SVGsup.Size = New System.Drawing.Size(15, 14)
        Me.CBox_SVGsup.TabIndex = 289
        Me.CBox_SVGsup.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 179)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 12)
        Me.Label9.TabIndex = 288
        Me.Label9.Text = "数据安全警示"
        '
        'CBox_ShowWarning
        '
        Me.CBox_ShowWarning.AutoSize = True
        Me.CBox_ShowWarning.Checked = True
        Me.CBox_ShowWarning.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBox_ShowWarning.Location = New System.Drawing.Point(124, 179)
        Me.CBox_ShowWarning.Name = "CBox_ShowWarning"
        Me.CBox_ShowWarning.Size = New System.Drawing.Size(15, 14)
        Me.CBox_ShowWarning.TabIndex = 287
        Me.CBox_ShowWarning.UseVisualStyleBackColor = True
        '
        'Btn_PushFiles
        '
        Me.Btn_PushFiles.Location = New System.Drawing.Point(385, 173)
        Me.Btn_PushFiles.Name = "Btn_PushFiles"
        Me.Btn_PushFiles.Size = New System.Drawing.Size(87, 25)
        Me.Btn_PushFiles.TabIndex = 286
        Me.Btn_PushFiles.Text = "重新释放资源"
        Me.Btn_PushFiles.UseVisualStyleBackColor = True
        '
        'TBox_SpeedGeoPath
        '
        Me.TBox_SpeedGeoPath.Location = New System.Drawing.Point(478, 111)
        Me.TBox_SpeedGeoPath.Name = "TBox_SpeedGeoPath"
        Me.TBox_SpeedGeoPath.ReadOnly = True
        Me.TBox_SpeedGeoPath.Size = New System.Drawing.Size(57, 21)
        Me.TBox_SpeedGeoPath.TabIndex = 282
        Me.TBox_SpeedGeoPath.Text = "200"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(533, 114)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(29, 12)
        Me.Label18.TabIndex = 283
        Me.Label18.Text = "毫秒"
        '
        'TBox_SpeedGeo
        '
        Me.TBox_SpeedGeo.Location = New System.Drawing.Point(478, 84)
        Me.TBox_SpeedGeo.Name = "TBox_SpeedGeo"
        Me.TBox_SpeedGeo.ReadOnly = True
        Me.TBox_SpeedGeo.Size = New System.Drawing.Size(57, 21)
        Me.TBox_SpeedGeo.TabIndex = 280
        Me.TBox_SpeedGeo.Text = "200"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(534, 87)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 12)
        Me.Label17.TabIndex = 281
        Me.Label17.Text = "毫秒"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(19, 114)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 12)
        Me.Label15.TabIndex = 279
        Me.Label15.Text = "路径测距速度"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(20, 87)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 12)
        Me.Label16.TabIndex = 278
        Me.Label16.Text = "地理编码速度"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 59)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 12)
        Me.Label8.TabIndex = 276
        Me.Label8.Text = "图片分辨率比例"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(546, 59)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(17, 12)
        Me.Label28.TabIndex = 275
        Me.Label28.Text = "倍"
        '
        'TBox_ExportPhotoSize
        '
        Me.TBox_ExportPhotoSize.Location = New System.Drawing.Point(478, 56)
        Me.TBox_ExportPhotoSize.Name = "TBox_ExportPhotoSize"
        Me.TBox_ExportPhotoSize.ReadOnly = True
        Me.TBox_ExportPhotoSize.Size = New System.Drawing.Size(57, 21)
        Me.TBox_ExportPhotoSize.TabIndex = 274
        Me.TBox_ExportPhotoSize.Text = "1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 12)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "当前资源文件夹"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 12)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "本地资源文件夹"
        '
        'TabRegistor
        '
        Me.TabRegistor.Controls.Add(Me.TabPage2)
        Me.TabRegistor.Controls.Add(Me.TabPage3)
        Me.TabRegistor.Controls.Add(Me.TabPage1)
        Me.TabRegistor.Controls.Add(Me.TabPage4)
        Me.TabRegistor.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabRegistor.Location = New System.Drawing.Point(0, 0)
        Me.TabRegistor.Name = "TabRegistor"
        Me.TabRegistor.SelectedIndex = 0
        Me.TabRegistor.Size = New System.Drawing.Size(584, 232)
        Me.TabRegistor.TabIndex = 48
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Btn_ResetPWD)
        Me.TabPage2.Controls.Add(Me.Btn_Registor)
        Me.TabPage2.Controls.Add(Me.Btn_LogOut)
        Me.TabPage2.Controls.Add(Me.Lbl_InfoLogIn)
        Me.TabPage2.Controls.Add(Me.Btn_LogIn)
        Me.TabPage2.Controls.Add(Me.CBox_AutoLogIn)
        Me.TabPage2.Controls.Add(Me.TBox_PWDLogIn)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.TBox_MobileNumLogIn)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(576, 206)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "用户登陆"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Btn_ResetPWD
        '
        Me.Btn_ResetPWD.Location = New System.Drawing.Point(459, 80)
        Me.Btn_ResetPWD.Name = "Btn_ResetPWD"
        Me.Btn_ResetPWD.Size = New System.Drawing.Size(75, 25)
        Me.Btn_ResetPWD.TabIndex = 29
        Me.Btn_ResetPWD.Text = "重置密码"
        Me.Btn_ResetPWD.UseVisualStyleBackColor = True
        '
        'Btn_Registor
        '
        Me.Btn_Registor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Registor.ForeColor = System.Drawing.Color.Red
        Me.Btn_Registor.Location = New System.Drawing.Point(297, 80)
        Me.Btn_Registor.Name = "Btn_Registor"
        Me.Btn_Registor.Size = New System.Drawing.Size(75, 25)
        Me.Btn_Registor.TabIndex = 23
        Me.Btn_Registor.Text = "注册"
        Me.Btn_Registor.UseVisualStyleBackColor = True
        '
        'Btn_LogOut
        '
        Me.Btn_LogOut.Enabled = False
        Me.Btn_LogOut.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.Btn_LogOut.Location = New System.Drawing.Point(378, 80)
        Me.Btn_LogOut.Name = "Btn_LogOut"
        Me.Btn_LogOut.Size = New System.Drawing.Size(75, 25)
        Me.Btn_LogOut.TabIndex = 20
        Me.Btn_LogOut.Text = "注销"
        Me.Btn_LogOut.UseVisualStyleBackColor = True
        '
        'Lbl_InfoLogIn
        '
        Me.Lbl_InfoLogIn.AutoSize = True
        Me.Lbl_InfoLogIn.Location = New System.Drawing.Point(11, 120)
        Me.Lbl_InfoLogIn.Name = "Lbl_InfoLogIn"
        Me.Lbl_InfoLogIn.Size = New System.Drawing.Size(221, 12)
        Me.Lbl_InfoLogIn.TabIndex = 19
        Me.Lbl_InfoLogIn.Text = "如果是公用电脑建议不要选择自动登陆！"
        '
        'Btn_LogIn
        '
        Me.Btn_LogIn.Location = New System.Drawing.Point(459, 28)
        Me.Btn_LogIn.Name = "Btn_LogIn"
        Me.Btn_LogIn.Size = New System.Drawing.Size(75, 49)
        Me.Btn_LogIn.TabIndex = 18
        Me.Btn_LogIn.Text = "登陆"
        Me.Btn_LogIn.UseVisualStyleBackColor = True
        '
        'CBox_AutoLogIn
        '
        Me.CBox_AutoLogIn.AutoSize = True
        Me.CBox_AutoLogIn.Checked = True
        Me.CBox_AutoLogIn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBox_AutoLogIn.Location = New System.Drawing.Point(217, 85)
        Me.CBox_AutoLogIn.Name = "CBox_AutoLogIn"
        Me.CBox_AutoLogIn.Size = New System.Drawing.Size(72, 16)
        Me.CBox_AutoLogIn.TabIndex = 16
        Me.CBox_AutoLogIn.Text = "自动登陆"
        Me.CBox_AutoLogIn.UseVisualStyleBackColor = True
        '
        'TBox_PWDLogIn
        '
        Me.TBox_PWDLogIn.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TBox_PWDLogIn.Location = New System.Drawing.Point(183, 54)
        Me.TBox_PWDLogIn.MaxLength = 12
        Me.TBox_PWDLogIn.Name = "TBox_PWDLogIn"
        Me.TBox_PWDLogIn.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBox_PWDLogIn.Size = New System.Drawing.Size(270, 21)
        Me.TBox_PWDLogIn.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(134, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "密码："
        '
        'TBox_MobileNumLogIn
        '
        Me.TBox_MobileNumLogIn.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TBox_MobileNumLogIn.Location = New System.Drawing.Point(183, 28)
        Me.TBox_MobileNumLogIn.MaxLength = 11
        Me.TBox_MobileNumLogIn.Name = "TBox_MobileNumLogIn"
        Me.TBox_MobileNumLogIn.Size = New System.Drawing.Size(270, 21)
        Me.TBox_MobileNumLogIn.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(63, 31)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(113, 12)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "用户ID（手机号）："
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.TBox_MobileNumMoney)
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Controls.Add(Me.Lbl_ExInfo)
        Me.TabPage3.Controls.Add(Me.Btn_ExtendDate)
        Me.TabPage3.Controls.Add(Me.TBox_SN)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(576, 206)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "会员充值"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(179, 121)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(285, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "充值成功后，重启Excel可在关于查看剩余天数！"
        '
        'TBox_MobileNumMoney
        '
        Me.TBox_MobileNumMoney.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TBox_MobileNumMoney.Location = New System.Drawing.Point(182, 28)
        Me.TBox_MobileNumMoney.MaxLength = 11
        Me.TBox_MobileNumMoney.Name = "TBox_MobileNumMoney"
        Me.TBox_MobileNumMoney.Size = New System.Drawing.Size(270, 21)
        Me.TBox_MobileNumMoney.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(63, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 12)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "用户ID（手机号）："
        '
        'Lbl_ExInfo
        '
        Me.Lbl_ExInfo.AutoSize = True
        Me.Lbl_ExInfo.Location = New System.Drawing.Point(8, 195)
        Me.Lbl_ExInfo.Name = "Lbl_ExInfo"
        Me.Lbl_ExInfo.Size = New System.Drawing.Size(0, 12)
        Me.Lbl_ExInfo.TabIndex = 21
        '
        'Btn_ExtendDate
        '
        Me.Btn_ExtendDate.Location = New System.Drawing.Point(377, 80)
        Me.Btn_ExtendDate.Name = "Btn_ExtendDate"
        Me.Btn_ExtendDate.Size = New System.Drawing.Size(75, 25)
        Me.Btn_ExtendDate.TabIndex = 20
        Me.Btn_ExtendDate.Text = "充值"
        Me.Btn_ExtendDate.UseVisualStyleBackColor = True
        '
        'TBox_SN
        '
        Me.TBox_SN.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TBox_SN.Location = New System.Drawing.Point(182, 54)
        Me.TBox_SN.MaxLength = 23
        Me.TBox_SN.Name = "TBox_SN"
        Me.TBox_SN.Size = New System.Drawing.Size(270, 21)
        Me.TBox_SN.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(106, 57)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "序列号SN："
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Btn_SaveCusMap)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.TBox_MapStyle3)
        Me.TabPage4.Controls.Add(Me.TBox_MapStyle2)
        Me.TabPage4.Controls.Add(Me.TBox_MapStyle1)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(576, 206)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "地图背景"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Btn_SaveCusMap
        '
        Me.Btn_SaveCusMap.Location = New System.Drawing.Point(481, 175)
        Me.Btn_SaveCusMap.Name = "Btn_SaveCusMap"
        Me.Btn_SaveCusMap.Size = New System.Drawing.Size(87, 25)
        Me.Btn_SaveCusMap.TabIndex = 292
        Me.Btn_SaveCusMap.Text = "保存"
        Me.Btn_SaveCusMap.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 56)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(95, 12)
        Me.Label11.TabIndex = 166
        Me.Label11.Text = "高德地图样式3："
        '
        'TBox_MapStyle3
        '
        Me.TBox_MapStyle3.Location = New System.Drawing.Point(110, 54)
        Me.TBox_MapStyle3.Name = "TBox_MapStyle3"
        Me.TBox_MapStyle3.Size = New System.Drawing.Size(458, 21)
        Me.TBox_MapStyle3.TabIndex = 165
        '
        'TBox_MapStyle2
        '
        Me.TBox_MapStyle2.Location = New System.Drawing.Point(110, 30)
        Me.TBox_MapStyle2.Name = "TBox_MapStyle2"
        Me.TBox_MapStyle2.Size = New System.Drawing.Size(458, 21)
        Me.TBox_MapStyle2.TabIndex = 163
        '
        'TBox_MapStyle1
        '
        Me.TBox_MapStyle1.Location = New System.Drawing.Point(110, 6)
        Me.TBox_MapStyle1.Name = "TBox_MapStyle1"
        Me.TBox_MapStyle1.Size = New System.Drawing.Size(458, 21)
        Me.TBox_MapStyle1.TabIndex = 161
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 32)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 12)
        Me.Label12.TabIndex = 164
        Me.Label12.Text = "高德地图样式2："
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(95, 12)
        Me.Label14.TabIndex = 162
        Me.Label14.Text = "高德地图样式1："
        '
        'TBox_Info
        '
        Me.TBox_Info.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBox_Info.Enabled = False
        Me.TBox_Info.ForeColor = System.Drawing.Color.Red
        Me.TBox_Info.Location = New System.Drawing.Point(4, 238)
        Me.TBox_Info.Multiline = True
        Me.TBox_Info.Name = "TBox_Info"
        Me.TBox_Info.ReadOnly = True
        Me.TBox_Info.Size = New System.Drawing.Size(576, 41)
        Me.TBox_Info.TabIndex = 49
        '
        'Login
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(584, 281)
        Me.Controls.Add(Me.TabRegistor)
        Me.Controls.Add(Me.TBox_Info)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Login"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "账户"
        Me.TopMost = True
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.TBar_SpeedGeoPath, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBar_SpeedGeo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBar_ExportPhotoSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabRegistor.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents folderBD_Setting As FolderBrowserDialog
    Friend WithEvents Btn_defaultPath As Button
    Friend WithEvents TBox_defaultPath As TextBox
    Friend WithEvents Lbl_defaultPath As Label
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents Label2 As Label
    Friend WithEvents TabRegistor As TabControl
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Btn_ResetPWD As Button
    Friend WithEvents Btn_Registor As Button
    Friend WithEvents Btn_LogOut As Button
    Friend WithEvents Lbl_InfoLogIn As Label
    Friend WithEvents Btn_LogIn As Button
    Friend WithEvents CBox_AutoLogIn As CheckBox
    Friend WithEvents TBox_PWDLogIn As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TBox_MobileNumLogIn As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Label3 As Label
    Friend WithEvents TBox_MobileNumMoney As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Lbl_ExInfo As Label
    Friend WithEvents Btn_ExtendDate As Button
    Friend WithEvents TBox_SN As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TBox_Info As TextBox
    Friend WithEvents TBox_SpeedGeoPath As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents TBox_SpeedGeo As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents TBox_ExportPhotoSize As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Btn_PushFiles As Button
    Friend WithEvents Label9 As Label
    Friend WithEvents CBox_ShowWarning As CheckBox
    Friend WithEvents Label10 As Label
    Friend WithEvents CBox_SVGsup As CheckBox
    Friend WithEvents Btn_SaveSetting As Button
    Friend WithEvents TBar_SpeedGeoPath As TrackBar
    Friend WithEvents TBar_SpeedGeo As TrackBar
    Friend WithEvents TBar_ExportPhotoSize As TrackBar
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents Label11 As Label
    Friend WithEvents TBox_MapStyle3 As TextBox
    Friend WithEvents TBox_MapStyle2 As TextBox
    Friend WithEvents TBox_MapStyle1 As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Btn_SaveCusMap As Button
    Friend WithEvents Label13 As Label
    Friend WithEvents CBox_ClearCache As CheckBox
End Class
