' AboutBox, the Tracert selection handler, and colouring an inserted map: LoadSelectEMData
' (Btn_d2emp) and LoadEMData (Btn_CarryOut in Embed mode).
Imports AddinExpress.MSO
Imports Excel = Microsoft.Office.Interop.Excel

Public Class AboutTracertAndInsertedMapTests

    <Fact>
    Public Sub About_ShowsNameAndVersion()
        Dim addinModule = Addin.Start()
        Dim shown As String = ""
        Using user As New User()
            ' The handler joins the Text of each top-level control of AboutBox with "|" and closes
            ' the form, so the click below returns. The asserts then look for the product name and
            ' the module's version string in that one joined text.
            user.OnForm("AboutBox", Sub(f)
                                        shown = String.Join("|", f.Controls.Cast(Of Control).Select(Function(c) c.Text))
                                        f.Close()
                                    End Sub)
            addinModule.Btn_About.Click()
        End Using
        Assert.Contains("DataMap For Excel", shown)
        Assert.Contains(DataMap.moduleMap.version, shown)
    End Sub

    <Fact>
    Public Sub Tracert_RefusesWithNoMapOpen()
        Dim addinModule = Addin.Start()
        Using user As New User()
            addinModule.Btn_Tracert.Click()
            ' With no map pane shown, the press gives exactly this one message and leaves the
            ' toggle unpressed.
            Assert.Equal({"DataMap For Excel: 需要打开面板显示绘图区！"}, user.Messages)
        End Using
        Assert.False(addinModule.Btn_Tracert.Pressed)
    End Sub

    <Fact>
    Public Sub Tracert_SelectingARowShowsItsTwoPoints()
        Dim addinModule = Addin.Start()
        ' Each data row holds a start point in B:C and an end point in F:G. Going by the
        ' selections below, the second row lies on row 6, from 121.3,31.1 to 121.4,31.2.
        Dim sheet = Addin.Sheet(addinModule, {"直线距离"}, {Nothing}, {"模板ID", "GB006"}, {"序号"},
                                {1, 116.1, 39.1, Nothing, Nothing, 116.2, 39.2},
                                {2, 121.3, 31.1, Nothing, Nothing, 121.4, 31.2})
        ' loginStatus is shared module state, so it is set directly here and cleared again in
        ' Finally for the tests that follow.
        DataMap.moduleMap.loginStatus = True
        Try
            addinModule.Btn_ShowMap.Click()
            addinModule.Btn_Tracert.Click()
            Dim view = addinModule.MapPane.WebBrowser
            SelectAsHost(addinModule, sheet, "B6")
            ' Selecting B6 sends one script carrying only that row's two points, [[121.3, 31.1],
            ' [121.4, 31.2]], with nothing from the first row.
            Assert.Contains("[[121.3, 31.1], [121.4, 31.2]]", view.Scripts.Last())
            Assert.DoesNotContain("116.1", view.Scripts.Last())

            ' Once signed out, a new selection must send no script, so the count taken before it
            ' stays the same.
            DataMap.moduleMap.loginStatus = False
            Dim sent = view.Scripts.Count
            SelectAsHost(addinModule, sheet, "B5")
            Assert.Equal(sent, view.Scripts.Count)
        Finally
            DataMap.moduleMap.loginStatus = False
        End Try
    End Sub

    <Fact>
    Public Sub D2emp_ColoursTheSelectedMapFromColumnD()
        Using user As New User()
            Dim addinModule = InsertedMap()
            Dim sheet As Excel.Worksheet = addinModule.ExcelApp.ActiveSheet
            sheet.Shapes.Item("BeiJing").Select()
            addinModule.Btn_d2emp.Click()
            Assert.Empty(user.Messages)
            ' The values 255 and 65280 come from column D of the two data rows. The third polygon
            ' has no row and is expected at 16777215, white.
            Assert.Equal({255, 65280, 16777215}, {4, 5, 6}.Select(Function(n) sheet.Shapes.Item("BeiJing_" & n).Fill.ForeColor.RGB))
        End Using
        ' Resets the shared FilePath so that later tests don't inherit this test's resource
        ' folder.
        DataMap.moduleMap.FilePath = ""
    End Sub

    <Fact>
    Public Sub LoadEMData_ColoursTheMapNamedInD3()
        DataMap.moduleMap.loginStatus = True
        Try
            Using user As New User()
                Dim addinModule = InsertedMap()
                addinModule.Type_eMbed.Click()
                addinModule.sheet = addinModule.ExcelApp.ActiveSheet
                ' D3 is the fourth cell of the template row, 北京市. LoadEMData is run with that text
                ' only after the Embed button and the module's sheet field are set.
                Addin.Run(addinModule, "LoadEMData", addinModule.sheet.Range("D3").Text)
                Assert.Empty(user.Messages)
                Assert.Equal({255, 65280}, {4, 5}.Select(Function(n) addinModule.sheet.Shapes.Item("BeiJing_" & n).Fill.ForeColor.RGB))
            End Using
        Finally
            DataMap.moduleMap.loginStatus = False
            ' Puts the shared type back to aMap after the Embed click, with the other shared
            ' values, so the following tests start from them.
            DataMap.moduleMap.Type_Base = "aMap"
            DataMap.moduleMap.FilePath = ""
        End Try
    End Sub

    ' Selects the range and raises the module's application event, as the host's "select" does.
    Private Sub SelectAsHost(addinModule As DataMap.DataMapAddin, sheet As Excel.Worksheet, address As String)
        Dim target = sheet.Range(address)
        target.Select()
        ' Each ADXExcelAppEvents component in the module's container raises SheetSelectionChange
        ' with this sheet and range, which is how the Tracert handler is reached.
        For Each events In addinModule.GetContainer().Components.OfType(Of ADXExcelAppEvents)()
            events.RaiseSheetSelectionChange(sheet, target)
        Next
    End Sub

    ' An EA001 sheet for 北京市 with two data rows (D: red, green), and its map inserted from a
    ' hand-made EMF of three polygons in <FilePath>\emf\BeiJing.emf.
    Private Function InsertedMap() As DataMap.DataMapAddin
        Dim addinModule = Addin.Start()
        Dim folder = Addin.ResourceFolder()
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "emf"))
        ' The EMF must exist under emf in the resource folder before Btn_InsertMap is pressed,
        ' since the insert reads BeiJing.emf from there.
        IO.File.WriteAllBytes(IO.Path.Combine(folder, "emf", "BeiJing.emf"), Addin.Emf(Nothing, Nothing, Nothing))
        Addin.Sheet(addinModule, {"区域地图"}, {"说明"}, {"模板ID", "EA001", Nothing, "北京市"}, {"序号", "区域", "值", "颜色"},
                    {1, "东城区", 1, 255}, {2, "西城区", 2, 65280})
        addinModule.Btn_InsertMap.Click()
        Return addinModule
    End Function
End Class
