' Fills worksheet rows from AMap and BMap JavaScript services run inside the embedded
' EO.WebBrowser view. Each Type_ routine registers a JS extension function bound to a VB handler,
' builds a script from cell values, and evaluates it. The script's async callback later invokes
' that function, and the matching WebView_ handler writes the results into the row number it was
' passed. The loops walk rows 5 to DataNum, pause with mDelay(SpeedGeo) and pump events so
' Btn_Stop can end the run. All handlers write through the shared sheet field.
Imports Microsoft.Office.Interop
Imports Newtonsoft.Json

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    Private Sub WebView_JSgeoConvert(ByVal sender As Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs)
        Dim row As Integer = e.Arguments(0)
        Try
            sheet.Range("D" & row).Value = e.Arguments(1)
            sheet.Range("E" & row).Value = e.Arguments(2)
            sheet.Range("F" & row).Value = e.Arguments(3)
            sheet.Range("G" & row).Value = e.Arguments(4)
            sheet.Range("H" & row).Value = e.Arguments(5)
            sheet.Range("I" & row).Value = e.Arguments(6)
            sheet.Range("L" & row).Value = Now
            sheet.Range("N" & row).Value = e.Arguments(8)
            ' Keeps the updated row near the top of the window; row 5 gives ScrollRow 1.
            ExcelApp.ActiveWindow.ScrollRow = row - 4
        Catch ex As Exception
            sheet.Range("N" & row).Value = ex.Message
        End Try
    End Sub

#Region "ChINA BMap"
    ''' <summary>
    ''' Converts each row's B/C coordinates from the type given in D to type 5 through
    ''' BMap.Convertor. Rows whose E is already filled are skipped, so a rerun only sends rows still
    ''' unconverted.
    ''' </summary>
    Private Sub Type_BA003()
        WebBrowser.RegisterJSExtensionFunction("geoConvertB", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JSgeoConvertB))
        For i As Integer = 5 To DataNum Step 1
            Try
                Dim Lng_Temp = sheet.Range("B" & i).Text
                Dim Lat_Temp = sheet.Range("C" & i).Text
                Dim fromCoordType As String = sheet.Range("D" & i).Text
                If sheet.Range("E" & i).Text = "" Then
                    ' SerializeObject turns each cell text into a quoted JS string literal, which
                    ' Number() then parses; the row index i is inserted bare so the callback can
                    ' report which row it belongs to. Only a status of 0 calls back, so failed
                    ' conversions leave E blank.
                    Dim JS_Convertor As String = "var convertor = new BMap.Convertor();
var pointArr = [];
pointArr.push(new BMap.Point(Number(" & JsonConvert.SerializeObject(Lng_Temp) & "), Number(" & JsonConvert.SerializeObject(Lat_Temp) & ")));
convertor.translate(pointArr, Number(" & JsonConvert.SerializeObject(fromCoordType) & "), 5, function(data) {
    if (data.status === 0) {
        geoConvertB(" & i & ", data.points[0].lng, data.points[0].lat)
    }
})"
                    WebBrowser.EvalScript(JS_Convertor)
                    ' Returns at once and clears the button itself, since the reset after the loop
                    ' is skipped.
                    If Btn_Stop.Pressed Then Btn_Stop.Pressed = False : Exit Sub
                    mDelay(SpeedGeo)
                End If
            Catch ex As Exception
                ' Other failures only skip the row; the loop continues unless stop is pressed.
                If Btn_Stop.Pressed Then Exit For
            End Try
            Application.DoEvents()
        Next
        Btn_Stop.Pressed = False
    End Sub

    ''' <summary>
    ''' Writes the converted lng/lat into E/F. Because E is the skip test in Type_BA003, a filled
    ''' row is not sent again. Errors are ignored.
    ''' </summary>
    Private Sub WebView_JSgeoConvertB(ByVal sender As Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs)
        Dim row As Integer = e.Arguments(0)
        Try
            sheet.Range("E" & row).Value = e.Arguments(1)
            sheet.Range("F" & row).Value = e.Arguments(2)

            ExcelApp.ActiveWindow.ScrollRow = row - 4
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "DistrictSearch"

    ''' <summary>
    ''' Runs one district search using the name in C3 and the subdistrict depth in D3. It first
    ''' clears A5:H4000 and formats G as text, so the citycode strings placed there are not
    ''' converted to numbers.
    ''' </summary>
    Private Sub Type_GA004()
        WebBrowser.RegisterJSExtensionFunction("geoRegions", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JSgeoRegions))

        Try
            sheet = ExcelApp.ActiveSheet
            sheet.Range("A5:H4000").Clear()
            sheet.Range("G5:G4000").NumberFormatLocal = "@"

            ' recursionConvert walks only districtList[0], depth first, and pushes one
            ' "level,adcode,short name,lng,lat,citycode,path" string per district. Each child's
            ' name is prefixed with its parent's path, so a child X under Y becomes "Y_X" and its
            ' short name is the last segment, X. The error and no_data branches rely on errorCodes
            ' and nodataHandler being defined on the page.
            Dim JS_DistrictSearch As String = "districtSearch(" & JsonConvert.SerializeObject(sheet.Range("C3").Text) & ",Number(" & JsonConvert.SerializeObject(sheet.Range("D3").Text) & "));
