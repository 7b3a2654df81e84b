' BA001, BA002, BA003, BB001–BB005, BC001: the Baidu jobs, run behind the
' sign-in check, with the page's part played through the registered callbacks.
Public Class BaiduJobsTests

    <Fact>
    Public Sub BA001_GeocodesAddressRows()
        ' Row 7 already has a longitude in C7, so every run skips it.
        Dim m = Behind.CarryOut({"批量地理编码（百度）"}, {"说明"}, {"模板ID", "BA001"}, {"序号", "地址", "经度"},
                                {1, "北京市海淀区"}, {2, "O'Hare\路"}, {3, "杭州", 120.16})
        ' The first run sends only row 5, then releases Stop. The second run sends rows 5 and 6,
        ' which are sent(1) and sent(2).
        m.Btn_Stop.Pressed = True
        Addin.Run(m, "Type_BA001")
        Assert.False(m.Btn_Stop.Pressed)
        Addin.Run(m, "Type_BA001")
        Dim sent = m.WebBrowser.Scripts
        Assert.Equal(3, sent.Count)
        Assert.StartsWith("getAddress('北京市海淀区',5);", sent(1))
        ' The single quote and backslash are escaped so the address stays one JavaScript string
        ' literal.
        Assert.StartsWith("getAddress('O\'Hare\\路',6);", sent(2))
        Assert.Equal("Send", m.sheet.Range("L6").Value)

        m.WebBrowser.InvokeJSFunction("geobAddress", 5, 116.31, 39.98, "北京市海淀区中关村大街", "北京市", "北京市", "海淀区", "中关村大街", "1号", "", "完成")
        Assert.Equal(New Object() {116.31, 39.98, "北京市海淀区中关村大街", "北京市", "北京市", "海淀区", "中关村大街", "1号"},
                     Behind.Cells(m, "C5", "D5", "E5", "F5", "G5", "H5", "I5", "J5"))
        Assert.IsType(Of Date)(m.sheet.Range("K5").Value)
        Assert.Equal("完成", m.sheet.Range("L5").Value)
    End Sub

    <Fact>
    Public Sub BA002_ReverseGeocodesCoordinateRows()
        ' Row 7 has an address and is skipped. Row 8 has no longitude, which raises the message
        ' for row 8.
        Dim m = Behind.CarryOut({"逆地址解析（百度）"}, {"说明"}, {"模板ID", "BA002"}, {"序号", "经度", "纬度", "地址"},
                                {1, 116.31, 39.98}, {2, 113.27, 23.13}, {3, 120.16, 30.28, "杭州"}, {4, Nothing, 30.1})
        Using user As New User()
            Addin.Run(m, "Type_BA002")
            Assert.Equal({"DataMap: 经度或纬度为空，行数ID为：8"}, user.Messages)
        End Using
        Dim sent = m.WebBrowser.Scripts
        Assert.Equal(2, sent.Count)
        Assert.Contains("new BMap.Point( 116.31, 39.98)", sent(0))
        Assert.Contains("geobReverse(5,", sent(0))
        Assert.Contains("new BMap.Point( 113.27, 23.13)", sent(1))
        Assert.Contains("geobReverse(6,", sent(1))

        m.WebBrowser.InvokeJSFunction("geobReverse", 6, "广州市越秀区", "广东省", "广州市", "越秀区", "中山路", "2号", "", "完成")
        Assert.Equal(New Object() {"广州市越秀区", "广东省", "广州市", "越秀区", "中山路", "2号"}, Behind.Cells(m, "D6", "E6", "F6", "G6", "H6", "I6"))
        Assert.IsType(Of Date)(m.sheet.Range("J6").Value)
        Assert.Equal("完成", m.sheet.Range("K6").Value)
        Assert.Equal("Send", m.sheet.Range("K5").Value)
    End Sub

    <Fact>
    Public Sub BA003_ConvertsCoordinateRows()
        ' The type in D goes to translate. Row 7 already has a Baidu longitude in E7 and is
        ' skipped.
        Dim m = Behind.CarryOut({"坐标转换（百度）"}, {"说明"}, {"模板ID", "BA003"}, {"序号", "经度", "纬度", "类型", "百度经度"},
                                {1, 116.31, 39.98, 1}, {2, 113.27, 23.13, 3}, {3, 120.16, 30.28, 1, 120.17})
        m.Btn_Stop.Pressed = True
        Addin.Run(m, "Type_BA003")
        Assert.False(m.Btn_Stop.Pressed)
        Addin.Run(m, "Type_BA003")
        Dim sent = m.WebBrowser.Scripts
        Assert.Equal(3, sent.Count)
        Assert.Contains("new BMap.Point(Number(""116.31""), Number(""39.98""))", sent(1))
        Assert.Contains("translate(pointArr, Number(""1""), 5,", sent(1))
        Assert.Contains("geoConvertB(5,", sent(1))
        Assert.Contains("new BMap.Point(Number(""113.27""), Number(""23.13""))", sent(2))
        Assert.Contains("translate(pointArr, Number(""3""), 5,", sent(2))

        m.WebBrowser.InvokeJSFunction("geoConvertB", 6, 113.2765, 23.1361)
        Assert.Equal(New Object() {113.2765, 23.1361}, Behind.Cells(m, "E6", "F6"))
    End Sub

    ' Rows 5 and 6 are sent, row 7 fails the numeric check, row 8 is done. Stop ends the first run
    ' after one row.
    <Theory>
    <InlineData("BB001", "BMAP_DRIVING_POLICY_LEAST_TIME")>
    <InlineData("BB002", "BMAP_TRANSIT_POLICY_LEAST_TIME")>
    <InlineData("BB003", "BMAP_TRANSIT_TYPE_POLICY_TRAIN")>
    <InlineData("BB004", "BMAP_TRANSIT_TYPE_POLICY_AIRPLANE")>
    <InlineData("BB005", "new BMap.RidingRoute(map")>
    Public Sub BB00x_RoutesRowsAndChecksNumbers(id As String, routeText As String)
        ' D3 holds the policy. Data rows 5–8 start at row 5.
        Dim m = Behind.CarryOut({"路线（百度）"}, {"说明"}, {"模板ID", id, "策略", "LEAST_TIME"},
                                {"序号", "起点经度", "起点纬度", "", "", "终点经度", "终点纬度", "", "", "距离", "时长", "", "", "状态"},
                                {1, 116.31, 39.98, Nothing, Nothing, 121.47, 31.23},
                                {2, 113.27, 23.13, Nothing, Nothing, 114.06, 22.54},
                                {3, "东经116", 39.98, Nothing, Nothing, 121.47, 31.23},
                                {4, 120.16, 30.28, Nothing, Nothing, 121.47, 31.23, Nothing, Nothing, "170公里"})
        m.Btn_Stop.Pressed = True
        ' With Stop pressed, the first run sends row 5 only and releases Stop, so the second run's
        ' rows 5 and 6 are sent(1) and sent(2).
        Addin.Run(m, "Type_" & id, False, 5)
        Assert.False(m.Btn_Stop.Pressed)
        Addin.Run(m, "Type_" & id, False, 5)
        Dim sent = m.WebBrowser.Scripts
        Assert.Equal(3, sent.Count)
        For Each s In {sent(1), sent(2)}
            Assert.Contains(routeText, s)
        Next
        Assert.Contains("116.31", sent(1))
        Assert.Contains("121.47", sent(1))
        Assert.Contains("var id = 5;", sent(1))
        Assert.Contains("113.27", sent(2))
        Assert.Contains("114.06", sent(2))
        Assert.Contains("var id = 6;", sent(2))
        ' The reply names its own row and route, which the next row's script doesn't overwrite, and
        ' the policy is the map's constant.
        Assert.Contains("geoDistance(6,", sent(2))
        ' The string comparison holds for BB003, BB004 and BB005, whose scripts read the status
        ' through the row-named route object.
        If id >= "BB003" Then Assert.Contains("6.getStatus()", sent(2))
        If id <> "BB005" Then Assert.Contains("policystr = window[", sent(2))
        Assert.Equal("Lng or Lat is not Numeric,", m.sheet.Range("N7").Value)
        ' Row 8 already has a distance in J8, so it is skipped and N8 stays empty.
        Assert.Null(m.sheet.Range("N8").Value)

        m.WebBrowser.InvokeJSFunction("geoDistance", 6, "152.3公里", "2小时5分钟", "", "完成")
        Assert.Equal(New Object() {"152.3公里", "2小时5分钟", "完成"}, Behind.Cells(m, "J6", "K6", "N6"))
        Assert.Equal("Send", m.sheet.Range("N5").Value)
    End Sub

    ' In a decimal-comma locale the cells show "116,31"; the points get the numbers, not the text.
    <Fact>
    Public Sub BB001_BB002_SendDecimalCommaCoordinatesAsNumbers()
        ' The culture is saved here and restored in Finally, so later tests keep their own.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            For Each id In {"BB001", "BB002"}
                Dim m = Behind.CarryOut({"路线（百度）"}, {"说明"}, {"模板ID", id, "策略", "LEAST_TIME"}, {"序号"}, {1, 116.31, 39.98, Nothing, Nothing, 121.47, 31.23})
                Addin.Run(m, "Type_" & id, False, 5)
                ' Both the False and True runs send the row, and each writes the coordinates with
                ' a decimal point despite de-DE.
                Addin.Run(m, "Type_" & id, True, 5)
                Assert.Equal(2, m.WebBrowser.Scripts.Count)
                For Each s In m.WebBrowser.Scripts
                    Assert.Contains("new BMap.Point(116.31, 39.98);", s)
                    Assert.Contains("new BMap.Point(121.47, 31.23);", s)
                Next
            Next
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub BC001_HarvestsNearbyPoisByPage()
        ' Keyword in D3, centre in F3 with H3's "1" appended, radius in J3. Nothing rows stay
        ' empty, so the old data sits in A8.
        Dim m = Behind.CarryOut({"周边检索（百度）"}, {"说明"},
                                {"模板ID", "BC001", "关键词", "咖啡", "中心", "116.404, 39.915", "-", "1", "半径", "1000"},
                                {"序号", "经度", "纬度", "名称"}, Nothing, Nothing, Nothing, {"旧数据"})
        Addin.Run(m, "Type_BC001")
        Assert.Contains("poiSearch('咖啡',[116.404,39.915, 1],1000);", m.WebBrowser.Scripts.Single())
        Assert.Null(m.sheet.Range("A8").Value)
        ' M3 is reset to 0 before results; geoPOInum then writes the total there.
        Assert.Equal(0, m.sheet.Range("M3").Value)

        m.WebBrowser.InvokeJSFunction("geoPOInum", 45)
        ' Records are joined by "_" and fields by "|X|". Page 1's two records are numbered 21 and
        ' 22 and land four rows below their number, in rows 25 and 26.
        m.WebBrowser.InvokeJSFunction("geoPOI", 1, "星巴克|X|116.41|X|39.92|X|餐饮|X|北京市|X|北京市|X|咖啡厅|X|010-1|X|100006|X|东长安街1号|X|true" &
                                                   "_瑞幸|X|116.42|X|39.93|X|餐饮|X|北京市|X|北京市|X|咖啡厅|X||X||X|王府井大街2号|X|false")
        Assert.Equal(45, m.sheet.Range("M3").Value)
        ' Numeric texts such as 100006 come back as Doubles, and each row's status is "Done".
        Assert.Equal(New Object() {21.0, 116.41, 39.92, "星巴克", "餐饮", "北京市", "北京市", "咖啡厅", "010-1", 100006.0, "东长安街1号", "true", "Done"},
                     Behind.Cells(m, "A25", "B25", "C25", "D25", "E25", "F25", "G25", "H25", "I25", "J25", "K25", "L25", "M25"))
        Assert.Equal(New Object() {22.0, "瑞幸", "王府井大街2号", "Done"}, Behind.Cells(m, "A26", "D26", "K26", "M26"))
    End Sub

    ' An empty parameter, and a centre or radius that FormatScriptNumbers can't read, reach B2 and
    ' send nothing.
    <Fact>
    Public Sub BC001_RefusesEmptyOrNonNumericParameters()
        ' Each of the three runs fails one check in turn: empty keyword, then the non-numeric
        ' centre, then the radius "1km".
        Dim m = Behind.CarryOut({"周边检索（百度）"}, {"说明"}, {"模板ID", "BC001", "关键词", "", "中心", "116.4,北纬39", "-", "1", "半径", "1000"})
        Addin.Run(m, "Type_BC001")
        Assert.Equal("Error:检索参数不允许为空！", m.sheet.Range("B2").Value)
        m.sheet.Range("D3").Value = "咖啡"
        Addin.Run(m, "Type_BC001")
        Assert.Equal("Error: 检索参数格式不正确: 116.4,北纬39", m.sheet.Range("B2").Value)
        m.sheet.Range("F3").Value = "116.4,39.9"
        m.sheet.Range("J3").Value = "1km"
        Addin.Run(m, "Type_BC001")
        Assert.Equal("Error: 检索参数格式不正确: 1km", m.sheet.Range("B2").Value)
        Assert.Empty(m.WebBrowser.Scripts)
    End Sub
