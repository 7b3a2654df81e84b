' Ribbon handlers for the map add-in. Two of them reset the web map shown in either a floating map
' window or a task pane, one inserts a region's EMF outline picture into the active sheet, and one
' selects the rectangle shapes inside a selected group. The map handlers first point the shared
' WebBrowser field at whichever host is in use, then run script in it keyed on Type_Base, taking
' the theme from Amap_Style. Map insertion reads the region name from cell D3, turns it into a
' file name via EmfMapName and looks for that file in the emf subfolder of FilePath. Each handler
' shows exceptions in a message box rather than letting them reach Excel.
Imports AddinExpress.XL
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop

Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.Excel

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

#Region " Designer generated code "
#End Region

    ''' <summary>
    ''' Runs only when a map host is shown, since the script needs a live page. On a bMap base
    ''' overlays are cleared in place; on aMap the whole map object is rebuilt.
    ''' </summary>
    Private Sub Btn_MapClear_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_MapClear.OnClick
        If Not (Btn_ShowMap.Pressed Or Btn_MapWin.Pressed) Then
            MsgBox("需要打开面板显示绘图区！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        End If
        Try

            ' Btn_MapWin pressed means the floating window hosts the map; otherwise the task pane
            ' instance supplies the browser, and the shared MapPane and WebBrowser fields are
            ' updated.
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                WebBrowser = MapPane.WebBrowser
            End If

            Select Case [Type_Base]
                Case "aMap"
                    ' Zoom and centre are read before destroy so the new map reopens at the same
                    ' view, e.g. zoom 11 at 120.5, 30.2 yields "zoom:11,center: [120.5, 30.2]" in
                    ' the script.
                    Dim zoom As Integer = WebBrowser.EvalScript("map.getZoom();")
                    Dim lng As Double = WebBrowser.EvalScript("map.getCenter().getLng();")
                    Dim lat As Double = WebBrowser.EvalScript("map.getCenter().getLat();")
                    ' Destroying and recreating drops every overlay at once; the map-type control
                    ' and the theme chosen in Gly_aTheme are added again because the new map
                    ' object starts without them.
                    WebBrowser.EvalScript("map.destroy();
         map = new AMap.Map('main', {resizeEnable: true,rotateEnable: true,zoom:" & zoom & ",center: [" & lng & ", " & lat & "]});map.addControl(maptype = new AMap.MapType());map.setMapStyle(" & Amap_Style() & ");
        ")
                Case "bMap"
                    WebBrowser.EvalScript("map.clearOverlays();")

            End Select
            ' The measuring and zoom toggles are unpressed so the ribbon shows no tool as active
            ' after the map is reset.
            Btn_MLngLat.Pressed = False
            Btn_Distance.Pressed = False
            Btn_Area.Pressed = False
            Btn_Zoom.Pressed = False
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
        End Try
    End Sub
    Private Function Amap_Style() As String
        Select Case Gly_aTheme.SelectedItemIndex
            Case 0
                Return "'amap://styles/normal'"
            Case 1
                Return "'amap://styles/dark'"
            Case 2
                Return "'amap://styles/light'"
            Case 3
                Return "'amap://styles/fresh'"
            Case 4
                Return "'amap://styles/grey'"
            Case 5
                Return "'amap://styles/graffiti'"
            Case 6
                Return "'amap://styles/whitesmoke'"
            Case 7
                Return "'amap://styles/macaron'"
            Case 8
                Return "'amap://styles/blue'"
            Case 9
                Return "'amap://styles/darkblue'"
            Case 10
                Return "'amap://styles/wine'"
            Case 11
                Return "'amap://styles/ca8f4a5f17f4cca51de986815e91346b'"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Rebuilds the aMap map in 3D or 2D at its current zoom and centre; other base types change
    ''' nothing on the page. No host check is made first, so a missing pane surfaces through the
    ''' Catch.
    ''' </summary>
    Private Sub Btn_3D_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_3D.OnClick
        Try

            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                WebBrowser = MapPane.WebBrowser
            End If

            Select Case [Type_Base]
                Case "aMap"
                    Dim zoom As Integer = WebBrowser.EvalScript("map.getZoom();")
                    Dim lng As Double = WebBrowser.EvalScript("map.getCenter().getLng();")
                    Dim lat As Double = WebBrowser.EvalScript("map.getCenter().getLat();")
                    ' The button's current pressed state picks the view: pressed gives the tilted
                    ' 3D view with pitch 56, unpressed goes back to a flat 2D map.
                    If Btn_3D.Pressed = True Then
                        WebBrowser.EvalScript("map.destroy();
         map = new AMap.Map('main', {viewMode: '3D',pitch: 56,resizeEnable: true,zoom:" & zoom & ",center: [" & lng & ", " & lat & "]});map.addControl(maptype = new AMap.MapType());map.setMapStyle(" & Amap_Style() & ");
        ")
                    Else
                        WebBrowser.EvalScript("map.destroy();
         map = new AMap.Map('main', {viewMode: '2D', resizeEnable: true,zoom:" & zoom & ",center: [" & lng & ", " & lat & "]});map.addControl(maptype = new AMap.MapType());map.setMapStyle(" & Amap_Style() & ");
        ")
                    End If

            End Select
            Btn_MLngLat.Pressed = False
            Btn_Distance.Pressed = False
            Btn_Area.Pressed = False
            Btn_Zoom.Pressed = False
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
        End Try
    End Sub
    ''' <summary>
    ''' Inserts the region's EMF picture, ungroups it into shapes, names the group after the file
    ''' and renames its freeform pieces with a numbered suffix.
    ''' </summary>
    Private Sub Btn_InsertMap_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_InsertMap.OnClick
        Try
            Dim ProName, ProValue, Pro_Name As String
            ' Numbering of renamed freeforms starts at 4, so the first one becomes e.g. BeiJing_4.
            Dim freeformNum As Integer = 4
            ' Excel rejects object-model calls while a cell is being edited, so the handler stops
            ' before touching the sheet.
            If IsEditing() Then
                MsgBox("当Excel单元格处于编辑状态，无法执行操作！", vbOKOnly, "DataMap For Excel")
                Exit Sub
            End If
            If FilePath = "" Then
                MsgBox("需到【账户】-【用户参数】设置资源文件夹！", vbOKOnly, "DataMap For Excel")
                Exit Sub
            End If
            sheet = ExcelApp.ActiveSheet
            ' D3 holds the region name; a blank cell ends the handler without any message.
            Dim regionName As String = sheet.Range("D3").Text

            If regionName = "" Then
                Exit Sub
            End If
            Dim shp1 As Object

            ' A region with no entry in EmfMapName also ends quietly.
            Pro_Name = EmfMapName(regionName)
            If Pro_Name = "" Then
                Exit Sub
            End If

            ' With D3 = 浙江省 the file looked for is FilePath & "\emf\ZheJiang.emf".
            If My.Computer.FileSystem.FileExists(FilePath & "\emf\" & Pro_Name & ".emf") Then
                ' Selecting the new picture makes it the Selection that the ungroup below works
                ' on.
                ExcelApp.ActiveSheet.Pictures.Insert(FilePath & "\emf\" & Pro_Name & ".emf").Select()
            Else
                MsgBox("名为: " & Pro_Name & " 的emf文件不存在，请检查本地资源文件夹 " & FilePath & "\emf\", vbOKOnly, "DataMap For Excel")
                Exit Sub
            End If

            shp1 = ExcelApp.Selection.ShapeRange.Ungroup() '取消组合， 不然无法执行下面的代码， 也可以执行完下面的代码后再取消组合也可

            ' The ungroup result is treated as a group: it takes the file name and its GroupItems
            ' are walked.
            shp1.name = Pro_Name

            For Each shp2 In shp1.GroupItems
                ' Only items whose names contain Freeform or 任意多边形 are renamed, in group order,
                ' e.g. BeiJing_4, BeiJing_5; other items keep their names and do not advance the
                ' counter.
                If InStr(shp2.Name, "Freeform") > 0 Or InStr(shp2.Name, "任意多边形") > 0 Then
                    shp2.Name = Pro_Name & "_" & freeformNum
                    freeformNum = freeformNum + 1
                End If
                ' Lets pending window messages run on each item so Excel stays responsive over
                ' large groups.
                System.Windows.Forms.Application.DoEvents()
            Next
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
        End Try

    End Sub

    ''' <summary>
    ''' The EMF map file name (without .emf) of a D3 region name, or "" when the region has no map
    ''' file. Btn_InsertMap and LoadEMData share this table.
    ''' </summary>
    Private Function EmfMapName(ByVal regionName As String) As String
        Dim ProName, ProValue, Pro_Name As String
        ' Matching is exact on the cell text. Autonomous and special regions are matched by their
        ' short form (广西, not 广西壮族自治区), and 山西省 and 陕西省 map to distinct files, ShanXi1 and
        ' ShanXi3.
        Select Case regionName
            Case "安徽省"
                ProName = "安徽省"
                ProValue = 1
                Pro_Name = "AnHui"
            Case "澳门"
                ProName = "澳门"
                ProValue = 1
                Pro_Name = "AoMen"
            Case "北京市"
                ProName = "北京市"
                ProValue = 2
                Pro_Name = "BeiJing"
            Case "中国"
                ProName = "中国"
                ProValue = 1
                Pro_Name = "China"
            Case "重庆市"
                ProName = "重庆市"
                ProValue = 2
                Pro_Name = "ChongQing"
            Case "福建省"
                ProName = "福建省"
                ProValue = 1
                Pro_Name = "FuJian"
            Case "甘肃省"
                ProName = "甘肃省"
                ProValue = 1
                Pro_Name = "GanSu"
            Case "广东省"
                ProName = "广东省"
                ProValue = 1
                Pro_Name = "GuangDong"
            Case "广西"
                ProName = "广西壮族自治区"
                ProValue = 1
                Pro_Name = "GuangXi"
            Case "贵州省"
                ProName = "贵州省"
                ProValue = 1
                Pro_Name = "GuiZhou"
            Case "海南省"
                ProName = "海南省"
                ProValue = 1
                Pro_Name = "HaiNan"
            Case "河北省"
                ProName = "河北省"
                ProValue = 1
                Pro_Name = "HeBei"
            Case "黑龙江省"
                ProName = "黑龙江省"
                ProValue = 1
                Pro_Name = "HeiLongJiang"
            Case "河南省"
                ProName = "河南省"
                ProValue = 1
                Pro_Name = "HeNan"
            Case "湖北省"
                ProName = "湖北省"
                ProValue = 1
                Pro_Name = "HuBei"
            Case "湖南省"
                ProName = "湖南省"
                ProValue = 1
                Pro_Name = "HuNan"
            Case "江苏省"
                ProName = "江苏省"
                ProValue = 1
                Pro_Name = "JiangSu"
            Case "江西省"
                ProName = "江西省"
                ProValue = 1
                Pro_Name = "JiangXi"
            Case "吉林省"
                ProName = "吉林省"
                ProValue = 1
                Pro_Name = "JiLin"
            Case "辽宁省"
                ProName = "辽宁省"
                ProValue = 1
                Pro_Name = "LiaoNing"
            Case "内蒙古"
                ProName = "内蒙古自治区"
                ProValue = 1
                Pro_Name = "NeiMengGu"
            Case "宁夏"
                ProName = "宁夏回族自治区"
                ProValue = 1
                Pro_Name = "NingXia"
            Case "青海省"
                ProName = "青海省"
                ProValue = 1
                Pro_Name = "QingHai"
            Case "山东省"
                ProName = "山东省"
                ProValue = 1
                Pro_Name = "ShanDong"
            Case "上海市"
                ProName = "上海市"
                ProValue = 2
                Pro_Name = "ShangHai"
            Case "山西省" ' only 一区
                ProName = "山西省"
                ProValue = 1
                Pro_Name = "ShanXi1"
            Case "陕西省" ' 三区
                ProName = "陕西省"
                ProValue = 1
                Pro_Name = "ShanXi3"
            Case "四川省"
                ProName = "四川省"
                ProValue = 1
                Pro_Name = "SiChuan"
            Case "天津市"
                ProName = "天津市"
                ProValue = 1
                Pro_Name = "TianJin"
            Case "香港"
                ProName = "香港特别行政区"
                ProValue = 1
                Pro_Name = "XiangGang"
            Case "新疆"
                ProName = "新疆维吾尔自治区"
                ProValue = 1
                Pro_Name = "XinJiang"
            Case "西藏"
                ProName = "西藏自治区"
                ProValue = 1
                Pro_Name = "XiZang"
            Case "云南省"
                ProName = "云南省"
                ProValue = 1
                Pro_Name = "YunNan"
            Case "浙江省"
                ProName = "浙江省"
                ProValue = 1
                Pro_Name = "ZheJiang"
            Case Else
                Return ""

        End Select
        ' Only a matched case reaches here, so Pro_Name is always set.
        Return Pro_Name
    End Function

    ''' <summary>
    ''' Narrows a selected group to its rectangle shapes and selects them as one range.
    ''' </summary>
    Private Sub Btn_selectText_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_selectText.OnClick
        Try
            sheet = ExcelApp.ActiveSheet
            If FilePath = "" Then
                MsgBox("需到【账户】-【用户参数】设置资源文件夹！", vbOKOnly, "DataMap For Excel")
                Exit Sub
            End If
            Type_ID = sheet.Range("B3").Text
            ' Only sheets whose B3 reads EA001 are handled; others end silently.
            If Type_ID <> "EA001" Then
                Exit Sub
            End If
            Dim shp_group_num As Integer

            ' The selection must be a grouped shape; otherwise reading GroupItems throws and the
            ' Catch reports it.
            shp_group_num = ExcelApp.Selection.ShapeRange.GroupItems.Count
            If shp_group_num = 0 Then
                Exit Sub
            End If
            Dim name_Array() As String
            ' The array gets one more slot than there are items; with 5 items and 3 rectangles, n
            ' ends at 3 and the array is cut to indexes 0 to 2.
            ReDim name_Array(shp_group_num)
            Dim shp1 As Excel.Shape
            Dim i As Integer = 1
            Dim n As Integer = 0
            ' The rectangles' names fill the array from index 0 with no gaps, and the array is then
            ' cut to their number, so no empty name reaches the lookup.
            For i = 1 To shp_group_num
                shp1 = ExcelApp.Selection.ShapeRange.GroupItems(i)
                If InStr(shp1.Name, "Rectangle") > 0 Then
                    name_Array(n) = shp1.Name
                    n = n + 1
                End If
                System.Windows.Forms.Application.DoEvents()
            Next
            ReDim Preserve name_Array(n - 1)

            ' The sheet's Shapes.Range accepts an array of names, so all the rectangles are
            ' selected together by name.
            sheet.Shapes.Range(name_Array).Select()
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
        End Try

    End Sub
End Class
