<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class tbl_RegionL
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
        Me.ColorPick_Background = New DevExpress.XtraEditors.ColorPickEdit()
        Me.Tbox_RegeionL = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ColorPick_Colorborder = New DevExpress.XtraEditors.ColorPickEdit()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Btn_Submit = New System.Windows.Forms.Button()
        Me.TBar_BoderWidth = New DevExpress.XtraEditors.TrackBarControl()
        Me.TBox_BoderWidth = New System.Windows.Forms.TextBox()
        Me.Tbox_Colorbackground = New System.Windows.Forms.TextBox()
        Me.Tbox_Colorborder = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Tbox_Opacityback = New System.Windows.Forms.TextBox()
        Me.TBar_Opacityback = New DevExpress.XtraEditors.TrackBarControl()
        CType(Me.ColorPick_Background.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ColorPick_Colorborder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBar_BoderWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBar_BoderWidth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBar_Opacityback, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBar_Opacityback.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ColorPick_Background
        '
        Me.ColorPick_Background.EditValue = System.Drawing.Color.Empty
        Me.ColorPick_Background.Location = New System.Drawing.Point(74, 36)
        Me.ColorPick_Background.Name = "ColorPick_Background"
        Me.ColorPick_Background.Properties.AutomaticColor = System.Drawing.Color.Black
        Me.ColorPick_Background.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ColorPick_Background.Size = New System.Drawing.Size(185, 20)
        Me.ColorPick_Background.TabIndex = 6
        '
        'Tbox_RegeionL
        '
        Me.Tbox_RegeionL.Location = New System.Drawing.Point(74, 10)
        Me.Tbox_RegeionL.Name = "Tbox_RegeionL"
        Me.Tbox_RegeionL.Size = New System.Drawing.Size(276, 20)
        Me.Tbox_RegeionL.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "限定区域"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "背景颜色"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "边框颜色"
        '
        'ColorPick_Colorborder
        '
        Me.ColorPick_Colorborder.EditValue = System.Drawing.Color.Empty
        Me.ColorPick_Colorborder.Location = New System.Drawing.Point(74, 97)
        Me.ColorPick_Colorborder.Name = "ColorPick_Colorborder"
        Me.ColorPick_Colorborder.Properties.AutomaticColor = System.Drawing.Color.Black
        Me.ColorPick_Colorborder.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ColorPick_Colorborder.Size = New System.Drawing.Size(185, 20)
        Me.ColorPick_Colorborder.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 126)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "边框宽度"
        '
        'Btn_Submit
        '
        Me.Btn_Submit.Location = New System.Drawing.Point(356, 10)
        Me.Btn_Submit.Name = "Btn_Submit"
        Me.Btn_Submit.Size = New System.Drawing.Size(75, 133)
        Me.Btn_Submit.TabIndex = 13
        Me.Btn_Submit.Text = "应用"
        Me.Btn_Submit.UseVisualStyleBackColor = True
        '
        'TBar_BoderWidth
        '
        Me.TBar_BoderWidth.EditValue = 1
        Me.TBar_BoderWidth.Location = New System.Drawing.Point(74, 123)
        Me.TBar_BoderWidth.Name = "TBar_BoderWidth"
        Me.TBar_BoderWidth.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.TBar_BoderWidth.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.TBar_BoderWidth.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TBar_BoderWidth.Properties.LargeChange = 100
        Me.TBar_BoderWidth.Properties.Maximum = 20
        Me.TBar_BoderWidth.Size = New System.Drawing.Size(185, 45)
        Me.TBar_BoderWidth.TabIndex = 286
        Me.TBar_BoderWidth.Value = 1
        '
        'TBox_BoderWidth
        '
        Me.TBox_BoderWidth.Location = New System.Drawing.Point(265, 123)
        Me.TBox_BoderWidth.Name = "TBox_BoderWidth"
        Me.TBox_BoderWidth.ReadOnly = True
        Me.TBox_BoderWidth.Size = New System.Drawing.Size(85, 20)
        Me.TBox_BoderWidth.TabIndex = 285
        Me.TBox_BoderWidth.Text = "1"
        '
        'Tbox_Colorbackground
        '
        Me.Tbox_Colorbackground.Location = New System.Drawing.Point(265, 36)
        Me.Tbox_Colorbackground.Name = "Tbox_Colorbackground"
        Me.Tbox_Colorbackground.ReadOnly = True
        Me.Tbox_Colorbackground.Size = New System.Drawing.Size(85, 20)
        Me.Tbox_Colorbackground.TabIndex = 287
        Me.Tbox_Colorbackground.Text = "#FFFFFF"
        '
        'Tbox_Colorborder
        '
        Me.Tbox_Colorborder.Location = New System.Drawing.Point(265, 97)
        Me.Tbox_Colorborder.Name = "Tbox_Colorborder"
        Me.Tbox_Colorborder.ReadOnly = True
        Me.Tbox_Colorborder.Size = New System.Drawing.Size(85, 20)
        Me.Tbox_Colorborder.TabIndex = 288
        Me.Tbox_Colorborder.Text = "#0BDFDF"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 289
        Me.Label5.Text = "遮罩透明"
        '
        'Tbox_Opacityback
        '
        Me.Tbox_Opacityback.Location = New System.Drawing.Point(265, 62)
        Me.Tbox_Opacityback.Name = "Tbox_Opacityback"
        Me.Tbox_Opacityback.ReadOnly = True
        Me.Tbox_Opacityback.Size = New System.Drawing.Size(85, 20)
        Me.Tbox_Opacityback.TabIndex = 290
        Me.Tbox_Opacityback.Text = "10"
        '
        'TBar_Opacityback
        '
        Me.TBar_Opacityback.EditValue = 10
        Me.TBar_Opacityback.Location = New System.Drawing.Point(74, 62)
        Me.TBar_Opacityback.Name = "TBar_Opacityback"
        Me.TBar_Opacityback.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.TBar_Opacityback.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.TBar_Opacityback.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TBar_Opacityback.Properties.LargeChange = 100
        Me.TBar_Opacityback.Size = New System.Drawing.Size(185, 45)
        Me.TBar_Opacityback.TabIndex = 291
        Me.TBar_Opacityback.Value = 10
        '
        'tbl_RegionL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(443, 159)
        Me.Controls.Add(Me.ColorPick_Colorborder)
        Me.Controls.Add(Me.TBar_Opacityback)
        Me.Controls.Add(Me.Tbox_Opacityback)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Tbox_Colorborder)
        Me.Controls.Add(Me.Tbox_Colorbackground)
        Me.Controls.Add(Me.TBar_BoderWidth)
        Me.Controls.Add(Me.TBox_BoderWidth)
        Me.Controls.Add(Me.Btn_Submit)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Tbox_RegeionL)
        Me.Controls.Add(Me.ColorPick_Background)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "tbl_RegionL"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "局部区域限定设置"
        Me.TopMost = True
        CType(Me.ColorPick_Background.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ColorPick_Colorborder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBar_BoderWidth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBar_BoderWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBar_Opacityback.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBar_Opacityback, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ColorPick_Background As DevExpress.XtraEditors.ColorPickEdit
    Friend WithEvents Tbox_RegeionL As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ColorPick_Colorborder As DevExpress.XtraEditors.ColorPickEdit
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Btn_Submit As System.Windows.Forms.Button
    Private WithEvents TBar_BoderWidth As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents TBox_BoderWidth As System.Windows.Forms.TextBox
    Friend WithEvents Tbox_Colorbackground As System.Windows.Forms.TextBox
    Friend WithEvents Tbox_Colorborder As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Tbox_Opacityback As System.Windows.Forms.TextBox
    Private WithEvents TBar_Opacityback As DevExpress.XtraEditors.TrackBarControl
End Class
