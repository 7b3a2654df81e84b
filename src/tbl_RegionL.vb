' Lets the user pick a region name, border and fill colours, border width and fill opacity, then
' masks everything outside that region on an AMap map. The slider and colour-picker handlers copy
' their values into text boxes as numbers, hex or rgba strings. On submit, those text boxes are
' spliced into a JavaScript snippet that runs in whichever map web view is active. Loading and
' closing the form set and clear a status flag in moduleMap.
Imports EO.WebBrowser
Imports Microsoft.Office.Interop

Public Class tbl_RegionL
    Public WebBrowser As WebView
    ''' <summary>
    ''' Excel's worksheet functions are borrowed below for rounding and text formatting.
    ''' </summary>
    Public ExcelApp As Excel.Application = DataMapAddin.CurrentInstance.HostApplication '取得Excel应用
    Private Sub TBar_Opacityback_EditValueChanged(sender As Object, e As EventArgs) Handles TBar_Opacityback.EditValueChanged
        Tbox_Opacityback.Text = TBar_Opacityback.Value
    End Sub
    Private Sub TBar_BoderWidth_EditValueChanged(sender As Object, e As EventArgs) Handles TBar_BoderWidth.EditValueChanged
        TBox_BoderWidth.Text = TBar_BoderWidth.Value
    End Sub
    Private Sub ColorPick_Colorborder_EditValueChanged(sender As Object, e As EventArgs) Handles ColorPick_Colorborder.EditValueChanged
        Dim borderColor As Color = Me.ColorPick_Colorborder.Color
        ' Fully opaque colours become #RRGGBB. Anything with transparency is written as rgba, with
        ' alpha scaled to 0..1 and rounded to two places, so A=128 gives 0.5.
        If borderColor.A = 255 Then
            Tbox_Colorborder.Text = ExcelColor2HEX(RGB(borderColor.R, borderColor.G, borderColor.B)) '颜色结果为RGB颜色(R, G, B)
        Else
            Tbox_Colorborder.Text = "rgba(" & borderColor.R & "," & borderColor.G & ", " & borderColor.B & "," & ExcelApp.WorksheetFunction.Round(borderColor.A / 255, 2) & ")"
        End If
    End Sub
    Private Sub ColorPick_Background_EditValueChanged(sender As Object, e As EventArgs) Handles ColorPick_Background.EditValueChanged
        Dim backgroundColor As Color = Me.ColorPick_Background.Color
        If backgroundColor.A = 255 Then
            Tbox_Colorbackground.Text = ExcelColor2HEX(RGB(backgroundColor.R, backgroundColor.G, backgroundColor.B)) '颜色结果为RGB颜色(R, G, B)
        Else
            Tbox_Colorbackground.Text = "rgba(" & backgroundColor.R & "," & backgroundColor.G & ", " & backgroundColor.B & "," & ExcelApp.WorksheetFunction.Round(backgroundColor.A / 255, 2) & ")"
        End If
    End Sub

    '将表示RGB颜色的整数值转化成16进制HEX颜色的函数
    Function ExcelColor2HEX(myColor As Long) As String
        Dim Red, Rd, Green, Grn, Blue, Blu
        ' RGB packs R + G*256 + B*65536, so RGB(255,128,0)=33023 unpacks to 255, 128 and 0, giving
        ' #FF8000. PadLeft keeps each channel at two digits.
        Red = myColor Mod 256 '求红色色值
        Rd = Hex(Red).PadLeft(2, "0"c) '转换成16进制字符串
        Green = myColor \ 256 Mod 256 '求绿色色值
        Grn = Hex(Green).PadLeft(2, "0"c) '转换成16进制字符串
        Blue = myColor \ 256 \ 256 '求蓝色色值
        Blu = Hex(Blue).PadLeft(2, "0"c) '转换成16进制字符串
        ExcelColor2HEX = "#" & ExcelApp.WorksheetFunction.Text(Rd, "00") & ExcelApp.WorksheetFunction.Text(Grn, "00") & ExcelApp.WorksheetFunction.Text(Blu, "00")
    End Function
    Private Sub Btn_Submit_Click(sender As Object, e As EventArgs) Handles Btn_Submit.Click
        '定位到当前激活的框架
        If DataMapAddin.CurrentInstance.Btn_MapWin.Pressed Then
            WebBrowser = DataMapAddin.CurrentInstance.MapWin.WebBrowser
        Else
            WebBrowser = TryCast(DataMapAddin.CurrentInstance.MPCollectionItem.TaskPaneInstance, mapPane).WebBrowser
        End If

        ' Without a region name no search is made, though the target browser has already been
        ' picked.
        If Me.Tbox_RegeionL.Text = "" Then Exit Sub
        Try
            ' Backslashes are doubled before quotes are escaped, so the added escapes are not
            ' doubled again. An existing mask makes the map be rebuilt. A world-sized rectangle is
            ' the outer ring and the first district's boundaries are pushed as holes, so only the
            ' area outside the district is filled. The opacity slider value is divided by 10, so 7
            ' becomes 0.7.
            Dim strCode As String = "
            if (polygonMask) {
            map.destroy();
            map = new AMap.Map('main', {resizeEnable: true,rotateEnable: true});map.addControl(maptype = new AMap.MapType());}
            districtSearch('" & Tbox_RegeionL.Text.Replace("\", "\\").Replace("'", "\'") & "')
            function districtSearch(addr) {
            AMap.service('AMap.DistrictSearch', function() {
            new AMap.DistrictSearch({
            extensions: 'all',
            subdistrict: 0
            }).search(addr, function(status, result) {
            // 外多边形坐标数组和内多边形坐标数组
            var outer = [
                new AMap.LngLat(-360, 90, true),
                new AMap.LngLat(-360, -90, true),
                new AMap.LngLat(360, -90, true),
                new AMap.LngLat(360, 90, true),
            ];
            var center = result.districtList[0].center;
            var holes = result.districtList[0].boundaries;

            var pathArray = [
                outer
            ];
            pathArray.push.apply(pathArray, holes);
            polygonMask = new AMap.Polygon({
                pathL: pathArray,
                strokeColor: '" & Tbox_Colorborder.Text & "',
				strokeWeight:" & TBox_BoderWidth.Text & ",
                fillColor: '" & Tbox_Colorbackground.Text & "',
                fillOpacity: " & Tbox_Opacityback.Text / 10 & "
            });
            polygonMask.setPath(pathArray);
            map.add(polygonMask);
            map.setCenter(center);
            });
            });
            }
            "
            ' Exceptions from the string building above or from this call are swallowed by the
            ' empty Catch.
            WebBrowser.EvalScript(strCode)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tbl_RegionL_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim X_Width As Integer = Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        Dim Y_Height As Integer = Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        ' The form starts horizontally at the middle of the primary screen and vertically at a
        ' fixed 240 pixels.
        Me.Location = New System.Drawing.Point(CType(X_Width / 2, Integer), 240)
        ' The flag is true only while this form is open, and the Closed handler resets it.
        moduleMap.tblRegionLStatus = True
    End Sub

    Private Sub tbl_RegionL_Closed(sender As Object, e As FormClosedEventArgs) Handles Me.Closed
        moduleMap.tblRegionLStatus = False
    End Sub
End Class
