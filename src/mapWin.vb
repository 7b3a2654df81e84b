Imports EO.WebBrowser
Imports EO.WebEngine

Imports EO.Base.UI
Public Class mapWin
    ''' <summary>
    ''' The host Excel application is captured once, when the window is constructed.
    ''' </summary>
    Public ExcelApp As Microsoft.Office.Interop.Excel.Application = DataMapAddin.CurrentInstance.HostApplication
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        EO.Base.Runtime.EnableEOWP = True
        EO.WebBrowser.Runtime.AddLicense("YOUR_EO_LICENSE_KEY")
        '跳过本视图的合法性验证（页面要显示本地资源文件夹中的图片）
        Dim BrowserOptions As EO.WebEngine.BrowserOptions
        BrowserOptions = New EO.WebEngine.BrowserOptions()
        '只对本视图将EnableWebSecurity设置为False，不作为其他视图的默认设置
        BrowserOptions.EnableWebSecurity = False
        WebBrowser.SetOptions(BrowserOptions)

        ' This is the same page choice as the task pane, except that Embed loads no page here, and
        ' any unmatched value also leaves the Url unset.
        Select Case Type_Base
            Case "aMap"
                WebBrowser.Url = urlPath & "aMap.html"
            Case "bMap"
                WebBrowser.Url = urlPath & "bMap.html"
            Case "eCharts"
                If SVGsup = True Then
                    WebBrowser.Url = urlPath & "eCharts.html"
                Else
                    WebBrowser.Url = urlPath & "eChartsc.html"
                End If
            Case "Embed"
        End Select

        AddHandler EO.Base.Runtime.Exception, AddressOf Me.ExceptionEventHandler
    End Sub
    Private Sub WebView_BeforeContextMenu(ByVal sender As Object, ByVal e As BeforeContextMenuEventArgs)
        e.Menu.Items.Clear()
    End Sub
    Private Sub ExceptionEventHandler(ByVal sender As Object, ByVal e As EO.Base.ExceptionEventArgs)
    End Sub
    ''' <summary>
    ''' The handler on the shared runtime Exception event is removed here so that the event stops
    ''' referencing this window.
    ''' </summary>
    Private Sub mapWin_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        RemoveHandler EO.Base.Runtime.Exception, AddressOf Me.ExceptionEventHandler
    End Sub
    Private Sub WebControl_Resize(sender As Object, e As EventArgs) Handles WebControl.Resize
        Timer.Enabled = True
    End Sub
    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        Try
            ' Both eCharts.html and eChartsc.html fit in the last 13 characters of the URL and
            ' contain "eCharts", so only the chart pages get the resize script.
            If InStr(Strings.Right(WebBrowser.Url.ToString, 13), "eCharts") > 0 Then
                WebBrowser.EvalScript("if (myChart) {myChart.resize();}")
            End If
            ' Disabling the timer in both the normal and the error path means each armed resize
            ' produces at most one script call.
            Timer.Enabled = False
        Catch ex As Exception
            Timer.Enabled = False
        End Try
    End Sub
    Private Sub mapWin_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim screenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim screenHeight As Integer = Screen.PrimaryScreen.Bounds.Height
        ' The window sits at half the primary screen's width and 240 pixels down; for example, a
        ' 1920-pixel-wide screen gives a left edge at x = 960.
        Me.Location = New Point(screenWidth / 2, 240)
        ' This window attaches its empty-menu handler on Load, not in the constructor as the task
        ' pane does.
        AddHandler WebBrowser.BeforeContextMenu, AddressOf Me.WebView_BeforeContextMenu
    End Sub
End Class
