Imports Excel = Microsoft.Office.Interop.Excel
Public Class tbl_Icons

    Public ExcelApp As Excel.Application = CType(DataMapAddin.CurrentInstance.HostApplication, Excel.Application)
    Public codeImages As String
    Public codeSymbols As String

    Private Const WM_MOUSEWHEEL As Integer = &H20A

    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_MOUSEWHEEL Then
            ' A mouse-wheel message goes to PreProcessMessage and gets a zero result instead of
            ' the base default handling; every other message falls through to MyBase.
            Me.PreProcessMessage(m)
            ' Mark this message as processed.
            m.Result = IntPtr.Zero
        Else
            MyBase.DefWndProc(m)
        End If
    End Sub

    Public Sub New()
        ' 设计器需要此函数
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        EO.Base.Runtime.EnableEOWP = True
        EO.WebBrowser.Runtime.AddLicense("YOUR-EO-WEBBROWSER-LICENSE-KEY")
        Dim browser_options As EO.WebEngine.BrowserOptions = New EO.WebEngine.BrowserOptions()
        browser_options.EnableWebSecurity = False
        '加载在线图标库
        If loginStatus Then
            WebView_PNG.Url = urlPath + "/icoGallery/index.html"
            WebView_SVG.Url = urlPath + "/icoGallery/index.html"
            WebView_WEB.Url = urlPath + "/icon/icon.html?accountId=" + UserID
        End If
        ' The same options object, with web security turned off, is applied to all three views.
        WebView_PNG.SetOptions(browser_options)
        WebView_SVG.SetOptions(browser_options)
        WebView_WEB.SetOptions(browser_options)
        '按F12不弹右键菜单，不允许查看源代码
        AddHandler WebView_PNG.BeforeContextMenu, AddressOf WebView_BeforeContextMenu
        AddHandler WebView_SVG.BeforeContextMenu, AddressOf WebView_BeforeContextMenu
        AddHandler WebView_WEB.BeforeContextMenu, AddressOf WebView_BeforeContextMenu
    End Sub

    '不弹出菜单
    Private Sub WebView_BeforeContextMenu(sender As Object, e As EO.WebBrowser.BeforeContextMenuEventArgs)
        ' Emptying the items means right-clicking in any of the three views shows no usable menu.
        e.Menu.Items.Clear()
    End Sub

    '图标点击事件
    Private Sub WebView_JScall_ICONSID(sender As Object, e As EO.WebBrowser.JSExtInvokeArgs)
        Try
            ' The page's call_ICONSID call supplies the icon name as its first argument; a call
            ' with no arguments raises an exception, which is shown in the message box.
            PngSelect(e.Arguments(0))
        Catch ex As Exception
            MsgBox(ex.Message, , "DataMap For Excel")
        End Try
    End Sub

    Private Sub tbl_Icons_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim ScreenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim ScreenHeight As Integer = Screen.PrimaryScreen.Bounds.Height
        ' The window's left edge sits at the horizontal centre of the primary screen and its top
        ' 240 pixels down, e.g. x = 960 on a 1920-wide screen.
        Me.Location = New Point(ScreenWidth / 2, 240)
        Try
            ' tblIconStatus stays True while the form is open, and the Closed handler resets it.
            tblIconStatus = True
            Try
                ' If reading or converting the stored value fails, the catch treats it as False.
                ClearCache = GetSetting("DataMap", "default", "ClearCache")
            Catch ex As Exception
                ClearCache = False
            End Try
            ' The cache is cleaned at most once per request, because the stored flag is written
            ' back to False straight away.
            If ClearCache Then
                EO.WebEngine.Engine.CleanUpCacheFolders(EO.WebEngine.CacheFolderCleanUpPolicy.AllPossible)
                SaveSetting("DataMap", "default", "ClearCache", False)
                ClearCache = False
            End If
            ' The file lists and the JavaScript callbacks depend on FilePath, so with no local
            ' path none of the three pages can insert icons.
            If FilePath <> "" Then
                codeImages = fileList("png", "images")
                codeSymbols = fileList("svg", "images")
                '注入函数接收js传回的值
                WebView_PNG.RegisterJSExtensionFunction("call_ICONSID", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JScall_ICONSID))
                WebView_SVG.RegisterJSExtensionFunction("call_ICONSID", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JScall_ICONSID))
                WebView_WEB.RegisterJSExtensionFunction("call_ICONSID", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JScall_ICONSID))
            Else
                Me.Text = "图标库：需到【账户】-【用户参数】设置本地资源路径！"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "Datamap For Excel")
        End Try
    End Sub

    '将选中的图标插入到单元格
    Private Sub PngSelect(name As String)
        ' The name is written through Excel's late-bound Selection, so a multi-cell range receives
        ' it in every cell.
        ExcelApp.Selection.value = name
    End Sub


    Private Sub tbl_Icons_Closed(sender As Object, e As FormClosedEventArgs) Handles Me.Closed
        tblIconStatus = False
    End Sub

    Private Sub WebView_PNG_LoadCompleted(ByVal sender As Object, ByVal e As EO.WebBrowser.LoadCompletedEventArgs) Handles WebView_PNG.LoadCompleted
        Try
            ' Script is injected only after Load has built codeImages; if that list is empty, the
            ' placeholder picture stays visible.
            If FilePath <> "" And codeImages <> "" Then
                '网页加载完成
                pBox_Front.Visible = False
                Dim script As String
                ' For example, C:\Data gives the JavaScript global filePath = 'C:/Data/images/'.
                ' It is followed by the files object and a creatdiv(files) call.
                script = "filePath = '" + FilePath.Replace("\", "/").Replace("'", "\'") + "/images/';" + vbCrLf +
                codeImages + "creatdiv(files);"
                WebView_PNG.EvalScript(script)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "DataMap For Excel")
        End Try
    End Sub

    Private Sub WebView_SVG_LoadCompleted(ByVal sender As Object, ByVal e As EO.WebBrowser.LoadCompletedEventArgs) Handles WebView_SVG.LoadCompleted
        Try
            ' This mirrors the PNG handler but uses the SVG list and the second placeholder.
            If FilePath <> "" And codeSymbols <> "" Then
                '网页加载完成
                pBox_Front2.Visible = False
                Dim script As String
                script = "filePath = '" + FilePath.Replace("\", "/").Replace("'", "\'") + "/images/';" + vbCrLf +
                codeSymbols + "creatdiv(files);"
                WebView_SVG.EvalScript(script)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "DataMap For Excel")
        End Try
    End Sub

    Private Sub WebView_WEB_LoadCompleted(ByVal sender As Object, ByVal e As EO.WebBrowser.LoadCompletedEventArgs) Handles WebView_WEB.LoadCompleted
        Try
            '网页加载完成
            pBox_Front3.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, , "DataMap For Excel")
        End Try
    End Sub

    Private Function fileList(ByVal type As String, ByVal subPath As String) As String
        ' A missing folder makes GetFiles throw, and the catch returns an empty string.
        Dim DirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(FilePath + "\" + subPath)
        Dim fName As String = ""
        Try
            For Each NextFile As System.IO.FileInfo In DirInfo.GetFiles("*." + type)
                ' Each entry maps a quoted name to its size in KB rounded to two places, e.g. a
                ' 2048-byte a.png gives 'a.png':2,.
                fName = fName + "'" + NextFile.Name.Replace("'", "\'") + "':" + CStr(Math.Round(NextFile.Length / 1024, 2)) + ","
                ' DoEvents keeps the form responsive during long listings, but it lets other
                ' events run in the middle of the loop.
                Application.DoEvents()  '先切出资源不至于卡死
            Next
            ' This drops the trailing comma. For a folder with no matches, Left gets length -1 and
            ' throws, so the catch returns "".
            fName = Microsoft.VisualBasic.Left(fName, fName.Length - 1)
            Return "var files ={" + fName + "};"
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class