End Class

' The state Btn_CarryOut leaves once past the sign-in check: the active sheet filled with rows, its
' row count, the template ID and a web view for the page; short waits between rows.
Friend Module Behind
    Function CarryOut(ParamArray rows As Object()()) As DataMap.DataMapAddin
        Dim m = Addin.Start()
        ' A Nothing row becomes empty, so the rows after it keep their places.
        m.sheet = Addin.Sheet(m, rows.Select(Function(r) If(r, New Object() {})).ToArray())
        ' CountA of column A, headers included, gives the row count the routines loop to.
        m.DataNum = m.ExcelApp.WorksheetFunction.CountA(m.sheet.Range("A:A"))
        DataMap.moduleMap.Type_ID = m.sheet.Range("B3").Text
        ' The map or chart page of the template's kind, open in the pane.
        CType({m.Type_aMap, m.Type_bMap, m.Type_eCharts}("GBN".IndexOf(DataMap.moduleMap.Type_ID(0))), AddinExpress.MSO.ADXRibbonCheckBox).Click()
        m.Btn_ShowMap.Click()
        m.WebBrowser = m.MapPane.WebBrowser
        DataMap.moduleMap.SpeedGeo = 1
        DataMap.moduleMap.SpeedGeoPath = 1
        Return m
    End Function

    Function Cells(m As DataMap.DataMapAddin, ParamArray addresses As String()) As Object()
        ' Returns each cell's Value, so numbers come back as Double and dates as Date.
        Return addresses.Select(Function(a) m.sheet.Range(a).Value).ToArray()
    End Function
End Module
