' Shows the support page in a WebView, first clearing the browser cache if a saved flag asks for
' it, and hides the cover picture once loading completes.
Imports EO.WebBrowser
Imports EO.WebEngine
Imports EO.WinForm
Public Class tbl_Purchase
    Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        EO.WebBrowser.Runtime.AddLicense("YOUR_EO_WEBBROWSER_LICENSE_KEY")
        Try
            ' An unreadable or unconvertible setting falls into the catch, so no cleanup runs.
            ClearCache = GetSetting("DataMap", "default", "ClearCache")
        Catch ex As Exception
            ClearCache = False
        End Try
        If ClearCache Then
            Engine.CleanUpCacheFolders(CacheFolderCleanUpPolicy.AllPossible)
            ' Resetting the stored flag makes each cleanup request run only once.
            SaveSetting("DataMap", "default", "ClearCache", CStr(False))
            ClearCache = False
        End If

        WebView.Url = urlPath & "/support/support.html"

    End Sub
    Private Sub WebView_BeforeContextMenu(ByVal sender As Object, ByVal e As EO.WebBrowser.BeforeContextMenuEventArgs) Handles WebView.BeforeContextMenu
        ' Emptying the items means no context menu appears.
        e.Menu.Items.Clear()
    End Sub

    Private Sub WebView_LoadCompleted(sender As Object, e As LoadCompletedEventArgs) Handles WebView.LoadCompleted
        pBox_Front.Visible = False
    End Sub
End Class
