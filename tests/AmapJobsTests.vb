Imports Excel = Microsoft.Office.Interop.Excel

' The AMap routines Btn_CarryOut dispatches (GA001–GA006, GB001–GB006, GC001,
' GC002), run behind the sign-in check, with the page's part played by calling the registered functions.
Public Class AmapJobsTests
    Implements IDisposable

    Private m As DataMap.DataMapAddin
    Private view As EO.WebBrowser.WebView

    ' Each batch routine's sample: the row-3 parameters from C3 on, then two data rows.
    Private Shared ReadOnly Samples As New Dictionary(Of String, Object()()) From {
        {"GA001", {R(), R(1, "北京市东城区东长安街"), R(2, "广东省广州市天河区体育西路")}},
        {"GA002", {R(), R(1, 116.397, 39.908), R(2, 113.264, 23.129)}},
        {"GA003", {R(Nothing, "gps"), R(1, 116.397, 39.908), R(2, 113.264, 23.129)}},
        {"GA005", {R(), R(1, "110101"), R(2, "上海")}},
        {"GA006", {R("116.3_39.9", "116.5,39.9", "116.4_40.1"), R(1, 116.4, 40.0), R(2, 116.0, 39.0)}},
        {"GB001", {R(Nothing, "LEAST_TIME"), R(1, 116.397, 39.908, Nothing, Nothing, 116.481, 39.99), R(2, 113.264, 23.129, Nothing, Nothing, 113.3, 23.1)}},
        {"GB002", {R(Nothing, "LEAST_TIME", Nothing, "北京"), R(1, 116.397, 39.908, Nothing, Nothing, 116.481, 39.99), R(2, 113.264, 23.129, Nothing, Nothing, 113.3, 23.1)}},
        {"GB003", {R(), R(1, 116.397, 39.908, Nothing, Nothing, 116.481, 39.99), R(2, 113.264, 23.129, Nothing, Nothing, 113.3, 23.1)}},
        {"GB004", {R(Nothing, "1"), R(1, 116.397, 39.908, Nothing, Nothing, 116.481, 39.99), R(2, 113.264, 23.129, Nothing, Nothing, 113.3, 23.1)}},
        {"GB005", {R(Nothing, "LEAST_TIME"), R(1, Nothing, 116.397, 39.908, Nothing, 116.481, 39.99, Nothing, Nothing, Nothing, Nothing, Nothing, "#FF0000", "116.42,39.92", "116.45,39.95"),
                   R(2, Nothing, 113.264, 23.129, Nothing, 113.3, 23.1, Nothing, Nothing, Nothing, Nothing, Nothing, "#00FF00")}},
        {"GB006", {R(), R(1, 116.397, 39.908, Nothing, Nothing, 116.481, 39.99), R(2, 113.264, 23.129, Nothing, Nothing, 113.3, 23.1)}}}

    ''' <summary>
    ''' xUnit disposes the class after each test. The moduleMap globals are static and outlive it,
    ''' so the values Prepare and the Stop test changed go back here: the sign-in flag off, the row
    ''' waits back to 200, and no page hook left to fire in a later test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        EO.WebBrowser.WebView.PageHook = Nothing
        DataMap.moduleMap.loginStatus = False
        DataMap.moduleMap.SpeedGeo = 200
        DataMap.moduleMap.SpeedGeoPath = 200
    End Sub

    ' What Btn_CarryOut leaves before it dispatches: the aMap pane open, sheet, DataNum (CountA of A:A,
    ' headers included), Type_ID (B3) and the pane's web view.
    Private Function Prepare(id As String, params As Object(), ParamArray rows As Object()()) As Excel.Worksheet
        ' Start resets every moduleMap global, so the settings below must come after it and not
        ' before.
        m = Addin.Start()
        ' Waits of 1 between rows keep each routine's row loop quick.
        DataMap.moduleMap.SpeedGeo = 1
        DataMap.moduleMap.SpeedGeoPath = 1
        DataMap.moduleMap.loginStatus = True
        ' Rows 1–4 are title, description, parameter row and header. Row 3 has the template ID in
        ' B3 and the parameters from C3 on, so GA004's {"北京市", "1"} land in C3 and D3. Data rows
        ' start at row 5.
        Dim all As New List(Of Object()) From {R("标题"), R("说明"), R("模板ID", id).Concat(params).ToArray(), R("序号")}
        all.AddRange(rows)
        Dim ws = Addin.Sheet(m, all.ToArray())
        ' Set before Btn_ShowMap is clicked, so the pane that opens is the aMap one.
        DataMap.moduleMap.Type_Base = "aMap"
        m.Btn_ShowMap.Click()
        m.sheet = ws
        ' Column A is filled in every header row, so four header rows and two data rows give 6,
        ' the last data row.
        m.DataNum = m.ExcelApp.WorksheetFunction.CountA(ws.Range("A:A"))
        DataMap.moduleMap.Type_ID = ws.Range("B3").Text
        ' The routines send their scripts to this pane's web view; m.WebBrowser gets the same
        ' object, so view.Scripts records what was sent.
        view = TryCast(m.MPCollectionItem.TaskPaneInstance, DataMap.mapPane).WebBrowser
        m.WebBrowser = view
        Return ws
    End Function

    ''' <summary>
    ''' With ParamArray, R() is an empty row, which the samples use for "no parameters".
    ''' </summary>
    Private Shared Function R(ParamArray cells As Object()) As Object()
        Return cells
    End Function

    Private Function Prepare(id As String) As Excel.Worksheet
        ' Index 0 is the parameter row; indexes 1 and 2 become rows 5 and 6.
        Return Prepare(id, Samples(id)(0), Samples(id)(1), Samples(id)(2))
    End Function

    ' Calls the routine as Btn_CarryOut does.
    Private Sub Go()
        Dim id = DataMap.moduleMap.Type_ID
        ' Invoke needs the exact argument count, so the GB routines get False and 5 and the others
        ' get no arguments.
        If id.StartsWith("GB") Then Addin.Run(m, "Type_" & id, False, 5) Else Addin.Run(m, "Type_" & id)
    End Sub

    ' The page's part: the call of `name` that follows `branch` in the script is made with the script's
    ' own arguments. A quoted literal passes its text and a whole number its value (the row); every
    ' other expression, which the page works out, takes the next of `values`.
    Private Sub Play(script As String, branch As String, name As String, ParamArray values As Object())
        ' The branch text chooses which call of `name` is played, since a script can make the same
        ' call in several branches (for example the 'error' and 'no_data' ones).
        Dim at = script.IndexOf(branch)
        Assert.True(at >= 0, "the script has no " & branch)
        ' `at` now points just past the call's opening parenthesis.
        at = script.IndexOf(name & "(", at) + name.Length + 1
        ' `depth` counts open brackets, so a comma inside a nested call or array literal doesn't
        ' split an argument.
        Dim args As New List(Of Object), part = "", depth = 0, k = 0, row As Integer
        For Each ch As Char In script.Substring(at)
            If "([{".Contains(ch) Then depth += 1
            If ")]}".Contains(ch) Then depth -= 1
            ' A comma at depth 0 ends one argument. The call's own closing parenthesis takes depth
            ' below 0 and ends the last one. For f('x', 6, r.a[0]) the arguments are "x", 6 and
            ' values(0).
            If depth < 0 OrElse (depth = 0 AndAlso ch = ","c) Then
                part = part.Trim()
                If part.StartsWith("'") Then
                    args.Add(part.Trim("'"c))
                ElseIf Integer.TryParse(part, row) Then
                    args.Add(row)
                Else
                    args.Add(values(k))
                    k += 1
                End If
                ' Stopping at the closing parenthesis leaves the rest of the script unread.
                If depth < 0 Then Exit For
                part = ""
            Else
                part &= ch
            End If
        Next
        ' The page's part: the add-in's registered function runs with the rebuilt arguments and
        ' must report success.
        Assert.True(view.InvokeJSFunction(name, args.ToArray()))
    End Sub

    Private Shared Function Cells(ws As Excel.Worksheet, row As Integer, columns As String) As String
        ' Gives one row's texts joined by "|", so one Assert.Equal checks many columns. Empty
        ' cells show as nothing between the bars: two empty cells give "|".
        Return String.Join("|", columns.Split(","c).Select(Function(c) CStr(ws.Range(c & row).Text)))
    End Function

    <Fact>
    Public Sub GA001_GeocodesEachAddress()
        ' Each data row gets its own script, with the row number (5, 6) as its last argument.
        Dim ws = Prepare("GA001")
        Go()
        Assert.Contains("ID001('北京市东城区东长安街',5)", view.Scripts(0))
        Assert.Contains("ID001('广东省广州市天河区体育西路',6)", view.Scripts(1))
        Play(view.Scripts(1), "result.info === 'OK'", "getData", 6, "广东省广州市天河区体育西路", 113.32, 23.13, "广东省", "广州市", "天河区", "天河南街道", "体育西路", "门牌号")
        Assert.Equal("广东省广州市天河区体育西路|113.32|23.13|广东省|广州市|天河区|天河南街道|体育西路|门牌号|完成", Cells(ws, 6, "E,C,D,F,G,H,I,J,L,M"))
        Assert.IsType(Of Date)(ws.Range("K6").Value)
        ' Row 5's reply is never played, so its result and status cells stay empty.
        Assert.Equal("|", Cells(ws, 5, "C,M"))
    End Sub

    <Fact>
    Public Sub GA002_ReverseGeocodesEachPoint()
        Dim ws = Prepare("GA002")
        Go()
        Assert.Contains("getAddress([ 116.397, 39.908]", view.Scripts(0))
        Assert.Contains("getAddress([ 113.264, 23.129]", view.Scripts(1))
        ' Each row marks its status column "Send" when its script goes out, before any reply.
        Assert.Equal("Send|Send", Cells(ws, 5, "P") & "|" & Cells(ws, 6, "P"))
        Play(view.Scripts(1), "result.info === 'OK'", "geoReverse", "广州市越秀区府前路1号", "广东省", "广州市", "越秀区", "北京街道", "府前路", "1号", "府前", "商务住宅", "市政府", "政府机构")
        Assert.Equal("广州市越秀区府前路1号|广东省|广州市|越秀区|北京街道|府前路|1号|府前|商务住宅|市政府|政府机构|完成", Cells(ws, 6, "D,E,F,G,H,I,J,K,L,M,N,P"))
        Assert.IsType(Of Date)(ws.Range("O6").Value)
        Assert.Equal("", Cells(ws, 5, "D"))
    End Sub

    <Fact>
    Public Sub GA003_ConvertsAndReverseGeocodes()
        Dim ws = Prepare("GA003")
        Go()
        Assert.Contains("AMap.convertFrom(' 116.397, 39.908','gps'", view.Scripts(0))
        Assert.Contains("AMap.convertFrom(' 113.264, 23.129','gps'", view.Scripts(1))
        Assert.Contains("if (status === 'complete') {var lng =result.locations[0].getLng()", view.Scripts(1)) ' an error's result has no locations
        Play(view.Scripts(1), "result.info === 'OK'", "geoConvert", 113.27, 23.13, "广州市越秀区府前路1号", "广东省", "广州市", "越秀区")
        Assert.Equal("113.27|23.13|广州市越秀区府前路1号|广东省|广州市|越秀区|完成", Cells(ws, 6, "D,E,F,G,H,I,N"))
        Assert.IsType(Of Date)(ws.Range("L6").Value)
        Assert.Equal("Send", Cells(ws, 5, "N"))
    End Sub

    <Fact>
    Public Sub GA004_ListsTheDistrictTree()
        ' Parameters 北京市 and "1" go to C3 and D3; the old row 5 must be cleared by the run.
        Dim ws = Prepare("GA004", {"北京市", "1"}, {1, "旧行"})
        Go()
        Assert.Contains("districtSearch(""北京市"",Number(""1""))", view.Scripts.Single())
        Assert.Equal("|", Cells(ws, 5, "A,B"))
        Assert.Contains("geoRegions(excelResult)", view.Scripts(0))
        ' The page hands back one comma-joined string per region, and the entries fill rows 5 and
        ' 6 in order.
        view.InvokeJSFunction("geoRegions", New Object() {New Object() {
            "province,110000,北京市,116.405,39.905,010,中华人民共和国_北京市",
            "district,110101,东城区,116.418,39.917,010,中华人民共和国_北京市_东城区"}})
        ' The second entry lands in row 6 with 2 in A. Its path 中华人民共和国_北京市_东城区 loses its first
        ' segment and becomes 北京市_东城区.
        Assert.Equal("2|district|110101|东城区|116.418|39.917|010|北京市_东城区", Cells(ws, 6, "A,B,C,D,E,F,G,H"))
        Assert.Equal("1|北京市", Cells(ws, 5, "A,H"))
    End Sub

    <Fact>
    Public Sub GA005_FetchesLiveWeather()
        Dim ws = Prepare("GA005")
        Go()
        Assert.Contains("weather.getLive(""110101""", view.Scripts(0))
        Assert.Contains("weather.getLive(""上海""", view.Scripts(1))
        Play(view.Scripts(1), "if (!err)", "geoWeather", "多云", "28", "东南", "≤3", "65", "2024-06-01 10:00:00")
        Assert.Equal("多云|28|东南|≤3|65|2024-06-01 10:00:00|完成", Cells(ws, 6, "C,D,E,F,G,H,I"))
        Assert.Equal("|Send", Cells(ws, 5, "C,I"))
    End Sub

    <Fact>
    Public Sub GA006_TestsEachPointAgainstThePolygon()
        Dim ws = Prepare("GA006")
        Go()
        ' Corners C3:E3 may be written "lng_lat" or "lng,lat" and go into the path in reverse
        ' order: 116.3_39.9, 116.5,39.9, 116.4_40.1 become
        ' [[116.4,40.1],[116.5,39.9],[116.3,39.9]].
        Assert.Contains("var path = [[116.4,40.1],[116.5,39.9],[116.3,39.9]];", view.Scripts(0))
        ' Numbers are written without trailing zeros: 40.0 becomes 40.
        Assert.Contains("var point = [116.4,40];", view.Scripts(1))
        Assert.Contains("var point = [116,39];", view.Scripts(2))
        ' Scripts(0) carries the polygon, so row 6's point is Scripts(2).
        Play(view.Scripts(2), "var point", "geoPointInRing", False)
        ' The reply lands as a Boolean, not as text.
        Assert.Equal(False, ws.Range("D6").Value)
        Assert.IsType(Of Date)(ws.Range("E6").Value)
        Assert.Equal("", Cells(ws, 5, "D"))
    End Sub

    <Fact>
    Public Sub GB001_MeasuresDrivingRoutes()
        Dim ws = Prepare("GB001")
        Go()
        ' D3's LEAST_TIME becomes AMap's driving policy constant.
        Assert.Contains("AMap.DrivingPolicy.LEAST_TIME", view.Scripts(0))
        Assert.Contains("driving.search([116.397,39.908],[116.481,39.99]", view.Scripts(0))
        Assert.Contains("driving.search([113.264,23.129],[113.3,23.1]", view.Scripts(1))
        Play(view.Scripts(1), "result.info === 'OK'", "geoDistance", 6200, 900, 5, 3000)
        Assert.Equal("6200|900|5|3000|完成", Cells(ws, 6, "J,K,L,M,N"))
        Assert.Equal("|Send", Cells(ws, 5, "J,N"))
    End Sub

    <Fact>
    Public Sub GB002_MeasuresTransitRoutes()
        Dim ws = Prepare("GB002")
        Go()
        ' GB002 takes its city from F3 and its policy from D3.
        Assert.Contains("city: ""北京"",policy: AMap.TransferPolicy[""LEAST_TIME""]", view.Scripts(0))
        Assert.Contains("transfer.search([Number(""113.264""),Number(""23.129"")],[Number(""113.3""),Number(""23.1"")]", view.Scripts(1))
        Play(view.Scripts(1), "result.info === 'OK'", "geoDistance", 7300, 2400, 4)
        ' Transit replies carry three values, so M6 stays empty.
        Assert.Equal("7300|2400|4||完成", Cells(ws, 6, "J,K,L,M,N"))
        Assert.Equal("|Send", Cells(ws, 5, "J,N"))
    End Sub

    <Fact>
    Public Sub GB003_MeasuresWalkingRoutes()
        Dim ws = Prepare("GB003")
        Go()
        Assert.Contains("walking.search([116.397,39.908],[116.481,39.99]", view.Scripts(0))
        Assert.Contains("walking.search([113.264,23.129],[113.3,23.1]", view.Scripts(1))
        Play(view.Scripts(1), "result.info === 'OK'", "geoDistance", 5100, 3700)
        Assert.Equal("5100|3700|完成", Cells(ws, 6, "J,K,N"))
        Assert.Equal("|Send", Cells(ws, 5, "J,N"))
    End Sub

    <Fact>
    Public Sub GB004_MeasuresCyclingRoutes()
        Dim ws = Prepare("GB004")
        Go()
        ' D3's "1" is passed as the riding policy number.
        Assert.Contains("new AMap.Riding({policy: 1})", view.Scripts(0))
        Assert.Contains("riding.search([113.264,23.129],[113.3,23.1]", view.Scripts(1))
        Play(view.Scripts(1), "result.info === 'OK'", "geoDistance", 5300, 1300)
        Assert.Equal("5300|1300|完成", Cells(ws, 6, "J,K,N"))
        Assert.Equal("|Send", Cells(ws, 5, "J,N"))
    End Sub

    <Fact>
    Public Sub GB005_DrawsDrivingRoutesWithWaypoints()
        Dim ws = Prepare("GB005")
        Go()
        ' Route objects are named by row (driving5, driving6), so one row's script doesn't reuse
        ' another's variable.
        Assert.Contains("driving5.search([Number('116.397'),Number('39.908')],[Number('116.481'),Number('39.99')]", view.Scripts(0))
        Assert.Contains("driving6.search([Number('113.264'),Number('23.129')],[Number('113.3'),Number('23.1')]", view.Scripts(1))
        Play(view.Scripts(1), "result.info === 'OK'", "geoDistanceM", 6400, 950, 0, 0)
        Assert.Equal("6400|950|0|0|完成", Cells(ws, 6, "H,I,J,K,L"))
        Assert.Equal("|Send", Cells(ws, 5, "H,L"))
    End Sub

    <Fact>
    Public Sub GB006_MeasuresStraightLineDistances()
        Dim ws = Prepare("GB006")
        ws.Range("F5").Value = 116.4812345678 ' more decimals than the cell shows
        Go()
        Assert.Contains("new AMap.LngLat(116.397, 39.908)", view.Scripts(0))
        Assert.Contains("lnglat.distance([116.4812345678, 39.99])", view.Scripts(0))
        Assert.Contains("new AMap.LngLat(113.264, 23.129);", view.Scripts(1))
        Assert.Contains("lnglat.distance([113.3, 23.1])", view.Scripts(1))
        Play(view.Scripts(1), "var lnglat", "geoDistanceD", 4373.2)
        Assert.Equal("4373.2|完成", Cells(ws, 6, "J,L"))
        Assert.IsType(Of Date)(ws.Range("K6").Value)
        Assert.Equal("|Send", Cells(ws, 5, "J,L"))
    End Sub

    <Fact>
    Public Sub GC001_HarvestsPoisInACircle()
        ' Keyword in D3, city in F3, centre in J3:K3, radius in M3. The old row 5 and N3's 88 test
        ' the clearing before the search.
        Dim ws = Prepare("GC001", {Nothing, "咖啡", Nothing, "北京", Nothing, Nothing, Nothing, 116.4, 39.9, Nothing, 1000}, {1, "旧结果"})
        ws.Range("N3").Value = 88
        Go()
        Assert.Contains("poiSearch('咖啡','北京','餐饮服务|商务住宅|生活服务',[116.4,39.9],1000);", view.Scripts.Single())
        ' Before any result arrives, row 5 is cleared and the count in N3 is reset to 0.
        Assert.Equal("||0", Cells(ws, 5, "A,B") & "|" & Cells(ws, 3, "N"))
        Play(view.Scripts(0), "function batchPoiSearch", "geoPOInum", 120)
        Assert.Equal("120", Cells(ws, 3, "N"))
        ' Page 2's records are joined by "_" inside each item. Item i lands in row 54 + i numbered
        ' 50 + i, so the second one goes to row 56 as 52.
        Play(view.Scripts(0), "function POISearchResultHandler", "geoPOI", 2, New Object() {
             "116.41_39.91_咖啡馆_餐饮服务_东大街1号_010-1_w.cn_100010_北京市_东城区_a@b.cn_0_1_B001",
             "116.42_39.92_茶馆_餐饮服务_西大街2号_010-2_x.cn_100011_北京市_西城区_c@d.cn_1_0_B002"})
        ' Page 2 starts at row 5 + 50.
        Assert.Equal("52|116.42|39.92|茶馆|餐饮服务|西大街2号|010-2|x.cn|100011|北京市|西城区|c@d.cn|1|0|B002", Cells(ws, 56, "A,B,C,D,E,F,G,H,I,J,K,L,M,N,O"))
        Assert.Equal("51|咖啡馆", Cells(ws, 55, "A,D"))
    End Sub

    <Fact>
    Public Sub GC001_DefaultsAndEmptyKeyword()
        Dim ws = Prepare("GC001", {Nothing, "咖啡"})
        Go()
        ' Without a centre and radius the call has three arguments, and the city defaults to 全国.
        Assert.Contains("poiSearch('咖啡','全国','餐饮服务|商务住宅|生活服务');", view.Scripts.Single())
        Play(view.Scripts(0), "function POISearchResultHandler", "geoPOI", 1, New Object() {"116.41_39.91_咖啡馆_餐饮服务_东大街1号_010-1_w.cn_100010_北京市_东城区_a@b.cn_0_1_B001"})
        Assert.Equal("1|咖啡馆|B001", Cells(ws, 5, "A,D,O"))
        ' With C3 onwards empty, the run sends nothing and writes its error to B2.
        ws = Prepare("GC001", {})
        Go()
        Assert.Empty(view.Scripts)
        Assert.Equal("Error:检索内容和目标城市不允许为空！", Cells(ws, 2, "B"))
    End Sub

    <Fact>
    Public Sub GC002_OpensThePoiTool()
        Prepare("GC002", {})
        Go()
        ' The form is open and visible after Go returns, and it shares the pane's web view.
        Dim tool As DataMap.POITools = Application.OpenForms("POITools")
        Assert.True(tool.Visible)
        Assert.Same(view, tool.WebBrowser)
        ' Closing it keeps the open form from reaching Application.OpenForms in later tests.
        tool.Close()
    End Sub

    <Fact>
    Public Sub DoneRowsAreSkipped()
        ' For each routine, the column whose filled cell marks a row as done. Filling it in row 5
        ' leaves only row 6 to send.
        Dim doneColumn As New Dictionary(Of String, String) From {{"GA001", "C"}, {"GA002", "D"}, {"GA003", "D"}, {"GA005", "C"}, {"GA006", "D"},
            {"GB001", "J"}, {"GB002", "J"}, {"GB003", "J"}, {"GB004", "J"}, {"GB005", "H"}, {"GB006", "J"}}
        For Each id In Samples.Keys
            Dim ws = Prepare(id)
            ws.Range(doneColumn(id) & "5").Value = "done"
            Go()
            Assert.Equal(If(id = "GA006", 2, 1), view.Scripts.Count)
            ' Row 6's script carries 6 as either its first or its last argument.
            Assert.True(view.Scripts.Last().Contains("(6,") Or view.Scripts.Last().Contains(",6)"), id)
        Next
    End Sub

    <Fact>
    Public Sub StopEndsTheLoopAfterTheRowBeingSent()
        For Each id In Samples.Keys
            Prepare(id)
            ' The user presses Stop while the first row is out.
            EO.WebBrowser.WebView.PageHook = Function(v, s)
                                                 m.Btn_Stop.Pressed = True
                                                 Return Nothing
                                             End Function
            Go()
            Assert.Equal(If(id = "GA006", 2, 1), view.Scripts.Count)
            Assert.False(m.Btn_Stop.Pressed, id) ' released, so the next run is not stopped at once
        Next
    End Sub

    <Fact>
    Public Sub NonNumericPointsAreNotSent()
        ' For each routine, the row-5 cell made non-numeric and the cell that receives the
        ' message.
        Dim cells As New Dictionary(Of String, String) From {{"GA006", "B5,F5"}, {"GB001", "B5,N5"}, {"GB002", "B5,N5"}, {"GB003", "B5,N5"},
            {"GB004", "B5,N5"}, {"GB005", "C5,L5"}, {"GB006", "B5,M5"}}
        For Each id In cells.Keys
            Dim ws = Prepare(id)
            ws.Range(cells(id).Split(","c)(0)).Value = "东经116"
            Go()
            Assert.Equal("Lng or Lat is not Numeric,", ws.Range(cells(id).Split(","c)(1)).Value)
            ' Row 5 sends nothing, but the loop goes on and sends row 6.
            Assert.Equal(If(id = "GA006", 2, 1), view.Scripts.Count)
        Next
    End Sub

    <Fact>
    Public Sub ErrorAndNoDataReachTheStatusColumn()
        ' For each routine, the callback to play and the status column it writes.
        Dim callbacks As New Dictionary(Of String, String) From {{"GA003", "geoConvert,N"}, {"GB001", "geoDistance,N"}, {"GB002", "geoDistance,N"},
            {"GB003", "geoDistance,N"}, {"GB004", "geoDistance,N"}, {"GB005", "geoDistanceM,L"}}
        For Each id In callbacks.Keys
            Dim ws = Prepare(id), name = callbacks(id).Split(","c)(0), status = callbacks(id).Split(","c)(1)
            Go()
            Play(view.Scripts(0), "status === 'error'", name, "请求参数非法")
            ' The no_data branch passes no message; the routine writes 无数据 itself.
            Play(view.Scripts(1), "status === 'no_data'", name)
            Assert.Equal(id & " 请求参数非法|无数据", id & " " & Cells(ws, 5, status) & "|" & Cells(ws, 6, status))
        Next
    End Sub

    <Fact>
    Public Sub MissingInputStopsTheRunWithItsMessage()
        ' User answers each message box shown during the three runs and records them in order.
        Using user As New User()
            Dim ws = Prepare("GA002")
            ws.Range("C5").ClearContents()
            Go()
            Assert.Empty(view.Scripts)
            ws = Prepare("GA005")
            ws.Range("B5").ClearContents()
            Go()
            Assert.Empty(view.Scripts)
            ws = Prepare("GB002")
            ' GB002's city in F3 is required, so the run stops before sending anything.
            ws.Range("F3").ClearContents()
            Go()
            Assert.Empty(view.Scripts)
            Assert.Equal({"DataMap For Excel: 经度或纬度为空，行数ID为：5", "DataMap For Excel: No String in the cell!, ID=5", "DataMap For Excel: 城市为必填项！"}, user.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub GB005_WaypointsAndLineColour()
        Prepare("GB005")
        Go()
        ' Waypoints N, O are sent in column order, as markers and as the route's waypoints.
        Assert.Contains("{waypoints:[new AMap.LngLat(Number('116.42'),Number('39.92')),new AMap.LngLat(Number('116.45'),Number('39.95'))]}", view.Scripts(0))
        Assert.Contains("var positions5  =[[Number('116.42'),Number('39.92')],[Number('116.45'),Number('39.95')]];", view.Scripts(0))
        Assert.Contains("strokeColor: '#FF0000'", view.Scripts(0))
        ' Row 6 has no waypoints: its options are {} and no positions6 markers are built.
        Assert.Contains("[Number('113.3'),Number('23.1')],{}, function", view.Scripts(1))
        Assert.DoesNotContain("positions6", view.Scripts(1))
        Assert.Contains("strokeColor: '#00FF00'", view.Scripts(1))
    End Sub
End Class
