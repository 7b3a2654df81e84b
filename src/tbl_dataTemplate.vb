' Opens a data-display template page in an embedded EO WebView, picking the page from Type_Base
' and a code read from cell B3 of the active Excel sheet. The constructor sets browser options,
' derives a sub-type letter and sets the Url. Finishing the load hides pBox_Front, and
' right-clicks in the browser get an empty menu.
Imports EO.WebBrowser
Imports EO.Base
Imports EO.WebEngine
Imports Microsoft.Office.Interop
Public Class tbl_dataTemplate
    Public ExcelApp As Excel.Application = CType(DataMapAddin.CurrentInstance.HostApplication, Excel.Application)
    ''' <summary>
    ''' 点击【编辑器】，创建数据显示模板
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        '设置WebControl
        EO.Base.Runtime.EnableEOWP = True
        EO.WebBrowser.Runtime.AddLicense("YOUR_EO_LICENSE_KEY")
        Dim ops = New BrowserOptions
        ops.EnableWebSecurity = False
        WebView_Template.SetOptions(ops)
        Dim curWorksheet As Excel.Worksheet = ExcelApp.ActiveSheet
        Type_ID = curWorksheet.Range("B3").Text
        Dim dataTemplateType = ""
        ' An empty B3, or a code whose first letter does not match Type_Base ("G" for aMap, "N"
        ' for eCharts), falls back to sub-type "A".
        If Type_ID = "" Then '未配置
            dataTemplateType = "A" 'A.未配置：地图功能
        Else
            If (Type_Base = "aMap" And Strings.Left(Type_ID, 1) <> "G") Or (Type_Base = "eCharts" And Strings.Left(Type_ID, 1) <> "N") Then
                dataTemplateType = "A" 'A.未配置：地图功能
            Else
                ' The sub-type is the second character, so with aMap and "GB1" the Url becomes
                ' template/aMap.html?subType=B. A one-character code gives an empty sub-type, not
                ' "A". bMap has no prefix check.
                dataTemplateType = Mid(Type_ID, 2, 1).ToUpper
            End If
        End If
        ' Sub-type "A" loads the page with no query string. "Embed" sets no Url in either branch.
        If dataTemplateType = "A" Then
            Select Case Type_Base
                Case "aMap"
                    Me.WebView_Template.Url = urlPath + "template/aMap.html"
                Case "bMap"
                    Me.WebView_Template.Url = urlPath + "template/bMap.html"
                Case "eCharts"
                    Me.WebView_Template.Url = urlPath + "template/eCharts.html"
                Case "Embed"
            End Select
        Else
            Select Case Type_Base
                Case "aMap"
                    Me.WebView_Template.Url = urlPath + "template/aMap.html" + "?subType=" + dataTemplateType
                Case "bMap"
                    Me.WebView_Template.Url = urlPath + "template/bMap.html" + "?subType=" + dataTemplateType
                Case "eCharts"
                    Me.WebView_Template.Url = urlPath + "template/eCharts.html" + "?subType=" + dataTemplateType
                Case "Embed"
            End Select
        End If
        AddHandler WebView_Template.BeforeContextMenu, AddressOf WebView_BeforeContextMenu
    End Sub
    '屏蔽 右键菜单
    Private Sub WebView_BeforeContextMenu(ByVal sender As Object, ByVal e As EO.WebBrowser.BeforeContextMenuEventArgs)
        ' Clearing every item leaves the context menu empty.
        e.Menu.Items.Clear()
    End Sub

    Private Sub WebView_Template_LoadCompleted(sender As Object, e As LoadCompletedEventArgs) Handles WebView_Template.LoadCompleted
        Me.pBox_Front.Visible = False
    End Sub

End Class
