Imports System.Drawing.Imaging
Imports System.IO

' Type_VIEW (data layer), Type_CHART (eCharts chart), geoCell with Btn_Tracert (its
' map→sheet direction), and functionStr, which fetches their template code.
Public Class LayerChartTests

    ''' <summary>
    ''' Rows as the sheet holds them: title, description, template ID BD001 in B3 with 显示名称 and its
    ''' value 是 in C3:D3, headers in row 4 and two records in rows 5 and 6.
    ''' </summary>
    Private Shared ReadOnly LayerRows As Object()() = {
        New Object() {"点标注图层（百度）"}, New Object() {"说明", "门店"}, New Object() {"模板ID", "BD001", "显示名称", "是"},
        New Object() {"序号", "名称", "经度", "纬度", "数值"},
        New Object() {1, "北京", 116.41, 39.91, 2154}, New Object() {2, "广州", 113.27, 23.13, 1530}}

    <Fact>
    Public Sub View_DrawsLayerFromSheetAndTemplate()
        ' Two runs on the same sheet: the first passes D3's 是 to viewer, the second passes 否 taken
        ' from strcommonParamter. The bMap base makes the code build BMap points.
        Dim m = Behind.CarryOut(LayerRows)
        DataMap.moduleMap.Type_Base = "bMap"
        DataMap.moduleMap.FilePath = "D:\DataMap"
        Try
            Addin.Run(m, "Type_VIEW", "BD001")
            DataMap.moduleMap.strcommonParamter = "否"
            Addin.Run(m, "Type_VIEW", "BD001")
        Finally
            ' moduleMap fields are shared by every test, so they go back to their defaults even
            ' when a run throws.
            DataMap.moduleMap.strcommonParamter = Nothing
            DataMap.moduleMap.Type_Base = "aMap"
        End Try
        Dim sent = m.WebBrowser.Scripts
        Assert.Equal(2, sent.Count)
        ' The backslash in the file path becomes a forward slash. Every cell, numbers included, is
        ' sent as a quoted string keyed by its row-4 header.
        Assert.StartsWith("filePath = 'D:/DataMap';" & vbCrLf &
                          "var datas = [{'序号':'1','名称':'北京','经度':'116.41','纬度':'39.91','数值':'2154'}," &
                          "{'序号':'2','名称':'广州','经度':'113.27','纬度':'23.13','数值':'1530'}];viewer(datas,'是');" & vbCrLf &
                          "var points = []; layerMarkers = datas.map(function (d) { var p = new BMap.Point(Number(d[""经度""])", sent(0))
        ' No dqMakr marker from the template code may reach the page.
        Assert.DoesNotContain("dqMakr", sent(0))
        ' Each marker gets a click handler that calls geoCell with its 0-based record index, the
        ' call the GeoCell test drives.
        Assert.EndsWith(vbCrLf & "layerMarkers.forEach(function (m, i) { m.addEventListener('click', function () { geoCell(i); }); });", sent(0))
        Assert.Contains("viewer(datas,'否');", sent(1))
    End Sub

    <Fact>
    Public Sub Chart_DrawsChartWithFontsSymbolsAndColours()
        ' The unit in D3, 万元, becomes the viewer parameter.
        Dim m = Behind.CarryOut({"柱状图（eCharts）"}, {"说明"}, {"模板ID", "NB001", "单位", "万元"}, {"类别", "数值"}, {"一月", 120}, {"二月", 200})
        Dim folder = Addin.ResourceFolder()
        ' symbols.ini and colors.ini in the resource folder are copied verbatim into symbolEx and
        ' colorEx, as the expected script shows.
        File.WriteAllText(Path.Combine(folder, "symbols.ini"), "{'pin':'path://M0 0L1 1'}")
        File.WriteAllText(Path.Combine(folder, "colors.ini"), "['#c23531','#2f4554']")
        Addin.Run(m, "Type_CHART", "NB001")
        Dim sent = m.WebBrowser.Scripts.Single()
        Assert.StartsWith("filePath = '" & folder & "';" & vbCrLf &
                          "var fontList =['serif' , 'monospace', 'Arial', 'Courier New', 'Microsoft YaHei'];" & vbCrLf &
                          "symbolEx = {'pin':'path://M0 0L1 1'};" & vbCrLf & "colorEx = ['#c23531','#2f4554'];" & vbCrLf &
                          "var datas = [{'类别':'一月','数值':'120'},{'类别':'二月','数值':'200'}];viewer(datas,'万元');" & vbCrLf &
                          "option = {tooltip: {}, xAxis: {type: ""category""", sent)
        ' The chart script ends with the series count (1 for this one-value sheet), the appgui
        ' call and the click handler that calls geoCell with the item's index.
        Assert.EndsWith("seriesNum = 1;" & vbCrLf & "appgui(seriesNum);" & vbCrLf & "myChart.on('click', function (p) { geoCell(p.dataIndex); });", sent)
    End Sub

    <Fact>
    Public Sub Chart_NM002EmbedsTheShapeImage()
        Dim m = Behind.CarryOut({"形状词云（eCharts）"}, {"说明"}, {"模板ID", "NM002", "形状", "maskHeart"}, {"词语", "权重"}, {"地图", 90}, {"数据", 80})
        Dim folder = Addin.ResourceFolder()
        ' A 4×4 PNG with one red pixel, saved under images with the name given in D3 (maskHeart).
        Directory.CreateDirectory(Path.Combine(folder, "images"))
        Using heart As New Bitmap(4, 4)
            heart.SetPixel(1, 1, Color.Red)
            heart.Save(Path.Combine(folder, "images", "maskHeart.png"), ImageFormat.Png)
        End Using
        Addin.Run(m, "Type_CHART", "NM002")
        ' The file is read back, so the expected base64 is exactly the bytes the script must
        ' embed.
        Dim png = Convert.ToBase64String(File.ReadAllBytes(Path.Combine(folder, "images", "maskHeart.png")))
        Dim sent = m.WebBrowser.Scripts.Single()
        ' For NM002 the data URL follows filePath on the same line, before datas.
        Assert.StartsWith("filePath = '" & folder & "';var url64Str = 'data:image/png;base64," & png & "';", sent)
        Assert.Contains("var datas = [{'词语':'地图','权重':'90'},{'词语':'数据','权重':'80'}];viewer(datas,'maskHeart');", sent)
        Assert.Contains("maskImage.src = url64Str;", sent)
    End Sub

    ' The page's geoCell(n) highlights the sheet row of record n (0-based) only while Btn_Tracert
    ' is pressed.
    <Fact>
    Public Sub GeoCell_HighlightsRecordRowWhenTracertPressed()
        Dim m = Behind.CarryOut(LayerRows)
        Addin.Run(m, "Type_VIEW", "BD001")
        Using user As New User()
            ' Record 1 is the second data row, so geoCell(1) maps to row 6. With Btn_Tracert
            ' released, A6 stays white (16777215).
            m.WebBrowser.InvokeJSFunction("geoCell", 1)
            Assert.Equal(16777215.0, m.sheet.Range("A6").Interior.Color)
            m.Btn_Tracert.Pressed = True
            m.WebBrowser.InvokeJSFunction("geoCell", 1)
            ' With Btn_Tracert pressed, the same call fills A6 with 16764672.
            Assert.Equal(16764672.0, m.sheet.Range("A6").Interior.Color)
            ' Moving to record 0 marks A5 and returns A6 to white, so only one row is marked at a
            ' time. No message is shown.
            m.WebBrowser.InvokeJSFunction("geoCell", 0)
            Assert.Empty(user.Messages)
        End Using
        Assert.Equal(1, m.ExcelApp.ActiveWindow.ScrollRow)
        Assert.Equal(16764672.0, m.sheet.Range("A5").Interior.Color)
        Assert.Equal(16777215.0, m.sheet.Range("A6").Interior.Color)
    End Sub

    ' Headers and cells go into single-quoted literals: quotes, backslashes, angle brackets and
    ' line breaks are escaped. On aMap the custom style IDs come first.
    <Fact>
    Public Sub JsText_EscapesQuotesInHeadersAndCells()
        ' The header 名'称 and the value O'Hare <b> test quote and angle-bracket escaping. The VB
        ' literal 数""值 is a single double quote. The last cell holds a backslash and a line feed.
        Dim m = Behind.CarryOut({"点标注图层（高德）"}, {"说明"}, {"模板ID", "GD001", "图标", "pin_azure"}, {"序号", "名'称", "经度", "纬度", "数""值"},
                                {1, "O'Hare <b>", 116.41, 39.91, "a\b" & vbLf & "c"})
        ' Setting only MapStyle1 gives a themeListEx with the other two IDs empty. It is cleared
        ' afterwards because moduleMap is shared.
        DataMap.moduleMap.MapStyle1 = "amap://styles/dark"
        Try
            Addin.Run(m, "Type_VIEW", "GD001")
        Finally
            DataMap.moduleMap.MapStyle1 = Nothing
        End Try
        ' Worked escapes: ' becomes \', < and > become \x3C and \x3E, " becomes \", \ becomes \\,
        ' and the line feed becomes \n.
        Assert.Contains("var themeListEx ={'MapStyle1':'amap://styles/dark','MapStyle2':'','MapStyle3':''};" & vbCrLf &
                        "var datas = [{'序号':'1','名\'称':'O\'Hare \x3Cb\x3E','经度':'116.41','纬度':'39.91','数\""值':'a\\b\nc'}];viewer(datas,'pin_azure');",
                        m.WebBrowser.Scripts.Single())
    End Sub

    ' parameter Ω lastColumn Ω codeStr, with the template's dqMakr markers kept; "" when the
    ' template has no function part.
    <Fact>
    Public Sub FunctionStr_JoinsParameterLastColumnAndCode()
        ' No sheet is loaded: functionStr works from the template ID alone.
        Dim m = Addin.Start()
        ' Splitting on Ω gives parameter cell D3 and last column B for NB001.
        Dim parts = CStr(Addin.Run(m, "functionStr", "NB001")).Split("Ω"c)
        Assert.Equal({"D3", "B"}, parts.Take(2))
        ' dqMakr sits where the Type_CHART script has each double quote, as around category in
        ' xAxis type.
        Assert.StartsWith("option = {tooltip: {}, xAxis: {type: dqMakrcategorydqMakr,", parts(2))
        ' The APP variant of NB001 carries the click handler that ends the Type_CHART script.
        Assert.Equal("D3ΩBΩmyChart.on('click', function (p) { geoCell(p.dataIndex); });", Addin.Run(m, "functionStr", "NB001APP"))
        Assert.Equal("", Addin.Run(m, "functionStr", "BA001"))
    End Sub
End Class
