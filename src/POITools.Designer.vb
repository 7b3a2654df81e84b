<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POITools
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TBox_Info2 = New System.Windows.Forms.TextBox()
        Me.TBox_Info = New System.Windows.Forms.TextBox()
        Me.TBox_City = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComBox_Type = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.TBox_Int = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Btn_Search = New System.Windows.Forms.Button()
        Me.Lbl_SearchR = New System.Windows.Forms.Label()
        Me.Lbl_ZoomLevel = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TrackBar_SearchR = New System.Windows.Forms.TrackBar()
        Me.TrackBar_ZoomLevel = New System.Windows.Forms.TrackBar()
        Me.Btn_SetCenter = New System.Windows.Forms.Button()
        Me.TBox_Lat = New System.Windows.Forms.TextBox()
        Me.TBox_Lng = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.TrackBar_SearchR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_ZoomLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TBox_Info2
        '
        Me.TBox_Info2.BackColor = System.Drawing.SystemColors.MenuText
        Me.TBox_Info2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBox_Info2.ForeColor = System.Drawing.Color.LawnGreen
        Me.TBox_Info2.Location = New System.Drawing.Point(234, 168)
        Me.TBox_Info2.Multiline = True
        Me.TBox_Info2.Name = "TBox_Info2"
        Me.TBox_Info2.Size = New System.Drawing.Size(370, 44)
        Me.TBox_Info2.TabIndex = 61
        '
        'TBox_Info
        '
        Me.TBox_Info.BackColor = System.Drawing.SystemColors.MenuText
        Me.TBox_Info.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBox_Info.ForeColor = System.Drawing.Color.LawnGreen
        Me.TBox_Info.Location = New System.Drawing.Point(14, 168)
        Me.TBox_Info.Name = "TBox_Info"
        Me.TBox_Info.Size = New System.Drawing.Size(213, 44)
        Me.TBox_Info.TabIndex = 60
        Me.TBox_Info.Text = "0"
        '
        'TBox_City
        '
        Me.TBox_City.Location = New System.Drawing.Point(428, 38)
        Me.TBox_City.Name = "TBox_City"
        Me.TBox_City.Size = New System.Drawing.Size(121, 20)
        Me.TBox_City.TabIndex = 59
        Me.TBox_City.Text = "北京市"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(362, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 58
        Me.Label6.Text = "城市："
        '
        'ComBox_Type
        '
        Me.ComBox_Type.FormattingEnabled = True
        Me.ComBox_Type.Items.AddRange(New Object() {"null", "餐饮服务", "道路附属设施", "地名地址信息", "风景名胜", "公共设施", "公司企业", "购物服务", "交通设施服务", "金融保险服务", "科教文化服务", "摩托车服务", "汽车服务", "汽车维修", "汽车销售", "商务住宅", "生活服务", "体育休闲服务", "医疗保健服务", "政府机构及社会团体", "住宿服务"})
        Me.ComBox_Type.Location = New System.Drawing.Point(428, 64)
        Me.ComBox_Type.Name = "ComBox_Type"
        Me.ComBox_Type.Size = New System.Drawing.Size(121, 21)
        Me.ComBox_Type.Sorted = True
        Me.ComBox_Type.TabIndex = 57
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(362, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 13)
        Me.Label5.TabIndex = 56
        Me.Label5.Text = "类别："
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(14, 218)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(590, 25)
        Me.ProgressBar.Step = 1
        Me.ProgressBar.TabIndex = 55
        '
        'TBox_Int
        '
        Me.TBox_Int.Location = New System.Drawing.Point(428, 12)
        Me.TBox_Int.Name = "TBox_Int"
        Me.TBox_Int.Size = New System.Drawing.Size(121, 20)
        Me.TBox_Int.TabIndex = 54
        Me.TBox_Int.Text = "餐饮"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(350, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 13)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "兴趣点："
        '
        'Btn_Search
        '
        Me.Btn_Search.Location = New System.Drawing.Point(559, 12)
        Me.Btn_Search.Name = "Btn_Search"
        Me.Btn_Search.Size = New System.Drawing.Size(45, 73)
        Me.Btn_Search.TabIndex = 52
        Me.Btn_Search.Text = "开始检索"
        Me.Btn_Search.UseVisualStyleBackColor = True
        '
        'Lbl_SearchR
        '
        Me.Lbl_SearchR.AutoSize = True
        Me.Lbl_SearchR.Location = New System.Drawing.Point(17, 148)
        Me.Lbl_SearchR.Name = "Lbl_SearchR"
        Me.Lbl_SearchR.Size = New System.Drawing.Size(39, 13)
        Me.Lbl_SearchR.TabIndex = 51
        Me.Lbl_SearchR.Text = "Label6"
        '
        'Lbl_ZoomLevel
        '
        Me.Lbl_ZoomLevel.AutoSize = True
        Me.Lbl_ZoomLevel.Location = New System.Drawing.Point(17, 97)
        Me.Lbl_ZoomLevel.Name = "Lbl_ZoomLevel"
        Me.Lbl_ZoomLevel.Size = New System.Drawing.Size(39, 13)
        Me.Lbl_ZoomLevel.TabIndex = 50
        Me.Lbl_ZoomLevel.Text = "Label5"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 49
        Me.Label4.Text = "搜索范围："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 48
        Me.Label3.Text = "缩放级别："
        '
        'TrackBar_SearchR
        '
        Me.TrackBar_SearchR.Location = New System.Drawing.Point(87, 117)
        Me.TrackBar_SearchR.Maximum = 200
        Me.TrackBar_SearchR.Minimum = 1
        Me.TrackBar_SearchR.Name = "TrackBar_SearchR"
        Me.TrackBar_SearchR.Size = New System.Drawing.Size(517, 45)
        Me.TrackBar_SearchR.TabIndex = 47
        Me.TrackBar_SearchR.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBar_SearchR.Value = 100
        '
        'TrackBar_ZoomLevel
        '
        Me.TrackBar_ZoomLevel.Location = New System.Drawing.Point(87, 65)
        Me.TrackBar_ZoomLevel.Maximum = 19
        Me.TrackBar_ZoomLevel.Minimum = 3
        Me.TrackBar_ZoomLevel.Name = "TrackBar_ZoomLevel"
        Me.TrackBar_ZoomLevel.Size = New System.Drawing.Size(246, 45)
        Me.TrackBar_ZoomLevel.TabIndex = 46
        Me.TrackBar_ZoomLevel.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBar_ZoomLevel.Value = 3
        '
        'Btn_SetCenter
        '
        Me.Btn_SetCenter.Location = New System.Drawing.Point(234, 11)
        Me.Btn_SetCenter.Name = "Btn_SetCenter"
        Me.Btn_SetCenter.Size = New System.Drawing.Size(99, 48)
        Me.Btn_SetCenter.TabIndex = 45
        Me.Btn_SetCenter.Text = "点击地图获取中心点"
        Me.Btn_SetCenter.UseVisualStyleBackColor = True
        '
        'TBox_Lat
        '
        Me.TBox_Lat.Location = New System.Drawing.Point(62, 39)
        Me.TBox_Lat.Name = "TBox_Lat"
        Me.TBox_Lat.Size = New System.Drawing.Size(165, 20)
        Me.TBox_Lat.TabIndex = 44
        Me.TBox_Lat.Text = "40.07663"
        '
        'TBox_Lng
        '
        Me.TBox_Lng.Location = New System.Drawing.Point(62, 13)
        Me.TBox_Lng.Name = "TBox_Lng"
        Me.TBox_Lng.Size = New System.Drawing.Size(165, 20)
        Me.TBox_Lng.TabIndex = 43
        Me.TBox_Lng.Text = "116.421137"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "纬度："
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "经度："
        '
        'POITools
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(616, 255)
        Me.Controls.Add(Me.TBox_Info2)
        Me.Controls.Add(Me.TBox_Info)
        Me.Controls.Add(Me.TBox_City)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ComBox_Type)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.TBox_Int)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Btn_Search)
        Me.Controls.Add(Me.Lbl_SearchR)
        Me.Controls.Add(Me.Lbl_ZoomLevel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TrackBar_SearchR)
        Me.Controls.Add(Me.TrackBar_ZoomLevel)
        Me.Controls.Add(Me.Btn_SetCenter)
        Me.Controls.Add(Me.TBox_Lat)
        Me.Controls.Add(Me.TBox_Lng)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "POITools"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "POI检索-高级"
        Me.TopMost = True
        CType(Me.TrackBar_SearchR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_ZoomLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TBox_Info2 As System.Windows.Forms.TextBox
    Friend WithEvents TBox_Info As System.Windows.Forms.TextBox
    Friend WithEvents TBox_City As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComBox_Type As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents TBox_Int As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Btn_Search As System.Windows.Forms.Button
    Friend WithEvents Lbl_SearchR As System.Windows.Forms.Label
    Friend WithEvents Lbl_ZoomLevel As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TrackBar_SearchR As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar_ZoomLevel As System.Windows.Forms.TrackBar
    Friend WithEvents Btn_SetCenter As System.Windows.Forms.Button
    Friend WithEvents TBox_Lat As System.Windows.Forms.TextBox
    Friend WithEvents TBox_Lng As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
