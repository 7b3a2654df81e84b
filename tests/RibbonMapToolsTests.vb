Imports System.Reflection
Imports AddinExpress.MSO

' The mode radio group, the pane and the floating window
' (mapPane, mapWin), and the map tools, clicked on the ribbon as a user does.
Public Class RibbonMapToolsTests
    Implements IDisposable

    ''' <summary>
    ''' The refusal each map tool shows while no pane is open. The last tool test expects it twelve
    ''' times.
    ''' </summary>
    Private Const NoMap As String = "DataMap For Excel: 需要打开面板显示绘图区！"
    ''' <summary>
    ''' Set by each test, then read by Sent and cleaned up in Dispose.
    ''' </summary>
    Private m As DataMap.DataMapAddin

    ' The add-in started, its pane shown (Btn_ShowMap) and the mode clicked ("aMap" or "bMap").
    Private Function PaneIn(mode As String) As DataMap.DataMapAddin
        m = Addin.Start()
        m.Btn_ShowMap.Click()
        ' Type_bMap is clicked first every time, so aMap is reached by switching from bMap.
        m.Type_bMap.Click()
        If mode = "aMap" Then m.Type_aMap.Click()
        Return m
    End Function

    ' The scripts the view in use got from one click, joined by "|".
    Private Function Sent(click As Action) As String
        ' The view is read before the click, and scripts already sent are skipped. A click that
        ' sends nothing gives an empty string.
        Dim view = m.WebBrowser
        Dim before = view.Scripts.Count
        click()
        Return String.Join("|", view.Scripts.Skip(before))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Module state and the static page hook outlive this instance, so they go back to defaults
        ' for the next test.
        DataMap.moduleMap.Type_Base = "aMap"
        DataMap.moduleMap.Type_ID = ""
        EO.WebBrowser.WebView.PageHook = Nothing
        ' ?. covers tests that never started the add-in or never created the window or pane.
        If m?.MapWin IsNot Nothing Then m.MapWin.Dispose()
        If m?.MapPane IsNot Nothing Then m.MapPane.Dispose()
    End Sub

    <Fact>
    Public Sub Mode_RadioGroupSetsBaseToolsAndPage()
        ' SVGsup is saved as a setting before Start, so eCharts mode here uses the page without
        ' SVG.
        SaveSetting("DataMap", "default", "SVGsup", "False")
        Try
            m = Addin.Start()
            ' Embed loads aMap.html into the pane but keeps the pane hidden, and shows only the
            ' embed tools.
            m.Type_eMbed.Click()
            Dim pane = m.MapPane
            Assert.Equal("Embed", DataMap.moduleMap.Type_Base)
            Assert.EndsWith("/aMap.html", pane.WebBrowser.Url)
            Assert.False(pane.Visible)
            Assert.True(m.grpemTools.Visible And m.glydtEmbed.Visible)
            Assert.False(m.grpmapTools.Visible Or m.Btn_DataTemplate.Visible Or m.Btn_MapWin.Visible)

            m.Type_bMap.Click()
            Assert.Equal("bMap", DataMap.moduleMap.Type_Base)
            Assert.False(pane.Visible) ' the pane's ADXBeforeTaskPaneShow keeps it hidden while Btn_ShowMap is released
            Assert.Same(pane.WebBrowser, m.WebBrowser)
            Assert.EndsWith("/bMap.html", m.WebBrowser.Url)
            Assert.True(m.grpmapTools.Visible And m.Gly_bTheme.Visible And m.Btn_DataTemplate.Visible)
            Assert.False(m.grpemTools.Visible Or m.Gly_aTheme.Visible Or m.Btn_Area.Visible Or m.Type_eMbed.Pressed)

            ' Clicking the pressed mode again leaves it pressed and the base unchanged.
            m.Type_bMap.Click()
            Assert.True(m.Type_bMap.Pressed)
            Assert.Equal("bMap", DataMap.moduleMap.Type_Base)

            ' Without SVG support the chart page is eChartsc.html, and Btn_SavePic shows in place
            ' of Btn_SaveSVG.
            m.Type_eCharts.Click()
            Assert.EndsWith("/eChartsc.html", m.WebBrowser.Url)
            Assert.True(m.grpchrTools.Visible And m.Btn_SavePic.Visible)
            Assert.False(m.grpmapTools.Visible Or m.Btn_SaveSVG.Visible Or m.Type_bMap.Pressed)

            ' The setting is read again on each mode click: after turning it on, the next eCharts
            ' click loads eCharts.html with Btn_SaveSVG.
            SaveSetting("DataMap", "default", "SVGsup", "True")
            m.Type_aMap.Click()
            Assert.EndsWith("/aMap.html", m.WebBrowser.Url)
            Assert.True(m.grpmapTools.Visible And m.Gly_aTheme.Visible And m.Btn_Area.Visible)
            Assert.False(m.grpchrTools.Visible Or m.Gly_bTheme.Visible Or m.Type_eCharts.Pressed)
            m.Type_eCharts.Click()
            Assert.EndsWith("/eCharts.html", m.WebBrowser.Url)
            Assert.True(m.Btn_SaveSVG.Visible)
            Assert.False(m.Btn_SavePic.Visible)
            ' Exactly one mode is pressed at the end.
            Assert.Equal({False, False, True, False}, {m.Type_aMap.Pressed, m.Type_bMap.Pressed, m.Type_eCharts.Pressed, m.Type_eMbed.Pressed})
        Finally
            ' Runs even on failure, so later tests read no SVGsup.
            DeleteSetting("DataMap", "default", "SVGsup")
        End Try
    End Sub

    <Fact>
    Public Sub ShowMap_ShowsThePaneWithTheModesPageAndResizesTheChart()
        m = Addin.Start()
        ' Base and SVGsup are set on moduleMap directly, so showing the pane loads eChartsc.html
        ' without any mode click.
        DataMap.moduleMap.Type_Base = "eCharts"
        DataMap.moduleMap.SVGsup = False
        m.Btn_ShowMap.Click()
        Dim pane = m.MapPane
        Assert.True(pane.Visible)
        Assert.EndsWith("/eChartsc.html", pane.WebBrowser.Url)

        ' Widening the pane makes it send a chart resize. The script arrives asynchronously, so
        ' messages are pumped for up to 3 seconds until it appears.
        pane.Width += 40
        Dim waited = Stopwatch.StartNew()
        While pane.WebBrowser.Scripts.Count = 0 And waited.ElapsedMilliseconds < 3000
            Application.DoEvents()
        End While
        Assert.Equal({"if (myChart) {myChart.resize();}"}, pane.WebBrowser.Scripts)

        m.Btn_ShowMap.Click()
        Assert.False(pane.Visible)
        ' Once Btn_ShowMap is released, Show leaves the pane hidden.
        pane.Show()
        Assert.False(pane.Visible)
    End Sub

    <Fact>
    Public Sub MapWin_TakesTheMapAndGivesItBackToThePane()
        m = PaneIn("aMap")
        Dim pane = m.MapPane
        ' The window takes over the browser: the pane and Btn_ShowMap hide, and the window's view
        ' becomes the one m.WebBrowser returns.
        m.Btn_MapWin.Click()
        Dim win = m.MapWin
        Assert.True(win.Visible)
        Assert.False(pane.Visible Or m.Btn_ShowMap.Visible)
        Assert.Same(win.WebBrowser, m.WebBrowser)
        Assert.EndsWith("/aMap.html", win.WebBrowser.Url)
        ' A mode change while the window is open reloads the window's page, and the pane stays
        ' hidden.
        m.Type_bMap.Click()
        Assert.EndsWith("/bMap.html", win.WebBrowser.Url)
        Assert.False(pane.Visible)

        ' Releasing Btn_MapWin hands the browser back to the pane, which comes back minimized.
        m.Btn_MapWin.Click()
        Assert.False(win.Visible)
        Assert.True(pane.Visible And m.Btn_ShowMap.Visible)
        Assert.Equal(AddinExpress.XL.ADXRegionState.Minimized, pane.RegionState)
        Assert.Same(pane.WebBrowser, m.WebBrowser)

        ' Embed chosen while the window is open: on release the pane stays hidden.
        m.Btn_MapWin.Click()
        m.Type_eMbed.Click()
        m.Btn_MapWin.Click()
        Assert.False(pane.Visible)
    End Sub

    <Fact>
    Public Sub Zoom_StartsAndClosesTheRectangleZoom()
        PaneIn("aMap")
        ' Each tool is a toggle: the first click starts it and the second sends only its close
        ' script. The scripts differ by base.
        Assert.Contains("mouseTool.rectZoomIn(rectOptions);", Sent(AddressOf m.Btn_Zoom.Click))
        Assert.Equal("mouseTool.close(true);", Sent(AddressOf m.Btn_Zoom.Click))
        m.Type_bMap.Click()
        Assert.Contains("new BMapLib.RectangleZoom(map", Sent(AddressOf m.Btn_Zoom.Click))
        Assert.Equal("myDrag.close();", Sent(AddressOf m.Btn_Zoom.Click))
    End Sub

    <Fact>
    Public Sub Distance_StartsAndClosesTheRuler()
        PaneIn("aMap")
        Assert.Contains("ruler = new AMap.RangingTool(map);", Sent(AddressOf m.Btn_Distance.Click))
        Assert.Equal("ruler.turnOff();", Sent(AddressOf m.Btn_Distance.Click))
        m.Type_bMap.Click()
        Assert.Contains("var myDis = new BMapLib.DistanceTool(map);myDis.open();", Sent(AddressOf m.Btn_Distance.Click))
        Assert.Equal("myDis.close();", Sent(AddressOf m.Btn_Distance.Click))
    End Sub

    <Fact>
    Public Sub Area_StartsAndClosesTheAreaMeasure()
        PaneIn("aMap")
        ' Area measuring is only checked on aMap, since bMap hides Btn_Area.
        Assert.Contains("mouseTool.measureArea();", Sent(AddressOf m.Btn_Area.Click))
        Assert.Equal("mouseTool.close(true)", Sent(AddressOf m.Btn_Area.Click))
    End Sub

    <Fact>
    Public Sub MLngLat_PicksClicksIntoCellsUntilReleased()
        PaneIn("aMap")
        Dim sheet = Addin.Sheet(m)
        ' C5 is where the first picked point goes.
        sheet.Range("C5").Select()
        Assert.Contains("map.on('click',geom);", Sent(AddressOf m.Btn_MLngLat.Click))
        ' A click at 116.4, 39.9 writes longitude into C5 and latitude into D5. The active cell
        ' then moves down to C6 (row 6, column 3) for the next point.
        m.WebBrowser.InvokeJSFunction("geoMAddress", 116.4, 39.9)
        Assert.Equal(New Object() {116.4, 39.9}, {sheet.Range("C5").Value, sheet.Range("D5").Value})
        Assert.Equal({6, 3}, {m.ExcelApp.ActiveCell.Row, m.ExcelApp.ActiveCell.Column})
        Assert.Equal("map.off('click', geom);map.setDefaultCursor('pointer');", Sent(AddressOf m.Btn_MLngLat.Click))
        ' After release a map click writes nothing, so C6 stays empty.
        m.WebBrowser.InvokeJSFunction("geoMAddress", 116.5, 40.0)
        Assert.Null(sheet.Range("C6").Value)

        m.Type_bMap.Click()
        ' bMap adds and removes the same geom listener with its own calls.
        Assert.Contains("map.addEventListener('click', geom);", Sent(AddressOf m.Btn_MLngLat.Click))
        Assert.Equal("map.removeEventListener('click', geom);map.setDefaultCursor('pointer');", Sent(AddressOf m.Btn_MLngLat.Click))
    End Sub

    <Fact>
    Public Sub GeoMAddress_PlacesByTemplateAndRefusesFilledCells()
        PaneIn("aMap")
        Dim sheet = Addin.Sheet(m)
        m.Btn_MLngLat.Click()
        DataMap.moduleMap.Type_ID = "GA006"
        sheet.Range("B5").Select()
        ' GA006 takes both coordinates in one cell, 116.4,39.9 in B5, and the active cell moves
        ' right to C5 rather than down.
        m.WebBrowser.InvokeJSFunction("geoMAddress", 116.4, 39.9)
        Assert.Equal("116.4,39.9", sheet.Range("B5").Value)
        Assert.Equal({5, 3}, {m.ExcelApp.ActiveCell.Row, m.ExcelApp.ActiveCell.Column})

        ' GA001 writes two cells, D7 and E7. With E7 already filled, the pick is refused.
        DataMap.moduleMap.Type_ID = "GA001"
        sheet.Range("E7").Value = "x"
        sheet.Range("D7").Select()
        Using user As New User()
            m.WebBrowser.InvokeJSFunction("geoMAddress", 116.4, 39.9)
            Assert.Equal(1, user.Messages.Count)
            Assert.EndsWith("相邻两列列单元不为空，有覆盖当前内容的风险，请更换重写选择位置！", user.Messages(0))
        End Using
        ' The refusal leaves D7 empty, keeps E7 and leaves D7 active.
        Assert.Null(sheet.Range("D7").Value)
        Assert.Equal("x", sheet.Range("E7").Value)
        Assert.Equal({7, 4}, {m.ExcelApp.ActiveCell.Row, m.ExcelApp.ActiveCell.Column})
    End Sub

    <Fact>
    Public Sub CtrlShow_HidesAndShowsTheControlsAndFlipsTheCaption()
        m = Addin.Start()
        m.Btn_ShowMap.Click()
        ' With no mode clicked, the aMap form of the script is sent and the controls are hidden.
        m.Btn_CtrlShow.Click()
        Assert.Equal({"maptype.hide();document.getElementById('open-sb').style.display = 'none';"}, m.MapPane.WebBrowser.Scripts)
        ' The caption flips to name the next click's action.
        Assert.Equal("显示控件", m.Btn_CtrlShow.Caption)
        Assert.Equal("maptype.show();document.getElementById('open-sb').style.display = 'block';", Sent(AddressOf m.Btn_CtrlShow.Click))
        Assert.Equal("隐藏控件", m.Btn_CtrlShow.Caption)
        m.Type_bMap.Click()
        Assert.Equal("map.removeControl(mapType);document.getElementById('open-sb').style.display = 'none';", Sent(AddressOf m.Btn_CtrlShow.Click))
        Assert.Equal("map.addControl(mapType);document.getElementById('open-sb').style.display = 'block';", Sent(AddressOf m.Btn_CtrlShow.Click))
    End Sub

    <Fact>
    Public Sub MapClear_RebuildsOrClearsTheMapAndReleasesTheTools()
        PaneIn("aMap")
        ' The hook answers the page queries with zoom 11, longitude 116.4 and latitude 39.9, so
        ' the rebuilt map can be checked for that zoom and centre.
        EO.WebBrowser.WebView.PageHook = Function(v, s) If(s = "map.getZoom();", 11, If(s.Contains("getLng"), 116.4, If(s.Contains("getLat"), 39.9, Nothing)))
        ' Item 2 is the light style, which the rebuilt map must set again.
        m.Gly_aTheme.SelectItem(2)
        m.Btn_Zoom.Click()
        m.Btn_MLngLat.Click()
        ' On aMap, clearing destroys and recreates the map with the queried view and style, and
        ' releases Zoom and MLngLat.
        Dim script = Sent(AddressOf m.Btn_MapClear.Click)
        Assert.Contains("map.destroy();", script)
        Assert.Contains("zoom:11,center: [116.4, 39.9]});map.addControl(maptype = new AMap.MapType());map.setMapStyle('amap://styles/light');", script)
        Assert.False(m.Btn_Zoom.Pressed Or m.Btn_MLngLat.Pressed)

        m.Type_bMap.Click()
        m.Btn_Distance.Click()
        ' On bMap only the overlays are cleared, and Distance is released.
        Assert.Equal("map.clearOverlays();", Sent(AddressOf m.Btn_MapClear.Click))
        Assert.False(m.Btn_Distance.Pressed)
    End Sub

    <Fact>
    Public Sub aTheme_SetsTheStyleTilesOrCustomId()
        PaneIn("aMap")
        ' Item 3 is the fresh style: the tile layer is removed if present, then the style is set.
        Assert.Equal("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/fresh');", Sent(Sub() m.Gly_aTheme.SelectItem(3)))
        Assert.Contains("map.add(googleLayer);", Sent(Sub() m.Gly_aTheme.SelectItem(12)))
        ' Item 13 uses the custom ID from the MapStyle1 setting. With it empty, nothing is sent
        ' and one message is shown.
        SaveSetting("DataMap", "default", "MapStyle1", "")
        Using user As New User()
            Assert.Equal("", Sent(Sub() m.Gly_aTheme.SelectItem(13)))
            Assert.Equal(1, user.Messages.Count)
            Assert.EndsWith("请到【账户】-【地图背景】参数里设置自定义地图背景样式ID！", user.Messages(0))
        End Using
        SaveSetting("DataMap", "default", "MapStyle1", "abc123")
        Assert.Equal("map.setMapStyle('amap://styles/abc123');", Sent(Sub() m.Gly_aTheme.SelectItem(13)))
        DeleteSetting("DataMap", "default", "MapStyle1")
    End Sub

    <Fact>
    Public Sub bTheme_SetsTheStyle()
        PaneIn("bMap")
        ' Item 2 of the bMap gallery is dark.
        Assert.Equal("map.setMapStyle({style: 'dark'});", Sent(Sub() m.Gly_bTheme.SelectItem(2)))
    End Sub

    <Fact>
    Public Sub Reload_ReloadsThePageAndReleasesTheTools()
        PaneIn("aMap")
        ' Idling first lets the first load finish, so the handler counts only the reload.
        Application.RaiseIdle(EventArgs.Empty) ' the page has loaded
        Dim loads = 0
        AddHandler m.WebBrowser.LoadCompleted, Sub(s, e) loads += 1
        m.Btn_Zoom.Click()
        m.Btn_Area.Click()
        ' Item 5 is picked so that the reset to item 0 can be seen.
        m.Gly_aTheme.SelectItem(5)
        m.Btn_Reload.Click()
        Application.RaiseIdle(EventArgs.Empty)
        ' One reload completes, both tools are released and the gallery is back at item 0.
        Assert.Equal(1, loads)
        Assert.False(m.Btn_Zoom.Pressed Or m.Btn_Area.Pressed)
        Assert.Equal(0, m.Gly_aTheme.SelectedItemIndex)
    End Sub

    <Fact>
    Public Sub ChartTheme_RebuildsTheChartWithTheTheme()
        m = Addin.Start()
        m.Btn_ShowMap.Click()
        m.Type_eCharts.Click()
        ' Item 1 re-creates the chart with the dark theme, the name ThemeDes gives for index 1.
        Assert.Contains("myChart = echarts.init(document.getElementById('main'), 'dark');", Sent(Sub() m.glyTheme.SelectItem(1)))
    End Sub

    <Fact>
    Public Sub SaveSVG_ClicksThePagesDownload()
        SaveSetting("DataMap", "default", "SVGsup", "True")
        Try
            m = Addin.Start()
            m.Btn_ShowMap.Click()
            m.Type_eCharts.Click()
            ' With SVG support the button clicks the page's download element.
            Assert.Equal("document.getElementById('download').click();", Sent(AddressOf m.Btn_SaveSVG.Click))
        Finally
            DeleteSetting("DataMap", "default", "SVGsup")
        End Try
    End Sub

    ' The user's part in the save dialog: Mono shows it as an unnamed form, so the name is typed
    ' into the dialog's own file name box and its Save button pressed (again, until the form is
    ' ready for it and closes).
    Private Shared Sub SaveAs(dialog As FileDialog, fileName As String)
        ' Non-public fields of the dialog: its form, file name box and Save button.
        Const Hidden = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim ticker As New Timer With {.Interval = 20}
        ' seen records that the form has appeared. Until then the 20 ms timer keeps waiting; once
        ' the form has closed it disposes itself.
        Dim seen = False
        AddHandler ticker.Tick, Sub()
                                    Dim form As Form = GetType(CommonDialog).GetField("form", Hidden).GetValue(dialog)
                                    If form Is Nothing OrElse Not form.Visible Then
                                        If seen Then ticker.Dispose()
                                        Return
                                    End If
                                    seen = True
                                    ' On each tick while the form is visible, the file name is
                                    ' filled in and Save is pressed again.
                                    CType(GetType(FileDialog).GetField("fileNameComboBox", Hidden).GetValue(dialog), ComboBox).Text = fileName
                                    CType(GetType(FileDialog).GetField("openSaveButton", Hidden).GetValue(dialog), Button).PerformClick()
                                End Sub
        ' Started before the click, so its ticks are already running when the dialog opens.
        ticker.Start()
    End Sub

    <Fact>
    Public Sub SavePic_SavesTheChartsPictureAsPngOrJpg()
        ' An 8×8 picture: left half red, right half blue, pixel (0,0) lime.
        Dim image As New Bitmap(8, 8)
        Using g = Graphics.FromImage(image)
            g.Clear(Color.Red)
            g.FillRectangle(Brushes.Blue, 4, 0, 4, 8)
        End Using
        image.SetPixel(0, 0, Color.Lime)
        Dim asked = ""
        EO.WebBrowser.WebView.PageHook =
            Function(v, s)
                ' The getDataURL request is kept to learn the type asked for. The last one asked
                ' is the JPEG save.
                If s.Contains("getDataURL") Then asked = s
                ' Only the dataurl.replace evaluation gets an answer: the picture as a data URL of
                ' the asked type.
                If Not s.StartsWith("dataurl.replace") Then Return Nothing
                Dim jpeg = asked.Contains("type: 'jpeg'")
                Using ms As New IO.MemoryStream()
                    image.Save(ms, If(jpeg, Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Png))
                    Dim url = If(jpeg, "data:image/jpeg;base64,", "data:image/png;base64,") & Convert.ToBase64String(ms.ToArray())
                    ' When the base64 holds a +, its first one goes as %2B, so the saved file
                    ' matches only if that escape is turned back before decoding.
                    Dim plus = url.IndexOf("+"c)
                    Return If(plus < 0, url, url.Remove(plus, 1).Insert(plus, "%2B"))
                End Using
            End Function
        Dim dir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "savepic" & Guid.NewGuid().ToString("N"))).FullName
        Try
            m = Addin.Start()
            m.Btn_ShowMap.Click()
            m.Type_eCharts.Click()
            Using user As New User()
                ' Each SaveAs readies the dialog for the next click: .png, then .jpg, then .bmp.
                SaveAs(m.savefiledialogPic, IO.Path.Combine(dir, "chart.png"))
                m.Btn_SavePic.Click()
                SaveAs(m.savefiledialogPic, IO.Path.Combine(dir, "chart.jpg"))
                m.Btn_SavePic.Click()
                SaveAs(m.savefiledialogPic, IO.Path.Combine(dir, "chart.bmp"))
                ' A .bmp name gets no script, no file and no message.
                Assert.Equal("", Sent(AddressOf m.Btn_SavePic.Click))
                Assert.Empty(user.Messages)
            End Using
            ' The JPEG is asked for at pixel ratio 2 on white.
            Assert.Contains("myChart.getDataURL({pixelRatio: 2,backgroundColor: '#FFFFFF',type: 'jpeg'});", asked)
            Using png As New Bitmap(IO.Path.Combine(dir, "chart.png"))
                ' PNG is lossless, so lime (0,0), red (1,0) and blue (7,7) must match exactly.
                For Each p In {New Point(0, 0), New Point(1, 0), New Point(7, 7)}
                    Assert.Equal(image.GetPixel(p.X, p.Y).ToArgb(), png.GetPixel(p.X, p.Y).ToArgb())
                Next
            End Using
            Using jpg As New Bitmap(IO.Path.Combine(dir, "chart.jpg"))
                Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, jpg.RawFormat.Guid)
                Assert.Equal(image.Size, jpg.Size)
                ' JPEG is lossy, so points inside the solid red and blue areas are checked with a
                ' summed channel difference under 60.
                For Each p In {New Point(2, 6), New Point(7, 7)}
                    Dim want = image.GetPixel(p.X, p.Y), got = jpg.GetPixel(p.X, p.Y)
                    Assert.True(Math.Abs(CInt(want.R) - got.R) + Math.Abs(CInt(want.G) - got.G) + Math.Abs(CInt(want.B) - got.B) < 60)
                Next
            End Using
            ' Only the PNG and JPEG files exist, sorted by name.
            Assert.Equal({"chart.jpg", "chart.png"}, IO.Directory.GetFiles(dir).Select(AddressOf IO.Path.GetFileName).OrderBy(Function(n) n))
        Finally
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub Tracert_AddsTheSelectionHandlerWhilePressed()
        PaneIn("aMap")
        ' B3 holds GB001 and D3 holds LEAST_TIME. Row 5 holds the start in B5:C5 (116.3, 39.9) and
        ' the end in F5:G5 (116.4, 40.1).
        Dim sheet = Addin.Sheet(m, {"t"}, {}, {Nothing, "GB001", Nothing, "LEAST_TIME"}, {}, {1, 116.3, 39.9, Nothing, Nothing, 116.4, 40.1})
        Dim appEvents = m.GetContainer().Components.OfType(Of ADXExcelAppEvents)().ToList()
        ' The selection of B5 is raised on every Excel events component of the add-in.
        Dim selectB5 As Action = Sub() appEvents.ForEach(Sub(ev) ev.RaiseSheetSelectionChange(sheet, sheet.Range("B5")))
        DataMap.moduleMap.loginStatus = True
        Try
            m.Btn_Tracert.Click()
            ' While pressed, selecting the record row sends a driving search from the start point
            ' to the end point.
            Assert.Contains("driving.search([116.3,39.9],[116.4,40.1]);", Sent(selectB5))
            m.Btn_Tracert.Click()
            ' Released, the same selection sends nothing.
            Assert.Equal("", Sent(selectB5))
        Finally
            DataMap.moduleMap.loginStatus = False
        End Try
    End Sub

    <Fact>
    Public Sub Tools_RefuseWithNoMapOpenAndReleaseTheirToggles()
        m = Addin.Start()
        Using user As New User()
            ' Nine buttons and three galleries give twelve refusals. Each toggle is released after
            ' refusing.
            For Each button In {m.Btn_Zoom, m.Btn_Distance, m.Btn_Area, m.Btn_MLngLat, m.Btn_CtrlShow, m.Btn_MapClear, m.Btn_Reload, m.Btn_SaveSVG, m.Btn_SavePic}
                button.Click()
                Assert.False(button.Pressed)
            Next
            m.Gly_aTheme.SelectItem(1)
            m.Gly_bTheme.SelectItem(1)
            m.glyTheme.SelectItem(1)
            Assert.Equal(Enumerable.Repeat(NoMap, 12), user.Messages)
        End Using
        ' No pane or browser is created by the refused tools.
        Assert.Null(m.MapPane)
        Assert.Null(m.WebBrowser)
    End Sub

    <Fact>
    Public Sub ThemeDes_NamesEachChartThemeOfTheGallery()
        m = Addin.Start()
        ' ThemeDes maps each gallery index to its eCharts theme name.
        Dim names = Enumerable.Range(0, m.glyTheme.Items.Count).Select(Function(i) CStr(Addin.Run(m, "ThemeDes", i)))
        Assert.Equal({"default", "dark", "vintage", "macarons", "infographic", "roma", "shine", "chalk", "essos",
                      "halloween", "purple-passion", "walden", "westeros", "wonderland"}, names)
        ' An index one past the last item gives Default.
        Assert.Equal("Default", Addin.Run(m, "ThemeDes", m.glyTheme.Items.Count))
    End Sub

    <Fact>
    Public Sub AmapStyle_MatchesTheGalleryForTheFirst12Styles()
        PaneIn("aMap")
        ' Sixteen items: twelve styles, then tiles and custom IDs.
        Assert.Equal(16, m.Gly_aTheme.Items.Count)
        For i = 0 To 11
            Dim item = i
            Dim script = Sent(Sub() m.Gly_aTheme.SelectItem(item))
            ' Amap_Style reads the current selection, so after each SelectItem the script ends
            ' with the style it returns.
            Assert.EndsWith("map.setMapStyle(" & CStr(Addin.Run(m, "Amap_Style")) & ");", script)
        Next
        ' Items 12–15 (Google tiles, custom IDs) are not known to Amap_Style.
        For i = 12 To 15
            ' Only the index is set here.
            m.Gly_aTheme.SelectedItemIndex = i
            Assert.Equal("", Addin.Run(m, "Amap_Style"))
        Next
    End Sub
End Class
