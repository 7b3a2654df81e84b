' The POI tool that GC002 opens: picking the centre, the zoom and range sliders, the
' rectangle-split search, and its geoPOI batches and geoPOInum progress.
Public Class POIToolsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test starts with its own add-in, POI
    ''' form and pane view.
    ''' </summary>
    Private ReadOnly m As DataMap.DataMapAddin = Addin.Start()
    Private ReadOnly tool As DataMap.POITools
    Private ReadOnly view As EO.WebBrowser.WebView

    ' GC002 opened behind the sign-in check, on a sheet with two rows, with the aMap pane open.
    Public Sub New()
        ' Row 3 holds GC002. Rows 5 and 6 hold the two existing points, which the batch test
        ' expects to stay.
        Addin.Sheet(m, {"标题"}, {"说明"}, {"模板ID", "GC002"}, {"序号"}, {1, "旧点"}, {2, "旧点"})
        DataMap.moduleMap.Type_Base = "aMap"
        m.Btn_ShowMap.Click()
        view = TryCast(m.MPCollectionItem.TaskPaneInstance, DataMap.mapPane).WebBrowser
        Addin.Run(m, "Type_GC002")
        ' The form is found by name among the open forms once Type_GC002 has shown it.
        tool = Application.OpenForms("POITools")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tool.Close()
    End Sub

    <Fact>
    Public Sub PickedCentreFillsTheBoxesAndSlidersSendTheirScripts()
        ' The first click turns on centre picking on the map.
        tool.Btn_SetCenter.PerformClick()
        Assert.Contains("map.on('click',geom);", view.Scripts.Last())
        ' geoMAddress with lng, lat, city and zoom fills the three boxes and moves the zoom
        ' slider. That slider change sends setZoomAndCenter.
        view.InvokeJSFunction("geoMAddress", 116.5, 40, "北京市", 12)
        Assert.Equal("116.5|40|北京市|12", String.Join("|", tool.TBox_Lng.Text, tool.TBox_Lat.Text, tool.TBox_City.Text, tool.TrackBar_ZoomLevel.Value))
        Assert.Equal("map.setZoomAndCenter(12,[116.5,40]); ", view.Scripts.Last())
        ' Radius 40 redraws the search rectangle at centre ±0.1: corners [116.4,40.1] and
        ' [116.6,39.9] around [116.5,40].
        tool.TrackBar_SearchR.Value = 40
        Assert.Contains("map.clearMap();", view.Scripts.Last())
        Assert.Contains("polygonArr.push([116.4,40.1]);", view.Scripts.Last())
        Assert.Contains("polygonArr.push([116.6,39.9]);", view.Scripts.Last())
        ' The second click turns picking off.
        tool.Btn_SetCenter.PerformClick()
        Assert.Equal("map.off('click', geom);map.setDefaultCursor('pointer');", view.Scripts.Last())
    End Sub

    <Fact>
    Public Sub SearchRefusesAnEmptyKeywordAndANonNumericCentre()
        tool.TBox_Lng.Text = "116.5"
        tool.TBox_Lat.Text = "40"
        tool.TBox_City.Text = "北京市"
        tool.TBox_Int.Text = ""
        ' The script count before searching proves that the refused searches send nothing.
        Dim sent = view.Scripts.Count
        tool.Btn_Search.PerformClick()
        Assert.Equal("Error:兴趣点不允许为空！", tool.TBox_Info2.Text)
        tool.TBox_Int.Text = "咖啡"
        ' A latitude with letters fails the numeric check.
        tool.TBox_Lat.Text = "北纬40"
        tool.Btn_Search.PerformClick()
        Assert.Equal("Error:中心坐标不允许为空且只允许用数字！", tool.TBox_Info2.Text)
        Assert.Equal(sent, view.Scripts.Count)
        tool.TBox_Lat.Text = "40"
        tool.Btn_Search.PerformClick()
        ' With the slider untouched the rectangle is centre ±0.25, given as west 116.25, north
        ' 40.25, east 116.75, south 39.75. The categories are fixed.
        Assert.StartsWith("rectanglePoiSearch('咖啡','北京市','餐饮服务|商务住宅|生活服务',116.25,40.25,116.75,39.75);", view.Scripts.Last())
    End Sub

    <Fact>
    Public Sub BatchesAppendAfterColumnAAndProgressMoves()
        tool.TBox_Int.Text = "咖啡"
        tool.TBox_Lng.Text = "116.5"
        tool.TBox_Lat.Text = "40"
        tool.Btn_Search.PerformClick()
        ' Progress arrives as a fraction: 0.25 shows as 25.
        view.InvokeJSFunction("geoPOInum", 0.25)
        Assert.Equal(25, tool.ProgressBar.Value)
        ' Each record is 14 fields joined by _, filling B through O in order. So longitude lands
        ' in B, name in D, city in J, district in K and ID in O.
        view.InvokeJSFunction("geoPOI", New Object() {New Object() {
            "116.41_39.91_咖啡馆_餐饮服务_东大街1号_010-1_w.cn_100010_北京市_东城区_a@b.cn_0_1_B001",
            "116.42_39.92_茶馆_餐饮服务_西大街2号_010-2_x.cn_100011_北京市_西城区_c@d.cn_1_0_B002"}})
        view.InvokeJSFunction("geoPOI", New Object() {New Object() {
            "116.43_39.93_书店_购物服务_南大街3号_010-3_y.cn_100012_北京市_朝阳区_e@f.cn_0_0_B003"}})
        Dim ws As Microsoft.Office.Interop.Excel.Worksheet = m.ExcelApp.ActiveSheet
        ' Rows 5 and 6 keep their old points. The first batch writes rows 7 and 8, the second
        ' continues at row 9, and row 10 stays empty.
        Assert.Equal("2|旧点", ws.Range("A6").Text & "|" & ws.Range("B6").Text)
        Assert.Equal("116.42|茶馆|B002", ws.Range("B8").Text & "|" & ws.Range("D8").Text & "|" & ws.Range("O8").Text)
        Assert.Equal("116.43|书店|北京市|朝阳区|B003", String.Join("|", {"B", "D", "J", "K", "O"}.Select(Function(c) ws.Range(c & "9").Text)))
        Assert.Equal("", ws.Range("A10").Text)
    End Sub
End Class
