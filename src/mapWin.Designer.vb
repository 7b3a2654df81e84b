<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mapWin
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

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.WebControl = New EO.WinForm.WebControl()
        Me.WebBrowser = New EO.WebBrowser.WebView()
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'WebControl
        '
        Me.WebControl.BackColor = System.Drawing.Color.White
        Me.WebControl.BackgroundImage = My.Resources.Resources.logoTalritro
        Me.WebControl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.WebControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebControl.Location = New System.Drawing.Point(0, 0)
        Me.WebControl.Name = "WebControl"
        Me.WebControl.Size = New System.Drawing.Size(400, 225)
        Me.WebControl.TabIndex = 0
        Me.WebControl.Text = "WebControl1"
        Me.WebControl.WebView = Me.WebBrowser
        '
        'WebBrowser
        '
        Me.WebBrowser.InputMsgFilter = Nothing
        Me.WebBrowser.ObjectForScripting = Nothing
        Me.WebBrowser.Title = Nothing
        Me.WebBrowser.UnloadDelay = 100
        '
        'mapWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(400, 225)
        Me.ControlBox = False
        Me.Controls.Add(Me.WebControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "mapWin"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DataMap For Excel"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WebControl As EO.WinForm.WebControl
    Friend WithEvents WebBrowser As EO.WebBrowser.WebView
    Friend WithEvents Timer As System.Windows.Forms.Timer
End Class
