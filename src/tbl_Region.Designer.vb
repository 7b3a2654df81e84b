<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class tbl_Region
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
        Me.ComBox_MapTypeC = New System.Windows.Forms.ComboBox()
        Me.Btn_Summit = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ComBox_MapTypeQ = New System.Windows.Forms.ComboBox()
        Me.Label187 = New System.Windows.Forms.Label()
        Me.ComBox_MapType = New System.Windows.Forms.ComboBox()
        Me.Btn_GetSubNames = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Lbl_Selected = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ComBox_MapTypeC
        '
        Me.ComBox_MapTypeC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComBox_MapTypeC.FormattingEnabled = True
        Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-"})
        Me.ComBox_MapTypeC.Location = New System.Drawing.Point(48, 68)
        Me.ComBox_MapTypeC.Name = "ComBox_MapTypeC"
        Me.ComBox_MapTypeC.Size = New System.Drawing.Size(249, 21)
        Me.ComBox_MapTypeC.Sorted = True
        Me.ComBox_MapTypeC.TabIndex = 437
        '
        'Btn_Summit
        '
        Me.Btn_Summit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Summit.Location = New System.Drawing.Point(231, 95)
        Me.Btn_Summit.Name = "Btn_Summit"
        Me.Btn_Summit.Size = New System.Drawing.Size(66, 23)
        Me.Btn_Summit.TabIndex = 435
        Me.Btn_Summit.Text = "保存"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(25, 74)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(19, 13)
        Me.Label21.TabIndex = 434
        Me.Label21.Text = "市"
        Me.Label21.Visible = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(25, 43)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(19, 13)
        Me.Label20.TabIndex = 433
        Me.Label20.Text = "省"
        Me.Label20.Visible = False
        '
        'ComBox_MapTypeQ
        '
        Me.ComBox_MapTypeQ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComBox_MapTypeQ.FormattingEnabled = True
        Me.ComBox_MapTypeQ.Items.AddRange(New Object() {"-", "安徽省", "澳门特别行政区", "北京市", "福建省", "甘肃省", "广东省", "广西壮族自治区", "贵州省", "海南省", "河北省", "河南省", "黑龙江省", "湖北省", "湖南省", "吉林省", "江苏省", "江西省", "辽宁省", "内蒙古自治区", "宁夏回族自治区", "青海省", "山东省", "山西省", "陕西省", "上海市", "四川省", "台湾省", "天津市", "西藏自治区", "香港特别行政区", "新疆维吾尔自治区", "云南省", "浙江省", "重庆市"})
        Me.ComBox_MapTypeQ.Location = New System.Drawing.Point(48, 40)
        Me.ComBox_MapTypeQ.Name = "ComBox_MapTypeQ"
        Me.ComBox_MapTypeQ.Size = New System.Drawing.Size(249, 21)
        Me.ComBox_MapTypeQ.Sorted = True
        Me.ComBox_MapTypeQ.TabIndex = 432
        '
        'Label187
        '
        Me.Label187.AutoSize = True
        Me.Label187.Location = New System.Drawing.Point(13, 15)
        Me.Label187.Name = "Label187"
        Me.Label187.Size = New System.Drawing.Size(31, 13)
        Me.Label187.TabIndex = 431
        Me.Label187.Text = "国家"
        '
        'ComBox_MapType
        '
        Me.ComBox_MapType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComBox_MapType.FormattingEnabled = True
        Me.ComBox_MapType.Items.AddRange(New Object() {"中国"})
        Me.ComBox_MapType.Location = New System.Drawing.Point(48, 12)
        Me.ComBox_MapType.Name = "ComBox_MapType"
        Me.ComBox_MapType.Size = New System.Drawing.Size(249, 21)
        Me.ComBox_MapType.Sorted = True
        Me.ComBox_MapType.TabIndex = 430
        '
        'Btn_GetSubNames
        '
        Me.Btn_GetSubNames.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_GetSubNames.Location = New System.Drawing.Point(125, 95)
        Me.Btn_GetSubNames.Name = "Btn_GetSubNames"
        Me.Btn_GetSubNames.Size = New System.Drawing.Size(100, 23)
        Me.Btn_GetSubNames.TabIndex = 438
        Me.Btn_GetSubNames.Text = "获取子区域名称"
        Me.Btn_GetSubNames.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 126)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 439
        Me.Label1.Text = "选择"
        '
        'Lbl_Selected
        '
        Me.Lbl_Selected.AutoSize = True
        Me.Lbl_Selected.Location = New System.Drawing.Point(50, 126)
        Me.Lbl_Selected.Name = "Lbl_Selected"
        Me.Lbl_Selected.Size = New System.Drawing.Size(31, 13)
        Me.Lbl_Selected.TabIndex = 440
        Me.Lbl_Selected.Text = "中国"
        '
        'tbl_Region
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(309, 157)
        Me.Controls.Add(Me.Lbl_Selected)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Btn_GetSubNames)
        Me.Controls.Add(Me.ComBox_MapTypeC)
        Me.Controls.Add(Me.Btn_Summit)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.ComBox_MapTypeQ)
        Me.Controls.Add(Me.Label187)
        Me.Controls.Add(Me.ComBox_MapType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "tbl_Region"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "地区选择"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComBox_MapTypeC As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_Summit As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ComBox_MapTypeQ As System.Windows.Forms.ComboBox
    Friend WithEvents Label187 As System.Windows.Forms.Label
    Friend WithEvents ComBox_MapType As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_GetSubNames As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Selected As System.Windows.Forms.Label
End Class
