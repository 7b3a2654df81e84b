Imports EO.WebBrowser
Imports EO.WebEngine
Imports EO.WebBrowser.DOM
Imports EO.Base
Imports EO.Base.UI
Public Class mapPane
    Const WM_MOUSEWHEEL As Integer = &H20A   ' Control with focus Is the first To receive this message
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        ' The wheel message is routed to PreProcessMessage and given a zero result instead of
        ' default handling, so the default window procedure never sees it; every other message
        ' takes the default path.
        If m.Msg = WM_MOUSEWHEEL Then Me.PreProcessMessage(m) : m.Result = IntPtr.Zero Else MyBase.DefWndProc(m)
    End Sub
    Public Sub New()
        InitializeComponent()
        ' 调用此调用是 Windows 窗体设计器所必需的。
        EO.Base.Runtime.EnableEOWP = True
        EO.WebBrowser.Runtime.AddLicense("YOUR_EO_LICENSE_KEY")
        '跳过本视图的合法性验证（页面要显示本地资源文件夹中的图片）
        Dim BrowserOptions As EO.WebEngine.BrowserOptions
        BrowserOptions = New EO.WebEngine.BrowserOptions()
        '只对本视图将EnableWebSecurity设置为False，不作为其他视图的默认设置
        BrowserOptions.EnableWebSecurity = False
        WebBrowser.SetOptions(BrowserOptions)

        ' Type_Base picks the page to load; a value not matched here leaves the Url unset. The
        ' eCharts case chooses between two pages according to SVGsup.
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
            ' Embed reuses the aMap page, so the browser still shows a map in this mode.
            Case "Embed"
                '无需加载插件，高德地图，只加载支持
                WebBrowser.Url = urlPath & "aMap.html"
        End Select

        ' Clearing the menu items in this handler leaves the browser with no right-click menu.
        AddHandler WebBrowser.BeforeContextMenu, AddressOf Me.WebView_BeforeContextMenu
        AddHandler EO.Base.Runtime.Exception, AddressOf Me.ExceptionEventHandler
    End Sub
    ''' <summary>
    ''' A resize only arms the timer; the chart redraw happens later in Timer_Tick.
    ''' </summary>
    Private Sub WebControl_Resize(sender As Object, e As EventArgs) Handles WebControl.Resize
        Timer.Enabled = True
    End Sub
    Private Sub WebView_BeforeContextMenu(ByVal sender As Object, ByVal e As BeforeContextMenuEventArgs)
        e.Menu.Items.Clear()
    End Sub
    Private Sub ExceptionEventHandler(ByVal sender As Object, ByVal e As ExceptionEventArgs)
    End Sub
    ''' <summary>
    ''' The runtime's Exception event is shared, so it keeps a reference to this pane until the
    ''' handler is removed here.
    ''' </summary>
    Private Sub MapPane_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        RemoveHandler EO.Base.Runtime.Exception, AddressOf Me.ExceptionEventHandler
    End Sub
    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        Try
            ' The last 13 characters of the URL are checked for "eCharts". For example,
            ' "eChartsc.html" is exactly 13 characters and "eCharts.html" is 12, so both chart
            ' pages match and the map pages do not.
            If InStr(Strings.Right(WebBrowser.Url.ToString, 13), "eCharts") > 0 Then
                WebBrowser.EvalScript("if (myChart) {myChart.resize();}")
            End If
            ' The timer turns itself off after one tick, whether the script runs or fails, so it
            ' fires again only after a new resize.
            Timer.Enabled = False
        Catch ex As Exception
            Timer.Enabled = False
        End Try
    End Sub
    ''' <summary>
    ''' Before the task pane is shown, it is shown or hidden to match the pressed state of the
    ''' ribbon's show-map button.
    ''' </summary>
    Private Sub MapPane_ADXBeforeTaskPaneShow(sender As Object, e As AddinExpress.XL.ADXBeforeTaskPaneShowEventArgs) Handles Me.ADXBeforeTaskPaneShow
        If DataMapAddin.CurrentInstance.Btn_ShowMap.Pressed Then
            Me.Show()
        Else
            Me.Hide()
        End If
    End Sub
End Class
