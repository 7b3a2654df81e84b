<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class tbl_Icons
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
    '如果使用代码编辑器修改它，则可能会导致错误。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.WebControl1 = New EO.WinForm.WebControl()
        Me.TabControl_Gly = New System.Windows.Forms.TabControl()
        Me.TabPage_PNG = New System.Windows.Forms.TabPage()
        Me.pBox_Front = New System.Windows.Forms.PictureBox()
        Me.WebControl2 = New EO.WinForm.WebControl()
        Me.WebView_PNG = New EO.WebBrowser.WebView()
        Me.TabPage_SVG = New System.Windows.Forms.TabPage()
        Me.pBox_Front2 = New System.Windows.Forms.PictureBox()
        Me.WebControl3 = New EO.WinForm.WebControl()
        Me.WebView_SVG = New EO.WebBrowser.WebView()
        Me.TabPage_Web = New System.Windows.Forms.TabPage()
        Me.WebControl4 = New EO.WinForm.WebControl()
        Me.WebView_WEB = New EO.WebBrowser.WebView()
        Me.pBox_Front3 = New System.Windows.Forms.PictureBox()
        Me.TabControl_Gly.SuspendLayout()
        Me.TabPage_PNG.SuspendLayout()
        CType(Me.pBox_Front, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_SVG.SuspendLayout()
        CType(Me.pBox_Front2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_Web.SuspendLayout()
        CType(Me.pBox_Front3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebControl1
        '
        Me.WebControl1.BackColor = System.Drawing.Color.White
        Me.WebControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebControl1.Location = New System.Drawing.Point(0, 0)
        Me.WebControl1.Name = "WebControl1"
        Me.WebControl1.Size = New System.Drawing.Size(800, 478)
        Me.WebControl1.TabIndex = 0
        Me.WebControl1.Text = "WebControl1"
        '
        'TabControl_Gly
        '
        Me.TabControl_Gly.Controls.Add(Me.TabPage_PNG)
        Me.TabControl_Gly.Controls.Add(Me.TabPage_SVG)
        Me.TabControl_Gly.Controls.Add(Me.TabPage_Web)
        Me.TabControl_Gly.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl_Gly.Location = New System.Drawing.Point(0, 0)
        Me.TabControl_Gly.Name = "TabControl_Gly"
        Me.TabControl_Gly.SelectedIndex = 0
        Me.TabControl_Gly.Size = New System.Drawing.Size(800, 478)
        Me.TabControl_Gly.TabIndex = 3
        '
        'TabPage_PNG
        '
        Me.TabPage_PNG.Controls.Add(Me.pBox_Front)
        Me.TabPage_PNG.Controls.Add(Me.WebControl2)
        Me.TabPage_PNG.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_PNG.Name = "TabPage_PNG"
        Me.TabPage_PNG.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_PNG.Size = New System.Drawing.Size(792, 452)
        Me.TabPage_PNG.TabIndex = 0
        Me.TabPage_PNG.Text = "PNG"
        Me.TabPage_PNG.UseVisualStyleBackColor = True
        '
        'pBox_Front
        '
        Me.pBox_Front.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pBox_Front.Image = Global.DataMap.My.Resources.Resources.iconsBack
        Me.pBox_Front.Location = New System.Drawing.Point(3, 3)
        Me.pBox_Front.Name = "pBox_Front"
        Me.pBox_Front.Size = New System.Drawing.Size(786, 446)
        Me.pBox_Front.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pBox_Front.TabIndex = 4
        Me.pBox_Front.TabStop = False
        '
        'WebControl2
        '
        Me.WebControl2.BackColor = System.Drawing.Color.White
        Me.WebControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebControl2.Location = New System.Drawing.Point(3, 3)
        Me.WebControl2.Name = "WebControl2"
        Me.WebControl2.Size = New System.Drawing.Size(786, 446)
        Me.WebControl2.TabIndex = 3
        Me.WebControl2.Text = "WebControl2"
        Me.WebControl2.WebView = Me.WebView_PNG
        '
        'WebView_PNG
        '
        Me.WebView_PNG.InputMsgFilter = Nothing
        Me.WebView_PNG.ObjectForScripting = Nothing
        Me.WebView_PNG.Title = Nothing
        '
        'TabPage_SVG
        '
        Me.TabPage_SVG.Controls.Add(Me.pBox_Front2)
        Me.TabPage_SVG.Controls.Add(Me.WebControl3)
        Me.TabPage_SVG.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_SVG.Name = "TabPage_SVG"
        Me.TabPage_SVG.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_SVG.Size = New System.Drawing.Size(792, 452)
        Me.TabPage_SVG.TabIndex = 1
        Me.TabPage_SVG.Text = "SVG"
        Me.TabPage_SVG.UseVisualStyleBackColor = True
        '
        'pBox_Front2
        '
        Me.pBox_Front2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pBox_Front2.Image = Global.DataMap.My.Resources.Resources.iconsBack
        Me.pBox_Front2.Location = New System.Drawing.Point(3, 3)
        Me.pBox_Front2.Name = "pBox_Front2"
        Me.pBox_Front2.Size = New System.Drawing.Size(786, 446)
        Me.pBox_Front2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pBox_Front2.TabIndex = 1
        Me.pBox_Front2.TabStop = False
        '
        'WebControl3
        '
        Me.WebControl3.BackColor = System.Drawing.Color.White
        Me.WebControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebControl3.Location = New System.Drawing.Point(3, 3)
        Me.WebControl3.Name = "WebControl3"
        Me.WebControl3.Size = New System.Drawing.Size(786, 446)
        Me.WebControl3.TabIndex = 0
        Me.WebControl3.Text = "WebControl3"
        Me.WebControl3.WebView = Me.WebView_SVG
        '
        'WebView_SVG
        '
        Me.WebView_SVG.InputMsgFilter = Nothing
        Me.WebView_SVG.ObjectForScripting = Nothing
        Me.WebView_SVG.Title = Nothing
        '
        'TabPage_Web
        '
        Me.TabPage_Web.Controls.Add(Me.pBox_Front3)
        Me.TabPage_Web.Controls.Add(Me.WebControl4)
        Me.TabPage_Web.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Web.Name = "TabPage_Web"
        Me.TabPage_Web.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Web.Size = New System.Drawing.Size(792, 452)
        Me.TabPage_Web.TabIndex = 2
        Me.TabPage_Web.Text = "Web"
        Me.TabPage_Web.UseVisualStyleBackColor = True
        '
        'WebControl4
        '
        Me.WebControl4.BackColor = System.Drawing.Color.White
        Me.WebControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebControl4.Location = New System.Drawing.Point(3, 3)
        Me.WebControl4.Name = "WebControl4"
        Me.WebControl4.Size = New System.Drawing.Size(786, 446)
        Me.WebControl4.TabIndex = 0
        Me.WebControl4.Text = "WebControl4"
        Me.WebControl4.WebView = Me.WebView_WEB
        '
        'WebView_WEB
        '
        Me.WebView_WEB.InputMsgFilter = Nothing
        Me.WebView_WEB.ObjectForScripting = Nothing
        Me.WebView_WEB.Title = Nothing
        '
        'pBox_Front3
        '
        Me.pBox_Front3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pBox_Front3.Image = Global.DataMap.My.Resources.Resources.iconsBack
        Me.pBox_Front3.Location = New System.Drawing.Point(3, 3)
        Me.pBox_Front3.Name = "pBox_Front3"
        Me.pBox_Front3.Size = New System.Drawing.Size(786, 446)
        Me.pBox_Front3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pBox_Front3.TabIndex = 1
        Me.pBox_Front3.TabStop = False
        '
        'tbl_Icons
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(800, 478)
        Me.Controls.Add(Me.TabControl_Gly)
        Me.Controls.Add(Me.WebControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "tbl_Icons"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "图标库"
        Me.TopMost = True
        Me.TabControl_Gly.ResumeLayout(False)
        Me.TabPage_PNG.ResumeLayout(False)
        CType(Me.pBox_Front, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_SVG.ResumeLayout(False)
        CType(Me.pBox_Front2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Web.ResumeLayout(False)
        CType(Me.pBox_Front3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

End Sub
    Friend WithEvents WebControl1 As EO.WinForm.WebControl
    Friend WithEvents TabControl_Gly As TabControl
    Friend WithEvents TabPage_PNG As TabPage
    Friend WithEvents WebControl2 As EO.WinForm.WebControl
    Friend WithEvents WebView_PNG As EO.WebBrowser.WebView
    Friend WithEvents TabPage_SVG As TabPage
    Friend WithEvents WebControl3 As EO.WinForm.WebControl
    Friend WithEvents WebView_SVG As EO.WebBrowser.WebView
    Friend WithEvents pBox_Front As PictureBox
    Friend WithEvents pBox_Front2 As PictureBox
    Friend WithEvents TabPage_Web As TabPage
    Friend WithEvents WebControl4 As EO.WinForm.WebControl
    Friend WithEvents WebView_WEB As EO.WebBrowser.WebView
    Friend WithEvents pBox_Front3 As PictureBox
End Class
