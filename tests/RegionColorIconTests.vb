' ColorSelect, tbl_Region, tbl_RegionL, tbl_Icons.
Imports System.IO

Public Class RegionColorIconTests

    ' A new resource folder set as Login's folder button leaves it, with the areas file Login releases.
    Private Shared Function ResourceFolder() As String
        Dim folder As String = Addin.ResourceFolder()
        Directory.CreateDirectory(Path.Combine(folder, "images"))
        ' regeions.ini maps each area to its sub-area names. Korea's three names come back in
        ' column A in a later test.
        File.WriteAllText(Path.Combine(folder, "regeions.ini"), "{""Japan"":[""Tokyo"",""Osaka""],""Korea"":[""Seoul"",""Busan"",""Incheon""]}")
        Return folder
    End Function

    Private Shared Function Level() As String
        ' Level as type|code|name, for example city|0379|洛阳市.
        Return DataMap.moduleMap.Typen & "|" & DataMap.moduleMap.Typem & "|" & DataMap.moduleMap.Typel
    End Function

    <Fact>
    Public Sub ColorPick_FillsSelectionAndWritesHexOrRgba_SecondClickOpensNothing()
        Dim m = Addin.Start()
        Dim ws = Addin.Sheet(m)
        m.Btn_SetColor.Click()
        Dim form = m.ColorSelect
        ' The second Btn_SetColor click keeps the open picker instead of opening another.
        m.Btn_SetColor.Click()
        Assert.Same(form, m.ColorSelect)
        Assert.Equal(1, Application.OpenForms.Cast(Of Form)().Count(Function(f) f.Name = "ColorSelect"))
        ws.Range("B2:C2").Select()
        ' RGB (255,128,10) is written as #FF800A into every selected cell and used as the fill.
        ' Excel holds it as 10×65536 + 128×256 + 255 = 688383.
        form.ColorPick_MapColor.Color = Color.FromArgb(255, 128, 10)
        Assert.Equal({"#FF800A", "#FF800A"}, {ws.Range("B2").Text, ws.Range("C2").Text})
        Assert.Equal(688383.0, ws.Range("C2").Interior.Color)
        ' Alpha 128 gives rgba with 0.5. The fill takes only the colour: blue 255 becomes
        ' 16711680.
        form.ColorPick_MapColor.Color = Color.FromArgb(128, 0, 0, 255)
        Assert.Equal("rgba(0,0, 255,0.5)", ws.Range("B2").Text)
        Assert.Equal(16711680.0, ws.Range("B2").Interior.Color)
        form.Close()
        ' Closing the form clears colorSelectStatus.
        Assert.False(DataMap.moduleMap.colorSelectStatus)
    End Sub

    <Fact>
    Public Sub ColorButtons_WriteShownFillRightOfEachCell()
        Dim m = Addin.Start()
        Dim ws = Addin.Sheet(m)
        ' 33023 is 0x0080FF and 658188 is 0x0A0B0C in Excel's blue-green-red order, so they read
        ' as #FF8000 and #0C0B0A. A3 has no fill and reads as white.
        ws.Range("A1").Interior.Color = 33023
        ws.Range("A2").Interior.Color = 658188
        m.Btn_SetColor.Click()
        ws.Range("A1:A3").Select()
        ' Btn_InCol216 writes hex text one column to the right of each selected cell.
        m.ColorSelect.Btn_InCol216.PerformClick()
        Assert.Equal({"#FF8000", "#0C0B0A", "#FFFFFF"}, {ws.Range("B1").Text, ws.Range("B2").Text, ws.Range("B3").Text})
        ' Btn_InExcelCol overwrites the same cells with the raw Excel numbers.
        m.ColorSelect.Btn_InExcelCol.PerformClick()
        Assert.Equal({33023.0, 658188.0, 16777215.0}, {ws.Range("B1").Value, ws.Range("B2").Value, ws.Range("B3").Value})
        m.ColorSelect.Close()
    End Sub

    <Fact>
    Public Sub ExcelColor2HEXE_GivesRedGreenBlueInTwoDigitsEach()
        Dim m = Addin.Start()
        Using form As New DataMap.ColorSelect()
            ' Excel's low byte is red: 255 gives #FF0000, 65280 gives #00FF00, and 197121 =
            ' 0x030201 gives #010203.
            Assert.Equal({"#000000", "#FF0000", "#00FF00", "#0000FF", "#010203", "#FFFFFF"},
                         {0, 255, 65280, 16711680, 197121, 16777215}.Select(Function(c) form.ExcelColor2HEXE(c)))
        End Using
        ' The add-in's own ExcelColor2HEX pads a single hex letter too.
        Assert.Equal("#0A0B0C", m.ExcelColor2HEX(789258))
    End Sub

    <Fact>
    Public Sub Region_RefusesSheetWithoutNFTemplate()
        Dim m = Addin.Start()
        Dim ws = Addin.Sheet(m)
        Using user As New User()
            ' With no ID in B3 the first click is refused. With GA001 there, the ID is found but
            ' refused as not matching the eCharts map content.
            m.Btn_selectRegion.Click()
            ws.Range("B3").Value = "GA001"
            m.Btn_selectRegion.Click()
            Assert.Equal({"Datamap For Excel: 找不到数据模板ID", "Datamap For Excel: 数据模板类型 GA001 与当前绘图区内容（eCharts地图）不匹配，无法执行!"}, user.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Region_ChinaProvinceCityLevelsAndSaveWritesD3()
        Dim m = Addin.Start()
        ResourceFolder()
        ' Only B3 is filled, with NF001.
        Dim ws = Addin.Sheet(m, {Nothing}, {Nothing}, {Nothing, "NF001"})
        Dim levels As New List(Of String)
        Using user As New User()
            ' The handler runs when tbl_Region is shown. Each combo change resolves the level at
            ' once, and the level is recorded after each step.
            user.OnForm("tbl_Region", Sub(f)
                                          Dim r = CType(f, DataMap.tbl_Region)
                                          r.ComBox_MapType.Text = "中国"
                                          levels.Add(Level())
                                          r.ComBox_MapTypeQ.Text = "河南省"
                                          levels.Add(Level())
                                          r.ComBox_MapTypeC.Text = "洛阳市"
                                          levels.Add(Level())
                                          ' Submit writes the city name into D3 and stores the
                                          ' three level fields, joined by $, in strcommonParamter.
                                          r.Btn_Summit.PerformClick()
                                          r.Close()
                                      End Sub)
            m.Btn_selectRegion.Click()
            Assert.Empty(user.Messages)
        End Using
        ' The country and province steps carry no code; the city step carries 0379.
        Assert.Equal({"||中国", "province||河南省", "city|0379|洛阳市"}, levels)
        Assert.Equal("洛阳市", ws.Range("D3").Text)
        Assert.Equal("city$0379$洛阳市", DataMap.moduleMap.strcommonParamter)
    End Sub

    <Fact>
    Public Sub Region_OtherAreaWritesD3AtOnceAndSubNamesFillColumnA()
        Dim m = Addin.Start()
        ResourceFolder()
        ' Column A holds a header in A4 and a to d from row 5, which brings up the overwrite
        ' question.
        Dim ws = Addin.Sheet(m, {"t"}, {"s"}, {"ID", "NF001"}, {"区域名称"}, {"a"}, {"b"}, {"c"}, {"d"})
        Dim d3 As String = ""
        Using user As New User()
            user.OnForm("tbl_Region", Sub(f)
                                          Dim r = CType(f, DataMap.tbl_Region)
                                          r.ComBox_MapType.Text = "Korea"
                                          ' Choosing an area outside China writes D3 at once,
                                          ' before any submit, so it is read inside the handler.
                                          d3 = ws.Range("D3").Text
                                          ' BeginInvoke queues the sub-name click, so it runs from
                                          ' the form's message loop after this handler returns.
                                          f.BeginInvoke(New MethodInvoker(AddressOf r.Btn_GetSubNames.PerformClick))
                                      End Sub)
            m.Btn_selectRegion.Click()
            Assert.Equal({"Datamap For Excel: 当前A列（从第5行开始，包含数据，是否清空当前内容？"}, user.Messages)
        End Using
        Assert.Equal("Korea", d3)
        ' Seoul, Busan and Incheon fill A5:A7 and A8's old d is cleared, so the old contents go
        ' before the names are written. A4's header stays.
        Assert.Equal({"区域名称", "Seoul", "Busan", "Incheon", ""}, {4, 5, 6, 7, 8}.Select(Function(r) CStr(ws.Range("A" & r).Text)))
    End Sub

    <Fact>
    Public Sub RegionMask_SlidersAndPickersFillBoxes_SubmitSendsEscapedName()
        Dim m = Addin.Start()
        m.Btn_Reglimited.Click()
        ' The mask form is looked up by name after Btn_Reglimited opens it.
        Dim f = CType(Application.OpenForms("tbl_RegionL"), DataMap.tbl_RegionL)
        For Each slider In {"TBar_BoderWidth", "TBar_Opacityback"}
            ' Slider values 3 and 5 are mirrored into their text boxes. The 5 reaches the script
            ' as fillOpacity 0.5.
            CType(f.Controls.Find(slider, True)(0), DevExpress.XtraEditors.TrackBarControl).Value = If(slider = "TBar_BoderWidth", 3, 5)
        Next
        f.ColorPick_Colorborder.Color = Color.FromArgb(255, 0, 0)
        f.ColorPick_Background.Color = Color.FromArgb(128, 0, 0, 0)
        Assert.Equal({"3", "5", "#FF0000", "rgba(0,0, 0,0.5)"}, {f.TBox_BoderWidth.Text, f.Tbox_Opacityback.Text, f.Tbox_Colorborder.Text, f.Tbox_Colorbackground.Text})
        ' The name has a quote and a backslash, to check escaping in the districtSearch argument.
        f.Tbox_RegeionL.Text = "O'Hare\区"
        f.Btn_Submit.PerformClick()
        ' An empty name sends nothing, so only one script is expected.
        f.Tbox_RegeionL.Text = ""
        f.Btn_Submit.PerformClick()
        f.Close()
        Dim view = CType(m.MPCollectionItem.TaskPaneInstance, DataMap.mapPane).WebBrowser
        Assert.Equal(1, view.Scripts.Count)
        For Each part In {"districtSearch('O\'Hare\\区')", "strokeColor: '#FF0000'", "strokeWeight:3,", "fillColor: 'rgba(0,0, 0,0.5)'", "fillOpacity: 0.5"}
            Assert.Contains(part, view.Scripts(0))
        Next
    End Sub

    <Fact>
    Public Sub Icons_SignedIn_PagesGetFolderFilesAndIconGoesIntoSelectedCell()
        Dim m = Addin.Start()
        Dim folder = ResourceFolder()
        ' Sizes of 1024 and 512 bytes are listed as 1 and 0.5, that is bytes / 1024.
        File.WriteAllBytes(Path.Combine(folder, "images", "pin.png"), New Byte(1023) {})
        File.WriteAllBytes(Path.Combine(folder, "images", "star.svg"), New Byte(511) {})
        Dim ws = Addin.Sheet(m)
        ' loginStatus is shared module state: it is set for the online page and reset in Finally.
        DataMap.moduleMap.loginStatus = True
        Try
            m.Btn_GlyMarkers.Click()
            Dim f = m.tbl_Icons
            ' Signed in, the online tab opens the icon page with an accountId query.
            Assert.Contains("/icon/icon.html?accountId=", f.WebView_WEB.Url)
            Application.RaiseIdle(EventArgs.Empty) ' the pages New opened finish loading once the form is up
            ' Each local page gets the images folder and only the files of its own type: PNG to
            ' one view, SVG to the other.
            Dim start As String = "filePath = '" & folder & "/images/';" & vbCrLf
            Assert.Equal({start & "var files ={'pin.png':1};creatdiv(files);"}, f.WebView_PNG.Scripts)
            Assert.Equal({start & "var files ={'star.svg':0.5};creatdiv(files);"}, f.WebView_SVG.Scripts)
            ws.Range("C7").Select()
            ' The page's call_ICONSID writes the icon's file name into the selected cell.
            f.WebView_SVG.InvokeJSFunction("call_ICONSID", "star.svg")
            Assert.Equal("star.svg", ws.Range("C7").Text)
            f.Close()
        Finally
            DataMap.moduleMap.loginStatus = False
        End Try
    End Sub

    <Fact>
    Public Sub Icons_WithoutFolderTitleAsksForOne_OnlineTabNeedsSignIn()
        Dim m = Addin.Start()
        ' An empty FilePath means no resource folder is set.
        DataMap.moduleMap.FilePath = ""
        m.Btn_GlyMarkers.Click()
        Dim f = m.tbl_Icons
        Assert.Equal("图标库：需到【账户】-【用户参数】设置本地资源路径！", f.Text)
        ' Not signed in, the online view gets no URL.
        Assert.Equal("", f.WebView_WEB.Url)
        Assert.False(f.WebView_PNG.InvokeJSFunction("call_ICONSID", "pin.png"))
        f.Close()
        ' Closing the form clears tblIconStatus.
        Assert.False(DataMap.moduleMap.tblIconStatus)
    End Sub
End Class
