' Drives the ribbon controls that act on the map view. Each map handler checks that the task pane
' or the separate map window is showing and copies that view's WebBrowser into the shared
' WebBrowser field; the window wins when both buttons are pressed. It then runs JavaScript in that
' page, choosing between the "aMap" and "bMap" script sets by moduleMap.Type_Base. Toggle buttons
' read their own Pressed state to decide between starting a tool and closing it. The closing
' scripts depend on globals (mouseTool, myDrag, ruler, myDis, geom) that the matching start script
' created in the same page, which is why Btn_Reload clears every toggle after reloading. Other
' buttons open forms, each guarded by a moduleMap status flag.
Imports AddinExpress.MSO
Imports AddinExpress.XL
Imports EO.WebBrowser
Imports Microsoft.Office.Interop.Excel


Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule



    ''' <summary>
    ''' Toggles rectangle zoom-in on the map; the pressed state after the click decides whether the
    ''' tool is started or closed.
    ''' </summary>
    Private Sub Btn_Zoom_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles Btn_Zoom.OnClick


        ' With no view open, the button is unpressed again so the ribbon does not show a tool as
        ' active with nothing to act on.
        If Btn_ShowMap.Pressed = False And Btn_MapWin.Pressed = False Then
            Btn_Zoom.Pressed = False
            MsgBox("需要打开面板显示绘图区！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        Else
            ' When both the window and the pane are pressed, this test sends the script to the
            ' window's view.
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                WebBrowser = MapPane.WebBrowser
            End If
        End If

        ' Declares mouseTool as a page global so the release branch can reach the same instance
        ' through mouseTool.close(true).
        Dim StrScriptsaMap = "var mouseTool;
var rectOptions = {
        strokeStyle: 'dashed',
        strokeColor: '#FF33FF',
        fillColor: '#FF99FF',
        fillOpacity: 0.5,
        strokeOpacity: 1,
        strokeWeight: 2
    };
    map.plugin(['AMap.MouseTool'], function() {
        mouseTool = new AMap.MouseTool(map);
        mouseTool.rectZoomIn(rectOptions);     
    });"
        ' The bMap variant keeps its tool in the global myDrag, which the release branch closes.
        Dim StrScriptbMap = "
var myDrag = new BMapLib.RectangleZoom(map, {
		followText: '拖拽鼠标进行操作'
	});
	myDrag.open(); 
"

        Try
            ' Pressed already holds the state after the click: True means the user just turned the
            ' tool on.
            If Btn_Zoom.Pressed = True Then
                ' A Type_Base other than "aMap" or "bMap" matches no case, so no script runs.
                Select Case moduleMap.Type_Base
                    Case "aMap"
                        WebBrowser.EvalScript(StrScriptsaMap)
                    Case "bMap"
                        WebBrowser.EvalScript(StrScriptbMap)
                End Select
            Else
                ' These close calls assume the start script ran earlier in the same page load; a
                ' reload in between removes the global they name.
                Select Case moduleMap.Type_Base
                    Case "aMap"
                        WebBrowser.EvalScript("mouseTool.close(true);")
                    Case "bMap"
                        WebBrowser.EvalScript("myDrag.close();")
                End Select
            End If
        Catch ex As Exception
            ' Script or view errors are reported to the user and the button keeps whatever pressed
            ' state it had.
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try


    End Sub
    ''' <summary>
    ''' Opens the icon table form only while moduleMap.tblIconStatus is False; this handler never
    ''' sets the flag.
    ''' </summary>
    Private Sub Btn_GlyMarkers_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles Btn_GlyMarkers.OnClick
        ' Caches the active sheet in the shared sheet field before the form opens.
        sheet = ExcelApp.ActiveSheet
        If moduleMap.tblIconStatus = False Then
            tbl_Icons = New tbl_Icons
            tbl_Icons.Show()
        End If
    End Sub
    ''' <summary>
    ''' Opens the sharing form unless moduleMap.shareWinStatus already reports it as open, and may
    ''' first show a data-upload warning.
    ''' </summary>
    Private Sub Btn_Sharing_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles Btn_Sharing.OnClick
        If moduleMap.shareWinStatus = True Then
            Exit Sub
        Else
            Try
                ' GetSetting reads the saved preference as a string, with "" when nothing is
                ' stored. A value that cannot be converted throws, and the Catch then defaults to
                ' showing the warning.
                moduleMap.ShowWarningStatus = GetSetting("DataMap", "default", "WarningStatus", "")
            Catch ex As Exception
                moduleMap.ShowWarningStatus = True
            End Try

            ' If the warning is enabled, the user must confirm before the form opens.
            If moduleMap.ShowWarningStatus = True Then
                ' With vbOKCancel, MsgBox returns vbOK only for OK. Any other answer leaves without
                ' opening the sharing form.
                If MsgBox("数据安全警告：" _
                          & vbCrLf _
                          & vbCrLf _
                          & "分享将会本地sheet页面的数据上传到服务器生成网页链接，获得该链接的任何用户均可访问该网页，同意选择【确定】，不同意选择【取消】", vbOKCancel, "Datamap For Excel") = vbOK Then
                    tbl_Sharing = New tbl_Sharing
                    tbl_Sharing.Show()
                Else
                    Exit Sub
                End If

            Else
                ' If the warning is disabled in the saved setting, the form opens directly.
                tbl_Sharing = New tbl_Sharing
                tbl_Sharing.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' ShowDialog makes the update-info form modal, so the ribbon waits until it closes.
    ''' </summary>
    Private Sub Btn_NewVersion_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles Btn_NewVersion.OnClick
        Dim moduleUpdate As New tbl_updateInfo
        moduleUpdate.ShowDialog()

    End Sub
    Private Sub Btn_SetColor_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles Btn_SetColor.OnClick

        Try
            ' colorSelectStatus guards against opening a second color form; nothing here sets it.
            If moduleMap.colorSelectStatus = False Then
                ColorSelect = New ColorSelect
                ColorSelect.Show()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try

    End Sub

    Private Sub Btn_Reglimited_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_Reglimited.OnClick

        Try
            ' The region form is held only in a local, so this handler keeps no reference to it
            ' after Show returns.
            If moduleMap.tblRegionLStatus = False Then
                Dim tblRegionL As New tbl_RegionL
                tblRegionL.Show()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Opens the purchase form modally, in the same way as the update form.
    ''' </summary>
    Private Sub Btn_Purchase_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles Btn_Purchase.OnClick
        Dim moduleUpdate As New tbl_Purchase
        moduleUpdate.ShowDialog()
    End Sub
    ''' <summary>
    ''' Reapplies the chart with the ECharts theme chosen in the gallery.
    ''' </summary>
    Private Sub glyTheme_OnAction(ByVal sender As Object, ByVal Control As AddinExpress.MSO.IRibbonControl, ByVal selectedId As String, ByVal selectedIndex As Integer) Handles glyTheme.OnAction
        ' Refuses to act while Excel is editing a cell.
        If IsEditing() = True Then
            MsgBox("当Excel单元格处于编辑状态，无法执行操作！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        End If

        If Btn_ShowMap.Pressed = False And Btn_MapWin.Pressed = False Then
            MsgBox("需要打开面板显示绘图区！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        End If

        ' Disposes the existing chart and re-creates it on element 'main' with the theme name,
        ' then reapplies the stored option with notMerge so the whole option replaces the old one.
        ' The script does nothing if myChart is not set. For example, index 1 gives
        ' echarts.init(..., 'dark').
        Dim StrScriptTheme = "if (myChart) {
    myChart.dispose();
    myChart = echarts.init(document.getElementById('main'), '" & ThemeDes(glyTheme.SelectedItemIndex) & "');
    myChart.setOption(option, {
        notMerge: true
    });}
        "

        ' The view is chosen inside the Try, so a missing pane instance is swallowed with the
        ' other errors.
        Try
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                WebBrowser = MapPane.WebBrowser
            End If
            WebBrowser.EvalScript(StrScriptTheme)
        Catch ex As Exception
            ' Failures are ignored without a message.
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Maps a gallery index to a theme name: 0 to 13 return fixed names (5 gives "roma"), and any
    ''' other index falls to "Default".
    ''' </summary>
    Private Function ThemeDes(ByVal Pos As Integer) As String
        Select Case Pos
            Case 0
                Return "default"
            Case 1
                Return "dark"
            Case 2
                Return "vintage"
            Case 3
                Return "macarons"
            Case 4
                Return "infographic"
            Case 5
                Return "roma"
            Case 6
                Return "shine"
            Case 7
                Return "chalk"
            Case 8
                Return "essos"
            Case 9
                Return "halloween"
            Case 10
                Return "purple-passion"
            Case 11
                Return "walden"
            Case 12
                Return "westeros"
            Case 13
                Return "wonderland"
            Case Else
                Return "Default"
        End Select
    End Function

    ''' <summary>
    ''' Toggles a click-to-capture mode in which each map click drops a marker and sends its
    ''' longitude and latitude back into the sheet through WebView_JSgeoMAddress.
    ''' </summary>
    Private Sub Btn_MLngLat_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles Btn_MLngLat.OnClick
        If IsEditing() = True Then
            Btn_MLngLat.Pressed = False
            MsgBox("当Excel单元格处于编辑状态，无法执行操作！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        End If

        If Btn_ShowMap.Pressed = False And Btn_MapWin.Pressed = False Then
            Btn_MLngLat.Pressed = False
            MsgBox("需要打开面板显示绘图区！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        Else
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                WebBrowser = MapPane.WebBrowser
            End If
        End If

        ' Both scripts store the click handler in the global geom, so the off script can remove
        ' exactly the listener that was added.
        Select Case moduleMap.Type_Base
            Case "aMap"
                ' On each click the aMap script adds a marker at e.lnglat and calls
                ' geoMAddress(lng, lat); it also switches the cursor to a crosshair while the mode
                ' is on.
                Dim StrScriptsaMap = "var geom = function(e) {new AMap.Marker({map: map,position: e.lnglat});geoMAddress(e.lnglat.getLng(), e.lnglat.getLat());};map.on('click',geom);map.setDefaultCursor('crosshair');"
                Dim StrScriptsaMapoff = "map.off('click', geom);map.setDefaultCursor('pointer');"
                If Btn_MLngLat.Pressed = True Then
                    ' For aMap the callback is registered only when the mode is switched on, and
                    ' before the script that calls it runs.
                    WebBrowser.RegisterJSExtensionFunction("geoMAddress", New JSExtInvokeHandler(AddressOf WebView_JSgeoMAddress))
                    WebBrowser.EvalScript(StrScriptsaMap)

                Else
                    WebBrowser.EvalScript(StrScriptsaMapoff)
                End If


            Case "bMap"
                Dim StrScriptbMap = "var geom = function(e) {var marker = new BMap.Marker(e.point);map.addOverlay(marker);geoMAddress(e.point.lng, e.point.lat);};map.addEventListener('click', geom);map.setDefaultCursor('crosshair');"
                Dim StrScriptbMapoff = "map.removeEventListener('click', geom);map.setDefaultCursor('pointer');"
                ' For bMap the callback is registered on every click, both on and off.
                WebBrowser.RegisterJSExtensionFunction("geoMAddress", New JSExtInvokeHandler(AddressOf WebView_JSgeoMAddress))
                If Btn_MLngLat.Pressed = True Then
                    WebBrowser.EvalScript(StrScriptbMap)
                Else
                    WebBrowser.EvalScript(StrScriptbMapoff)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs when the page calls geoMAddress. Argument 0 is longitude and argument 1 is latitude,
    ''' and both are converted with CDbl.
    ''' </summary>
    Private Sub WebView_JSgeoMAddress(sender As Object, e As JSExtInvokeArgs)
        ' Refreshes the cached sheet so cell writes target the sheet active at the time of the map
        ' click.
        sheet = ExcelApp.ActiveSheet
        Dim lng As Double = CDbl(e.Arguments(0))
        Dim lat As Double = CDbl(e.Arguments(1))

        ' Ignores calls that arrive after the button has been released.
        If Btn_MLngLat.Pressed = True Then

        Else
            Exit Sub
        End If

        Try
            Dim activRow As Integer
            Dim activCol As Integer
            ' For Type_ID "GA006" both values go into one cell as "lng,lat", and the selection
            ' moves one column right. For example, 116.4 and 39.9 are written as "116.4,39.9".
            If moduleMap.Type_ID = "GA006" Then
                activRow = ExcelApp.ActiveCell.Row
                activCol = ExcelApp.ActiveCell.Column
                ExcelApp.ActiveCell.Value() = CStr(lng) & "," & CStr(lat)
                sheet.Cells(activRow, activCol + 1).select
            Else
                ' Otherwise longitude goes in the active cell and latitude in the cell to its
                ' right, laid out as two columns.
                activRow = ExcelApp.ActiveCell.Row
                activCol = ExcelApp.ActiveCell.Column


                ' Compares the displayed Text of both cells, so only cells that show as blank are
                ' written.
                If ExcelApp.ActiveCell.Text = "" And
                    sheet.Cells(activRow, activCol + 1).text = "" Then
                    ExcelApp.ActiveCell.Value() = lng
                    sheet.Cells(activRow, activCol + 1).Value() = lat
                Else
                    ' Stops rather than overwrite existing content; the selection stays where it
                    ' was.
                    MsgBox("相邻两列列单元不为空，有覆盖当前内容的风险，请更换重写选择位置！")
                    Exit Sub
                End If

                ' Moves down one row in the same column, so successive clicks fill consecutive
                ' rows.
                sheet.Cells(activRow + 1, activCol).select
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Toggles area measurement using the aMap MouseTool.
    ''' </summary>
    Private Sub Btn_Area_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles Btn_Area.OnClick

        If Btn_ShowMap.Pressed = False And Btn_MapWin.Pressed = False Then
            Btn_Area.Pressed = False
            MsgBox("需要打开面板显示绘图区！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        Else
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                WebBrowser = MapPane.WebBrowser
            End If
        End If
        ' Creates a new mouseTool global. This is the same name the zoom tool uses, so starting
        ' one replaces the other's reference. The draw listener only reads e.obj.
        Dim StrScriptsaArea = "var mouseTool;map.plugin(['AMap.MouseTool'], function() {
        mouseTool = new AMap.MouseTool(map);
        //鼠标工具插件添加draw事件监听
        AMap.event.addListener(mouseTool, 'draw', function callback(e) {
            var eObject = e.obj;//obj属性就是鼠标事件完成所绘制的覆盖物对象。
        });
        mouseTool.measureArea();  //调用鼠标工具的面积量测功能
    });"


        Try
            If Btn_Area.Pressed = True Then

                WebBrowser.EvalScript(StrScriptsaArea)
            Else
                ' close(true) acts on whichever tool currently sits in the mouseTool global.
                WebBrowser.EvalScript("mouseTool.close(true)")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Toggles distance measurement with the ranging tool for aMap or the distance tool for bMap.
    ''' </summary>
    Private Sub Btn_Distance_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles Btn_Distance.OnClick
        If Btn_ShowMap.Pressed = False And Btn_MapWin.Pressed = False Then
            Btn_Distance.Pressed = False
            MsgBox("需要打开面板显示绘图区！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        Else
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                WebBrowser = MapPane.WebBrowser
            End If
        End If
        ' The 'End' listener turns the ruler off after one measurement finishes, while the ribbon
        ' button stays pressed until it is clicked again.
        Dim StrScriptsaDistance = "var ruler; map.plugin(['AMap.RangingTool'], function() {
        ruler = new AMap.RangingTool(map);
        AMap.event.addListener(ruler, 'End', function(e) {
        ruler.turnOff();
        });
        ruler.turnOn();})"
        ' The bMap tool is kept in the global myDis for the release branch.
        Dim StrScriptbMapDistance = "
var myDis = new BMapLib.DistanceTool(map);myDis.open();
"
        Try
            If Btn_Distance.Pressed = True Then
                Select Case moduleMap.Type_Base
                    Case "aMap"
                        WebBrowser.EvalScript(StrScriptsaDistance)
                    Case "bMap"
                        WebBrowser.EvalScript(StrScriptbMapDistance)
                End Select
            Else
                Select Case moduleMap.Type_Base
                    Case "aMap"
                        ' turnOff on a ruler that is already off is what runs when the user
                        ' releases the button after a completed measurement.
                        WebBrowser.EvalScript("ruler.turnOff();")
                    Case "bMap"
                        WebBrowser.EvalScript("myDis.close();")
                End Select
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Caches the active sheet and then calls tbl_Data with "EA001"; the selected gallery item is
    ''' not passed.
    ''' </summary>
    Private Sub glydtEmbed_OnAction(ByVal sender As Object, ByVal Control As AddinExpress.MSO.IRibbonControl, ByVal selectedId As String, ByVal selectedIndex As Integer) Handles glydtEmbed.OnAction

        sheet = ExcelApp.ActiveSheet
        tbl_Data("EA001")
    End Sub

    ''' <summary>
    ''' Reloads the current view's page and resets the ribbon to match the fresh page.
    ''' </summary>
    Private Sub Btn_Reload_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles Btn_Reload.OnClick
        If Btn_ShowMap.Pressed = False And Btn_MapWin.Pressed = False Then
            MsgBox("需要打开面板显示绘图区！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        Else
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                WebBrowser = MapPane.WebBrowser
            End If
        End If

        Try
            ' A reload discards every page global the tool scripts created, so the toggles below
            ' are cleared to keep their later release branches from running against a fresh page.
            WebBrowser.Reload()
            Btn_Zoom.Pressed = False
            Btn_Distance.Pressed = False
            Btn_Area.Pressed = False
            Btn_MLngLat.Pressed = False
            ' Only the gallery selection is reset to 0; no style script is sent.
            Gly_aTheme.SelectedItemIndex = 0
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Applies a base map style to the aMap view, chosen by gallery index.
    ''' </summary>
    Private Sub Gly_aTheme_OnAction(ByVal sender As System.Object, ByVal Control As AddinExpress.MSO.IRibbonControl, ByVal selectedId As String, ByVal selectedIndex As System.Int32) Handles Gly_aTheme.OnAction
        If Btn_ShowMap.Pressed = False And Btn_MapWin.Pressed = False Then

            MsgBox("需要打开面板显示绘图区！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        Else
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                WebBrowser = MapPane.WebBrowser
            End If
        End If


        Try

            ' The three custom style IDs are re-read on every selection, so a newly saved ID takes
            ' effect without restarting.
            moduleMap.MapStyle1 = GetSetting("DataMap", "default", "MapStyle1", "")
            moduleMap.MapStyle2 = GetSetting("DataMap", "default", "MapStyle2", "")
            moduleMap.MapStyle3 = GetSetting("DataMap", "default", "MapStyle3", "")

            ' Indexes 0 to 11 first remove the tile layer if present and then set a built-in
            ' style. Index 12 adds that tile layer, and indexes 13 to 15 use the saved custom IDs.
            Select Case Gly_aTheme.SelectedItemIndex
                Case 0
                    WebBrowser.EvalScript("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/normal');")
                Case 1
                    WebBrowser.EvalScript("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/dark');")
                Case 2
                    WebBrowser.EvalScript("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/light');")
                Case 3
                    WebBrowser.EvalScript("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/fresh');")
                Case 4
                    WebBrowser.EvalScript("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/grey');")
                Case 5
                    WebBrowser.EvalScript("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/graffiti');")
                Case 6
                    WebBrowser.EvalScript("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/whitesmoke');")
                Case 7
                    WebBrowser.EvalScript("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/macaron');")
                Case 8
                    WebBrowser.EvalScript("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/blue');")
                Case 9
                    WebBrowser.EvalScript("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/darkblue');")
                Case 10
                    WebBrowser.EvalScript("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/wine');")
                Case 11
                    WebBrowser.EvalScript("if (googleLayer) {map.remove(googleLayer);} map.setMapStyle('amap://styles/ca8f4a5f17f4cca51de986815e91346b');")
                Case 12
                    ' googleLayer is declared as a page global so the other cases can test for it
                    ' and remove it. The tile layer fills in the [x], [y] and [z] placeholders for
                    ' each tile.
                    Dim scriptstrGoogle = "var googleLayer = new AMap.TileLayer({
   getTileUrl: 'http://mt{1,2,3,0}.google.cn/vt/lyrs=m@142&hl=zh-CN&gl=cn&x=[x]&y=[y]&z=[z]&s=Galil',
   zIndex:5
});
map.add(googleLayer);"

                    ' The layer is added at zIndex 5 over the current style.
                    WebBrowser.EvalScript(scriptstrGoogle)

                Case 13
                    ' A saved value of "Null" or "" counts as unset; the user is sent to the
                    ' account settings and nothing is applied.
                    If moduleMap.MapStyle1 = "Null" Or moduleMap.MapStyle1 = "" Then
                        MsgBox("请到【账户】-【地图背景】参数里设置自定义地图背景样式ID！")
                        Exit Sub
                    Else
                        WebBrowser.EvalScript("map.setMapStyle('amap://styles/" & moduleMap.MapStyle1 & "');")
                    End If

                Case 14
                    If moduleMap.MapStyle2 = "Null" Or moduleMap.MapStyle2 = "" Then
                        MsgBox("请到【账户】-【地图背景】参数里设置自定义地图背景样式ID！")
                        Exit Sub
                    Else
                        WebBrowser.EvalScript("map.setMapStyle('amap://styles/" & moduleMap.MapStyle2 & "');")
                    End If
                Case 15
                    If moduleMap.MapStyle3 = "Null" Or moduleMap.MapStyle3 = "" Then
                        MsgBox("请到【账户】-【地图背景】参数里设置自定义地图背景样式ID！")
                        Exit Sub
                    Else
                        WebBrowser.EvalScript("map.setMapStyle('amap://styles/" & moduleMap.MapStyle3 & "');")
                    End If


            End Select
        Catch ex As Exception
            ' Script failures are ignored without a message.
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the map-type control and the 'open-sb' element. ControlShowStatus is a shared
    ''' field that records the current state, and the caption names the next action.
    ''' </summary>
    Private Sub Btn_CtrlShow_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles Btn_CtrlShow.OnClick
        If Btn_ShowMap.Pressed = False And Btn_MapWin.Pressed = False Then
            MsgBox("需要打开面板显示绘图区！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        End If
        ' The pane's view is fetched only when the window is not pressed; the window branches
        ' below call MapWin.WebBrowser directly.
        If Btn_MapWin.Pressed = False Then WebBrowser = TryCast(MPCollectionItem.TaskPaneInstance, mapPane).WebBrowser

        Try
            Select Case moduleMap.Type_Base
                Case "aMap"
                    If Btn_MapWin.Pressed = True Then
                        ' True means the controls are visible now, so this click hides them and
                        ' flips the flag.
                        If ControlShowStatus = True Then
                            MapWin.WebBrowser.EvalScript("maptype.hide();document.getElementById('open-sb').style.display = 'none';")
                            Btn_CtrlShow.Caption = "显示控件"
                            ControlShowStatus = False
                        Else
                            MapWin.WebBrowser.EvalScript("maptype.show();document.getElementById('open-sb').style.display = 'block';")
                            Btn_CtrlShow.Caption = "隐藏控件"
                            ControlShowStatus = True
                        End If

                    Else
                        ' This branch uses the pane's view, taken above.
                        If ControlShowStatus = True Then
                            WebBrowser.EvalScript("maptype.hide();document.getElementById('open-sb').style.display = 'none';")
                            Btn_CtrlShow.Caption = "显示控件"
                            ControlShowStatus = False
                        Else
                            WebBrowser.EvalScript("maptype.show();document.getElementById('open-sb').style.display = 'block';")
                            Btn_CtrlShow.Caption = "隐藏控件"
                            ControlShowStatus = True
                        End If
                    End If

                ' The bMap variant removes and re-adds the mapType control rather than hiding it.
                Case "bMap"
                    If Btn_MapWin.Pressed = True Then
                        If ControlShowStatus = True Then
                            MapWin.WebBrowser.EvalScript("map.removeControl(mapType);document.getElementById('open-sb').style.display = 'none';")
                            Btn_CtrlShow.Caption = "显示控件"
                            ControlShowStatus = False
                        Else
                            MapWin.WebBrowser.EvalScript("map.addControl(mapType);document.getElementById('open-sb').style.display = 'block';")
                            Btn_CtrlShow.Caption = "隐藏控件"
                            ControlShowStatus = True
                        End If

                    Else
                        If ControlShowStatus = True Then
                            WebBrowser.EvalScript("map.removeControl(mapType);document.getElementById('open-sb').style.display = 'none';")
                            Btn_CtrlShow.Caption = "显示控件"
                            ControlShowStatus = False
                        Else
                            WebBrowser.EvalScript("map.addControl(mapType);document.getElementById('open-sb').style.display = 'block';")
                            Btn_CtrlShow.Caption = "隐藏控件"
                            ControlShowStatus = True
                        End If
                    End If

            End Select
        Catch ex As Exception
            ' Errors are ignored, and because the flag is set only after a successful script, it
            ' and the caption keep their old values.
            Exit Sub
        End Try
    End Sub
End Class
