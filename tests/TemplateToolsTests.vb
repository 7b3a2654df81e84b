' Data templates, sample data, clearing, re-formatting, and the embedded EMF map.
Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The tests use Addin.Sheet arrays as rows from row 1 down, starting in column A. Row 3 column B
''' holds the template ID that the buttons read, and row 4 holds the column headers.
''' </summary>
Public Class TemplateToolsTests

    <Fact>
    Public Sub DataTemplate_PageCallWritesTemplateAndCancelKeepsSheet()
        Dim m = Addin.Start()
        ' Type_Base chooses the template page. With aMap, the page URL checked below ends in
        ' aMap.html.
        DataMap.moduleMap.Type_Base = "aMap"
        ' The sheet holds "old" in E5, so it counts as containing data. The template call must
        ' therefore ask before it clears the sheet.
        Dim ws = Addin.Sheet(m, {Nothing}, {Nothing}, {Nothing, "GB006"}, {Nothing}, {Nothing, Nothing, Nothing, Nothing, "old"})
        Dim url As String = ""
        Using user As New User()
            For Each id As String In {"GB006", "NF001"}
                ' The page calls back after the step, so the question it raises is answered outside the step.
                user.OnForm("tbl_dataTemplate", Sub(f)
                                                    Dim view = CType(f, DataMap.tbl_dataTemplate).WebView_Template
                                                    url = view.Url
                                                    f.BeginInvoke(New MethodInvoker(Sub() view.InvokeJSFunction("call_DATATPID", id)))
                                                End Sub)
                m.Btn_DataTemplate.Click()
                Assert.EndsWith("/template/aMap.html?subType=B", url)
                ' After the first pass the answer becomes Cancel. GB006 is accepted and written,
                ' while the NF001 pass is refused and keeps the GB006 template. Both passes ask
                ' the question, which gives the two messages.
                user.Answer = DialogResult.Cancel
            Next
            Assert.Equal(2, user.Messages.Count)
            Assert.Equal("Datamap For Excel: 当前sheet包含数据，是否清空当前sheet页内容重新生成数据模板？", user.Messages(0))
        End Using
        ' The accepted GB006 pass emptied E5 before writing the template.
        Assert.Null(ws.Range("E5").Value)
        Assert.Equal({"两点直线距离（高德）", "GB006", "序号", "检查"}, {ws.Range("A1").Text, ws.Range("B3").Text, ws.Range("A4").Text, ws.Range("M4").Text})
        Assert.Equal(16.0, ws.Range("A1").Font.Size)
        Assert.Equal(22.0, ws.Range("M1").ColumnWidth)
        Assert.Equal(6982080.0, ws.Range("I4").Interior.Color)

        ' The embedded-map gallery builds EA001 the same way; its D3 list shows the first area.
        Using user As New User()
            ' SelectItem(0) builds EA001. The sheet already holds GB006 in B3, so it asks first,
            ' and a fresh User's default answer lets it replace the sheet, as the first loop pass
            ' did.
            m.glydtEmbed.SelectItem(0)
        End Using
        Assert.Equal({"EA001", "中国", "颜色"}, {ws.Range("B3").Text, ws.Range("D3").Text, ws.Range("D4").Text})
        ' D3 shows the first item of the comma list that becomes its dropdown.
        Assert.Equal("中国,北京市,广东省,浙江省", ws.Range("D3").Validation.Formula1)
    End Sub

    <Fact>
    Public Sub TitleLoad_ListCellsShowFirstItemAndPlainCellsLoseSpaces()
        Dim m = Addin.Start()
        m.sheet = Addin.Sheet(m, {Nothing}, {Nothing}, {"x", "y", "z"})
        ' C3 gets a list before the load, so the test can show that the load removes row 3's old
        ' validation.
        m.sheet.Range("C3").Validation.Add(Excel.XlDVType.xlValidateList, Formula1:="p,q")
        ' The JSON maps cell addresses to text. " 甲 ,乙,丙" becomes the list 甲,乙,丙 with 甲 in the
        ' cell. " 标 题 " becomes 标题, since inner spaces are also dropped. The full-width spaces
        ' around 东 go as well.
        Addin.Run(m, "tbl_Title_Load", "{""code"":0,""data"":{""A1"":"" 标 题 "",""B3"":"" 甲 ,乙,丙"",""D3"":""　东　,西""}}", "XX000")
        Dim ws = m.sheet
        Assert.Equal({"标题", "甲", "东"}, {ws.Range("A1").Text, ws.Range("B3").Text, ws.Range("D3").Text})
        Assert.Equal("甲,乙,丙", ws.Range("B3").Validation.Formula1)
        Assert.True(ws.Range("B3").Validation.InCellDropdown)
        ' The old list on row 3 is gone.
        Assert.Throws(Of System.Runtime.InteropServices.COMException)(Function() ws.Range("C3").Validation.Formula1)
    End Sub

    <Fact>
    Public Sub FormatLoad_AppliesEachRange()
        Dim m = Addin.Start()
        m.sheet = Addin.Sheet(m, {Nothing}, {Nothing}, {Nothing}, {"a", "b", "c"})
        ' The textbox value "6,20,12" sets the widths of columns A, B and C in order, and D keeps
        ' 8.43. The title range gets bold and -4108, which is xlCenter. The required range A4:B4
        ' gets colour index 45, and nonessential C4 gets a fill with white bold text.
        Addin.Run(m, "tbl_Format_Load", "{""code"":0,""data"":{""title"":""A1:C1"",""paramter"":""D3"",""textbox"":""6,20,12"",""required"":""A4:B4"",""nonessential"":""C4""}}")
        Dim ws = m.sheet
        ' Arial reaches column C even on row 9, below all data, but not column D.
        Assert.Equal({"Arial", "Arial", "Calibri"}, {ws.Range("A9").Font.Name, ws.Range("C9").Font.Name, ws.Range("D9").Font.Name})
        Assert.Equal({"Bold", -4108}, {ws.Range("A1").Font.FontStyle, ws.Range("A1").HorizontalAlignment})
        ' Rows 2 and 3 are filled across columns A to C, while D2 and E3 stay white. The parameter
        ' cell D3 gets colour index 43.
        Assert.Equal({12639424.0, 12639424.0, 16777215.0}, {ws.Range("A2").Interior.Color, ws.Range("C2").Interior.Color, ws.Range("D2").Interior.Color})
        Assert.Equal({14277081.0, 16777215.0}, {ws.Range("C3").Interior.Color, ws.Range("E3").Interior.Color})
        Assert.Equal(43, ws.Range("D3").Interior.ColorIndex)
        Assert.Equal({16777215.0, True}, {ws.Range("C4").Font.Color, ws.Range("C4").Font.Bold})
        Assert.Equal({6.0, 20.0, 12.0, 8.43}, {ws.Range("A1").ColumnWidth, ws.Range("B1").ColumnWidth, ws.Range("C1").ColumnWidth, ws.Range("D1").ColumnWidth})
        Assert.Equal({45, 45}, {ws.Range("A4").Interior.ColorIndex, ws.Range("B4").Interior.ColorIndex})
        Assert.Equal(6982080.0, ws.Range("C4").Interior.Color)
    End Sub

    <Fact>
    Public Sub Format_RefusesShortIdAndReappliesTemplateFormat()
        Dim m = Addin.Start()
        ' NF01 has four characters. The first click formats nothing, leaving A1 at the default
        ' width, and raises the one refusal message checked below.
        Dim ws = Addin.Sheet(m, {Nothing}, {Nothing}, {Nothing, "NF01"}, {"区域名称", "数值"})
        Using user As New User()
            m.Btn_Format.Click()
            Assert.Equal(8.43, ws.Range("A1").ColumnWidth)
            ' With a five-character ID, the next click applies that template's format: widths 20
            ' and 12 and D3's parameter colour.
            ws.Range("B3").Value = "NF001"
            m.Btn_Format.Click()
            Assert.Equal({"DataMap For Excel: 数据模板TypeID不正确，无法执行!"}, user.Messages)
        End Using
        Assert.Equal({20.0, 12.0}, {ws.Range("A1").ColumnWidth, ws.Range("B1").ColumnWidth})
        Assert.Equal(43, ws.Range("D3").Interior.ColorIndex)
    End Sub

    <Fact>
    Public Sub DataSample_FromResourceFileElseFromService()
        Dim m = Addin.Start()
        Dim folder = Addin.ResourceFolder()
        Directory.CreateDirectory(Path.Combine(folder, "resources"))
        ' A file named after the template ID plus sampleStr.txt under resources is used instead of
        ' the service. Its values lose their spaces, as in the title load.
        File.WriteAllText(Path.Combine(folder, "resources", "GB006sampleStr.txt"), "{""code"":0,""data"":{""A5"":""1"",""D5"":"" 本地 ""}}")
        Dim ws = Addin.Sheet(m, {Nothing}, {Nothing}, {Nothing, "GB006"})
        Using user As New User()
            m.Btn_DataSample.Click()
            ' A6 is empty because only the cells listed in the file are written.
            Assert.Equal({"1", "本地", ""}, {ws.Range("A5").Text, ws.Range("D5").Text, ws.Range("A6").Text})
            ' No local file exists for NF001 here, so its sample comes from the service and fills
            ' row 6 without a message.
            ws.Range("B3").Value = "NF001"
            m.Btn_DataSample.Click()
            Assert.Empty(user.Messages)
        End Using
        Assert.Equal({"广东省", "300"}, {ws.Range("A6").Text, ws.Range("B6").Text})
    End Sub

    ' With the services down, the sample, format and template requests each show their failure.
    <Fact>
    Public Sub SampleFormatAndTemplate_ServiceDownGivesMessage()
        Dim m = Addin.Start()
        Addin.Sheet(m, {Nothing}, {Nothing}, {Nothing, "GB006"})
        DataMap.Services.ReplacementServices.Stop()
        Using user As New User()
            Try
                ' The expected text is the WebException message that a request to a stopped
                ' service gives, prefixed with the add-in's title. Capturing it keeps the test
                ' independent of the exact wording.
                Dim down = "DataMap For Excel: " & Assert.Throws(Of Net.WebException)(Function() Net.WebRequest.Create("https://dmap.example/").GetResponse()).Message
                m.Btn_DataSample.Click()
                m.Btn_Format.Click()
                m.glydtEmbed.SelectItem(0)
                ' The gallery selection asks to clear first, because B3 already holds GB006. Only
                ' then does its request fail.
                Assert.Equal({down, down, "Datamap For Excel: 当前sheet包含数据，是否清空当前sheet页内容重新生成数据模板？", down}, user.Messages)
            Finally
                ' Starting the services again in Finally keeps them available for later tests.
                DataMap.Services.ReplacementServices.Start()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DataSample_EA001_ChildRegionsRowNumbersAndShownColours()
        Dim m = Addin.Start()
        ' D3 names the province whose child regions become the sample rows.
        Dim ws = Addin.Sheet(m, {"t"}, {"s"}, {"ID", "EA001", Nothing, "浙江省"}, {"序号"})
        Using user As New User()
            m.Btn_DataSample.Click()
            Assert.Empty(user.Messages)
        End Using
        ' Eleven child regions fill rows 5 to 15 and are numbered 1 to 11 in column A.
        Assert.Equal({"1", "杭州市", "11", "丽水市"}, {ws.Range("A5").Text, ws.Range("B5").Text, ws.Range("A15").Text, ws.Range("B15").Text})
        ' C5 is the lowest value and C15 the highest, so D5 and D15 take the ends of the colour
        ' scale and D10 takes its midpoint.
        Assert.Equal({5.0, 15.0}, {ws.Range("C5").Value, ws.Range("C15").Value})
        ' Lowest red #F8696B, middle yellow #FFEB84, highest green #63BE7B.
        Assert.Equal({7039480.0, 8711167.0, 8109667.0}, {ws.Range("D5").Value, ws.Range("D10").Value, ws.Range("D15").Value})
    End Sub

    <Fact>
    Public Sub ClearData_AsksThenClearsDataRowsUnderHeaders()
        Dim m = Addin.Start()
        ' D5 lies right of the three headers in row 4.
        Dim ws = Addin.Sheet(m, {"t"}, {"s"}, {"ID", "GB006"}, {"a", "b", "c"}, {1, 2, 3, "keep"}, {4, 5, 6}, {7, 8, 9})
        Using user As New User()
            m.Btn_ClearData.Click()
            Assert.Equal({"DataMap For Excel: 当前sheet包含数据，是否清空当前sheet页正文内容？"}, user.Messages)
        End Using
        Assert.Equal(0.0, m.ExcelApp.WorksheetFunction.CountA(ws.Range("A5:C7")))
        ' Only cells under the row-4 headers from row 5 down are cleared. D5, the ID in B3 and the
        ' headers stay.
        Assert.Equal({"keep", "GB006", "c"}, {ws.Range("D5").Text, ws.Range("B3").Text, ws.Range("C4").Text})
    End Sub

    <Fact>
    Public Sub InsertMap_NamesGroupAndRenamesFreeformsFromFour()
        Dim m = Addin.Start()
        Dim folder = Addin.ResourceFolder()
        Directory.CreateDirectory(Path.Combine(folder, "emf"))
        ' BeiJing.emf is the file that the region 北京市 in D3 looks for, as the missing-file message
        ' in the next test shows for ShangHai.
        File.WriteAllBytes(Path.Combine(folder, "emf", "BeiJing.emf"), Addin.Emf(Nothing, Nothing, Nothing))
        Dim ws = Addin.Sheet(m, {Nothing}, {Nothing}, {Nothing, "EA001", Nothing, "北京市"})
        Using user As New User()
            m.Btn_InsertMap.Click()
            Assert.Empty(user.Messages)
        End Using
        Dim group As Excel.Shape = ws.Shapes.Item(1)
        Assert.Equal("BeiJing", group.Name)
        ' The pieces are renamed with the group's name plus a counter that starts at 4, giving _4
        ' to _6 for three shapes.
        Assert.Equal({"BeiJing_4", "BeiJing_5", "BeiJing_6"}, group.GroupItems.Cast(Of Excel.Shape).Select(Function(s) s.Name))
    End Sub

    <Fact>
    Public Sub InsertMap_MissingFileGivesMessageAndUnknownRegionDoesNothing()
        Dim m = Addin.Start()
        Dim folder = Addin.ResourceFolder()
        Dim ws = Addin.Sheet(m, {Nothing}, {Nothing}, {Nothing, "EA001", Nothing, "上海市"})
        Using user As New User()
            m.Btn_InsertMap.Click()
            ' 东京 has no file name of its own, so the second click adds no message and no shape.
            ws.Range("D3").Value = "东京"
            m.Btn_InsertMap.Click()
            ' The message names the expected file and the resource folder with \emf\ appended.
            Assert.Equal({"DataMap For Excel: 名为: ShangHai 的emf文件不存在，请检查本地资源文件夹 " & folder & "\emf\"}, user.Messages)
        End Using
        Assert.Equal(0, ws.Shapes.Count)
    End Sub

    <Fact>
    Public Sub SelectRegionsAndLabels_InInsertedMap()
        Dim m = Addin.Start()
        Dim folder = Addin.ResourceFolder()
        Directory.CreateDirectory(Path.Combine(folder, "emf"))
        ' Two regions and a label between them; the label becomes a text box when the map is ungrouped.
        File.WriteAllBytes(Path.Combine(folder, "emf", "BeiJing.emf"), Addin.Emf(Nothing, "东城区", Nothing))
        Dim ws = Addin.Sheet(m, {Nothing}, {Nothing}, {Nothing, "EA001", Nothing, "北京市"})
        Using user As New User()
            m.Btn_InsertMap.Click()
            ws.Shapes.Item("BeiJing").Select()
            ' With the group selected, the region button selects only the two region pieces and
            ' leaves out the label.
            m.Btn_selectGegion.Click()
            Assert.Equal({"BeiJing_4", "BeiJing_5"}, CType(m.ExcelApp.Selection.ShapeRange, System.Collections.IEnumerable).Cast(Of Excel.Shape).Select(Function(s) s.Name))
            ws.Shapes.Item("BeiJing").Select()
            ' The label text box keeps its own name, Rectangle 2, and holds 东城区.
            m.Btn_selectText.Click()
            Assert.Empty(user.Messages)
        End Using
        Assert.Equal({"Rectangle 2 东城区"}, CType(m.ExcelApp.Selection.ShapeRange, System.Collections.IEnumerable).Cast(Of Excel.Shape).Select(Function(s) s.Name & " " & s.TextFrame.Characters().Text))
    End Sub
End Class
