Imports Newtonsoft.Json.Linq
Imports DataMap.Services

' The share list page and publishing the sheet as a share in tbl_Sharing, opened by
' Btn_Sharing; behind the sign-in check, so the tests set the state it would leave.
Public Class SharingTests

    <Fact>
    Public Sub Sharing_WarnsThenLoadsShareList()
        Dim m = Addin.Start()
        DataMap.moduleMap.loginStatus = True
        DataMap.moduleMap.UserID = "13800138000"
        Try
            Using user As New User() With {.Answer = DialogResult.Cancel}
                m.Btn_Sharing.Click()
                Assert.StartsWith("Datamap For Excel: 数据安全警告：", user.Messages.Single())
            End Using
            Assert.Null(m.tbl_Sharing)
            SaveSetting("DataMap", "default", "WarningStatus", "False")
            Using user As New User()
                m.Btn_Sharing.Click()
                Assert.Empty(user.Messages)
            End Using
            Assert.True(m.tbl_Sharing.Visible)
            Assert.Equal("https://share.example/dmapapi/share/list/13800138000", m.tbl_Sharing.WebView_Sharing.Url)
            m.tbl_Sharing.Close()
        Finally
            DeleteSetting("DataMap", "default")
            DataMap.moduleMap.loginStatus = False
        End Try
    End Sub

    ' The page's callSharing() builds the share from the sheet and the page's getPropertyStr()
    ' answer and POSTs it; a sheet with no template ID sends nothing.
    <Fact>
    Public Sub CallSharing_PostsSheetRowsAsShare()
        Dim m = Addin.Start()
        Dim ws = Addin.Sheet(m, {"我的门店"}, {"说明", "门店分布"}, {"模板ID", Nothing, "显示名称", "是"}, {"序号", "名称", "经度", "纬度", "数值"},
                             {1, "北京", 116.41, 39.91, 2154}, {2, "广州", 113.27, 23.13, 1530})
        DataMap.moduleMap.loginStatus = True
        DataMap.moduleMap.UserID = "13800138000"
        DataMap.moduleMap.Type_Base = "bMap"
        EO.WebBrowser.WebView.PageHook = Function(v, s) If(s = "getPropertyStr();", "{""zoom"":5}", Nothing)
        ReplacementServices.Shares.Clear()
        Try
            m.Btn_ShowMap.Click()
            Using user As New User()
                Dim share As New DataMap.tbl_Sharing()
                share.WebView_Sharing.InvokeJSFunction("callSharing")
                Assert.Empty(ReplacementServices.Shares)
                ws.Range("B3").Value = "BD001"
                share.WebView_Sharing.InvokeJSFunction("callSharing")
                ws.Range("A1").Value = "我的""旗舰""店"
                ws.Range("B5").Value = "McDonald's"
                share.WebView_Sharing.InvokeJSFunction("callSharing")
                Assert.Empty(user.Messages)
            End Using
        Finally
            EO.WebBrowser.WebView.PageHook = Nothing
            DataMap.moduleMap.Type_Base = "aMap"
            DataMap.moduleMap.loginStatus = False
        End Try
        Assert.Equal(2, ReplacementServices.Shares.Count)
        Dim body = JObject.Parse(ReplacementServices.Shares(0))
        Assert.Equal({"我的门店", "门店分布", "13800138000", "BD001"}, {"name", "descrition", "pubCreatePerson", "templateId"}.Select(Function(k) CStr(body(k))))
        Assert.Equal("var datas = [{'序号':'1','名称':'北京','经度':'116.41','纬度':'39.91','数值':'2154'}," &
                     "{'序号':'2','名称':'广州','经度':'113.27','纬度':'23.13','数值':'1530'}];", CStr(body("data")))
        Assert.Equal("var pm = '是'; {dqMakrzoomdqMakr:5}", CStr(body("property")))
        ' Quotes in the title and the cells keep the body valid JSON and the data valid script.
        body = JObject.Parse(ReplacementServices.Shares(1))
        Assert.Equal("我的""旗舰""店", CStr(body("name")))
        Assert.Contains("{'序号':'1','名称':'McDonald\'s',", CStr(body("data")))
    End Sub
End Class