function districtSearch(addr, subdistrict) {
    AMap.service('AMap.DistrictSearch', function() { //回调函数
        new AMap.DistrictSearch({
            extensions: 'all',
            subdistrict: subdistrict
        }).search(addr, function(status, result) {
            if (status === 'complete' && result.info === 'OK') {
                if (result && result.districtList) {
                    var excelResult = [];
                    recursionConvert(result.districtList[0], excelResult);
                    geoRegions(excelResult);
                }
            }
            if (status === 'error') {
                //重试仍然报错 考虑讲异常内容回写到指定位置；错误码对应的中文描述配置到errorCodes中
                alert(errorCodes[result]);
            }
            if (status === 'no_data') {
                nodataHandler();
            }
        });

        function recursionConvert(addr, resultArrs) {
            var l = addr.name.split('_').length;
            resultArrs.push(addr.level + ',' + addr.adcode  + ',' + addr.name.split('_')[l-1] + ',' + addr.center.lng + ',' + addr.center.lat + ',' + addr.citycode + ',' + addr.name);
            if (addr.districtList && addr.districtList.length > 0) {
                for (var i = 0; i < addr.districtList.length; i++) {
                    addr.districtList[i].name = addr.name + '_' + addr.districtList[i].name;
                    recursionConvert(addr.districtList[i], resultArrs);
                }
            }
        }
    });
}
"
            ' EvalScript returns before the search result arrives, so the rows are filled later by
            ' WebView_JSgeoRegions.
            WebBrowser.EvalScript(JS_DistrictSearch)
            If Btn_Stop.Pressed Then
                Btn_Stop.Pressed = False
                Exit Sub
            End If
        Catch ex As Exception
            Btn_Stop.Pressed = False
            sheet.Range("B" & 2).Value = "Error: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Argument 0 is the array of strings from recursionConvert. Entry i is split on commas into
    ''' B–H of row i+5, and A gets i+1; for example, entry 0 lands in row 5 with A = 1. H drops that
    ''' leading country segment from the path.
    ''' </summary>
    Private Sub WebView_JSgeoRegions(ByVal sender As Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs)
        Try
            Dim entryCount As Integer = e.Arguments(0).length
            For i As Integer = 0 To entryCount - 1
                sheet.Range("A" & i + 5).Value = i + 1
                sheet.Range("B" & i + 5).Value = Split(e.Arguments(0)(i), ",")(0)
                sheet.Range("C" & i + 5).Value = Split(e.Arguments(0)(i), ",")(1)
                sheet.Range("D" & i + 5).Value = Split(e.Arguments(0)(i), ",")(2)
                sheet.Range("E" & i + 5).Value = Split(e.Arguments(0)(i), ",")(3)
                sheet.Range("F" & i + 5).Value = Split(e.Arguments(0)(i), ",")(4)
                sheet.Range("G" & i + 5).Value = Split(e.Arguments(0)(i), ",")(5)
                sheet.Range("H" & i + 5).Value = Split(e.Arguments(0)(i), ",")(6).Replace("中华人民共和国_", "")
                ' From the seventeenth entry on, the window scrolls along: i = 16 writes row 21
                ' and sets ScrollRow 6.
                If i > 15 Then
                    ExcelApp.ActiveWindow.ScrollRow = i - 10
                End If
                Application.DoEvents()
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region
#Region "Current Weather"

    Private Sub Type_GA005()
        WebBrowser.RegisterJSExtensionFunction("geoWeather", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JSgeoWeather))
        For i As Integer = 5 To DataNum Step 1
            Try
                Dim Weather_citycode As String = sheet.Range("B" & i).Text
                If Weather_citycode = "" Then
                    MsgBox("No String in the cell!, ID=" & i, MsgBoxStyle.OkOnly, "DataMap For Excel")
                    Exit Sub
                End If
                If sheet.Range("C" & i).Text = "" Then
                    sheet.Range("I" & i).Value = "Send"
                    Dim JS_Weather As String = "var weather = new AMap.Weather();
                                    weather.getLive(" & JsonConvert.SerializeObject(Weather_citycode) & ", function(err, result) {
                                    if (!err) {              
                                    geoWeather(" & i & ",result.weather,result.temperature,result.windDirection,result.windPower,result.humidity,result.reportTime,'完成');           
                                    }});"
                    WebBrowser.EvalScript(JS_Weather)
                    If Btn_Stop.Pressed Then Btn_Stop.Pressed = False : Exit Sub
                End If
                mDelay(SpeedGeo)
            Catch ex As Exception
                ' Shows the error in B2 and moves on to the next row unless stop is pressed.
                sheet.Range("B" & 2).Value = "Error: " & ex.Message
                If Btn_Stop.Pressed Then Exit For
            End Try
            Application.DoEvents()
        Next i

        Btn_Stop.Pressed = False
    End Sub

    Private Sub WebView_JSgeoWeather(ByVal sender As Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs)
        Dim row As Integer = e.Arguments(0)
        Try

            sheet.Range("C" & row).Value = e.Arguments(1)
            sheet.Range("D" & row).Value = e.Arguments(2)
            sheet.Range("E" & row).Value = e.Arguments(3)
            sheet.Range("F" & row).Value = e.Arguments(4)
            sheet.Range("G" & row).Value = e.Arguments(5)
            sheet.Range("H" & row).Value = e.Arguments(6)
            sheet.Range("I" & row).Value = e.Arguments(7)

        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
