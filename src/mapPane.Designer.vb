<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mapPane
    Inherits AddinExpress.XL.ADXExcelTaskPane

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.WebControl = New EO.WinForm.WebControl
        Me.WebBrowser = New EO.WebBrowser.WebView
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'WebControl
        '
        Me.WebControl.BackColor = System.Drawing.Color.White
        Me.WebControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebControl.Location = New System.Drawing.Point(0, 0)
        Me.WebControl.Name = "WebControl"
        Me.WebControl.Size = New System.Drawing.Size(300, 300)
        Me.WebControl.TabIndex = 0
        Me.WebControl.Text = "WebControl1"
        Me.WebControl.WebView = Me.WebBrowser
        '
        'WebBrowser
        '
        Me.WebBrowser.InputMsgFilter = Nothing
        Me.WebBrowser.ObjectForScripting = Nothing
        Me.WebBrowser.Title = Nothing
        '
        'Timer
        '
        Me.Timer.Interval = 500
        '
        'mapPane
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScroll = False
        Me.ClientSize = New System.Drawing.Size(300, 300)
        Me.Controls.Add(Me.WebControl)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "mapPane"
        Me.ShowIcon = False
        Me.Text = "数据地图"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents WebControl As EO.WinForm.WebControl

    Friend WithEvents WebBrowser As EO.WebBrowser.WebView

    Friend WithEvents Timer As System.Windows.Forms.Timer
End Class
