<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class tbl_Purchase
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
        Me.WebControl1 = New EO.WinForm.WebControl()
        Me.WebView = New EO.WebBrowser.WebView()
        Me.pBox_Front = New System.Windows.Forms.PictureBox()
        CType(Me.pBox_Front, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebControl1
        '
        Me.WebControl1.BackColor = System.Drawing.Color.White
        Me.WebControl1.BackgroundImage = Global.DataMap.My.Resources.Resources.logoForrest
        Me.WebControl1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.WebControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebControl1.Location = New System.Drawing.Point(0, 0)
        Me.WebControl1.Name = "WebControl1"
        Me.WebControl1.Size = New System.Drawing.Size(750, 330)
        Me.WebControl1.TabIndex = 0
        Me.WebControl1.Text = "WebControl1"
        Me.WebControl1.WebView = Me.WebView
        '
        'WebView
        '
        Me.WebView.AllowDropLoad = False
        Me.WebView.InputMsgFilter = Nothing
        Me.WebView.ObjectForScripting = Nothing
        Me.WebView.Title = Nothing
        Me.WebView.UnloadDelay = 100
        '
        'pBox_Front
        '
        Me.pBox_Front.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pBox_Front.Image = Global.DataMap.My.Resources.Resources.supportBack
        Me.pBox_Front.Location = New System.Drawing.Point(0, 0)
        Me.pBox_Front.Name = "pBox_Front"
        Me.pBox_Front.Size = New System.Drawing.Size(750, 330)
        Me.pBox_Front.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pBox_Front.TabIndex = 1
        Me.pBox_Front.TabStop = False
        '
        'tbl_Purchase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(750, 330)
        Me.Controls.Add(Me.pBox_Front)
        Me.Controls.Add(Me.WebControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "tbl_Purchase"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "购买及支持"
        CType(Me.pBox_Front, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents WebControl1 As EO.WinForm.WebControl
    Friend WithEvents WebView As EO.WebBrowser.WebView
    Friend WithEvents pBox_Front As PictureBox
End Class
