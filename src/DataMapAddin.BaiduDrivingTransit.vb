' Turns worksheet rows of start and end coordinates into Baidu Maps driving or transit route
' searches, run as JavaScript inside the embedded EO.WebBrowser page. Each scenario either draws
' one row's route on the map, or walks rows 5 to DataNum and sends one search per row whose J cell
' is empty, with the registered geoDistance callback receiving the distance and duration. Sheet
' values are spliced into the script text: coordinates pass through JsNumberOrNaN, and the D3
' policy name is escaped by JsStringContent. Batch loops are paced with mDelay and DoEvents so
' that the Stop button can end them.
Imports EO.WebBrowser
Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "场景"
    ''' <summary>
    ''' With showStatus set, only row rowNum is searched and its route is rendered on the map.
    ''' Otherwise every eligible row from 5 to DataNum is searched without rendering, and the script
    ''' reports back through geoDistance.
    ''' </summary>
    Private Sub Type_BB001(showStatus As Boolean, rowNum As Integer)
        Dim jsStr As String = ""
        Dim renderOptions As String = ""
        If showStatus Then
            ' renderOptions binds the search to map so the API draws the route, and autoViewport
            ' fits the view to it. No onSearchComplete is set on this path, so nothing is written
            ' back to the sheet.
            renderOptions = "renderOptions: {map: map, autoViewport: true},"
            Dim lng1 As Object = sheet.Range("B" & rowNum).Text
            Dim lat1 As Object = sheet.Range("C" & rowNum).Text
            Dim lng2 As Object = sheet.Range("F" & rowNum).Text
            Dim lat2 As Object = sheet.Range("G" & rowNum).Text
            ' .Text is the cell's displayed string, so a column too narrow to show the number
            ' (####) fails IsNumeric, and the row only gets a message in column N.
            If Not IsNumeric(lng1) Or Not IsNumeric(lat1) Or Not IsNumeric(lng2) Or Not IsNumeric(lat2) Then
                sheet.Range("N" & rowNum).Value = "Lng or Lat is not Numeric,"
            Else
                ' clearOverlays removes the previous route before drawing. D3 supplies the suffix
                ' of a BMAP_DRIVING_POLICY_ name, which is looked up through window, so an
                ' unmatched name yields undefined rather than a reference error.
                jsStr = "map.clearOverlays();var p1 = new BMap.Point(" & JsNumberOrNaN(lng1) & ", " & JsNumberOrNaN(lat1) & ");
                                    var p2 = new BMap.Point(" & JsNumberOrNaN(lng2) & ", " & JsNumberOrNaN(lat2) & ");
                                    var policystr = window['BMAP_DRIVING_POLICY_" & JsStringContent(CStr(sheet.Range("D3").Text)) & "'];
                                    var driving = new BMap.DrivingRoute(map, {
                                        " & renderOptions & "
                                    });
                                    driving.setPolicy(policystr);
                                    driving.search(p1, p2);
                                    "
                WebBrowser.EvalScript(jsStr)
            End If
        Else
            renderOptions = ""
            ' Registered before the loop so that each search's onSearchComplete can call
            ' geoDistance, reaching WebView_JSgeobDistance with the row number, distance,
            ' duration, an empty string and a status text.
            WebBrowser.RegisterJSExtensionFunction("geoDistance", New JSExtInvokeHandler(AddressOf WebView_JSgeobDistance)) '回调函数
            For i As Integer = 5 To DataNum
                Try
                    Dim lng1 As Object = sheet.Range("B" & i).Text
                    Dim lat1 As Object = sheet.Range("C" & i).Text
                    Dim lng2 As Object = sheet.Range("F" & i).Text
                    Dim lat2 As Object = sheet.Range("G" & i).Text
                    If Not IsNumeric(lng1) Or Not IsNumeric(lat1) Or Not IsNumeric(lng2) Or Not IsNumeric(lat2) Then
                        sheet.Range("N" & i).Value = "Lng or Lat is not Numeric,"
                    Else
                        ' Rows whose J cell already has text are skipped, so a rerun only sends
                        ' rows with an empty J.
                        If sheet.Range("J" & i).Text = "" Then
                            sheet.Range("N" & i).Value = "Send"
                            ' The row number i is written into the callback, so a response that
                            ' arrives after the loop has moved on still names its row. Only the
                            ' first plan of the results is reported.
                            jsStr = "var p1 = new BMap.Point(" & JsNumberOrNaN(lng1) & ", " & JsNumberOrNaN(lat1) & ");
                                    var p2 = new BMap.Point(" & JsNumberOrNaN(lng2) & ", " & JsNumberOrNaN(lat2) & ");
                                    var id = " & i & ";
                                    var policystr = window['BMAP_DRIVING_POLICY_" & JsStringContent(CStr(sheet.Range("D3").Text)) & "'];
                                    var searchComplete = function(results) {
                                            var plan = results.getPlan(0);
                                            geoDistance(" & i & ", plan.getDistance(true), plan.getDuration(true), '', '完成');
                                    };
                                    var driving = new BMap.DrivingRoute(map, {
                                        " & renderOptions & "
                                        onSearchComplete: searchComplete
                                    });
                                    driving.setPolicy(policystr);
                                    driving.search(p1, p2);
                                    "
                            WebBrowser.EvalScript(jsStr)
                            ' Passes SpeedGeoPath + 1000 to mDelay between requests; for example,
                            ' a SpeedGeoPath of 500 gives 1500. Stop is checked after each send
                            ' and is cleared before leaving.
                            Call mDelay(SpeedGeoPath + 1000)
                            If Btn_Stop.Pressed = True Then Btn_Stop.Pressed = False : Exit Sub
                        End If
                    End If
                Catch ex As Exception
                    ' An error in one row writes the message to N2 and, unless Stop is pressed,
                    ' moves on to the next row.
                    sheet.Range("N" & 2).Value = "Error: " & ex.Message
                    If Btn_Stop.Pressed Then Exit For
                End Try
                ' DoEvents lets pending UI messages, such as a Stop click, be handled between
                ' rows, including rows that were skipped or failed.
                Call System.Windows.Forms.Application.DoEvents()
            Next
            ' Clears Stop after a full pass or after the Exit For in the Catch, so the next run
            ' starts unstopped.
            Btn_Stop.Pressed = False
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Type_BB001, but using BMap.TransitRoute and BMAP_TRANSIT_POLICY_ names. Here
    ''' Btn_Stop is cleared after the If, on both the single-row and the batch path.
    ''' </summary>
    Private Sub Type_BB002(showStatus As Boolean, rowNum As Integer)
        Dim jsStr As String = ""
        Dim renderOptions As String = ""
        If showStatus Then
            renderOptions = "renderOptions: {map: map, autoViewport: true},"
            Dim lng1 As Object = sheet.Range("B" & rowNum).Text
            Dim lat1 As Object = sheet.Range("C" & rowNum).Text
            Dim lng2 As Object = sheet.Range("F" & rowNum).Text
            Dim lat2 As Object = sheet.Range("G" & rowNum).Text
            If Not IsNumeric(lng1) Or Not IsNumeric(lat1) Or Not IsNumeric(lng2) Or Not IsNumeric(lat2) Then
                sheet.Range("N" & rowNum).Value = "Lng or Lat is not Numeric,"
            Else
                jsStr = "map.clearOverlays();var p1 = new BMap.Point(" & JsNumberOrNaN(lng1) & ", " & JsNumberOrNaN(lat1) & ");
                                    var p2 = new BMap.Point(" & JsNumberOrNaN(lng2) & ", " & JsNumberOrNaN(lat2) & ");
                                    var policystr = window['BMAP_TRANSIT_POLICY_" & JsStringContent(CStr(sheet.Range("D3").Text)) & "'];
                                    var transit = new BMap.TransitRoute(map, {
                                        " & renderOptions & "
                                    });
                                    transit.setPolicy(policystr);
                                    transit.search(p1, p2);
                                   "
                WebBrowser.EvalScript(jsStr)
            End If
        Else
            renderOptions = ""
            WebBrowser.RegisterJSExtensionFunction("geoDistance", New JSExtInvokeHandler(AddressOf WebView_JSgeobDistance)) '回调函数
            For i As Integer = 5 To DataNum
                Try
                    Dim lng1 As Object = sheet.Range("B" & i).Text
                    Dim lat1 As Object = sheet.Range("C" & i).Text
                    Dim lng2 As Object = sheet.Range("F" & i).Text
                    Dim lat2 As Object = sheet.Range("G" & i).Text
                    If Not IsNumeric(lng1) Or Not IsNumeric(lat1) Or Not IsNumeric(lng2) Or Not IsNumeric(lat2) Then
                        sheet.Range("N" & i).Value = "Lng or Lat is not Numeric,"
                    Else
                        If sheet.Range("J" & i).Text = "" Then
                            sheet.Range("N" & i).Value = "Send"
                            jsStr = "var p1 = new BMap.Point(" & JsNumberOrNaN(lng1) & ", " & JsNumberOrNaN(lat1) & ");
                                    var p2 = new BMap.Point(" & JsNumberOrNaN(lng2) & ", " & JsNumberOrNaN(lat2) & ");
                                    var id = " & i & ";
                                    var policystr = window['BMAP_TRANSIT_POLICY_" & JsStringContent(CStr(sheet.Range("D3").Text)) & "'];
                                    var searchComplete = function(results) {
                                        var plan = results.getPlan(0);
                                        geoDistance(" & i & ", plan.getDistance(true), plan.getDuration(true), '', '完成');
                                    };
                                    var transit = new BMap.TransitRoute(map, {
                                        " & renderOptions & "
                                        onSearchComplete: searchComplete
                                    });
                                    transit.setPolicy(policystr);
                                    transit.search(p1, p2);
                                   "
                            WebBrowser.EvalScript(jsStr)
                            Call mDelay(SpeedGeoPath + 1000)
                            If Btn_Stop.Pressed = True Then Btn_Stop.Pressed = False : Exit Sub
                        End If
                    End If
                Catch ex As Exception
                    ' Errors go to N2 rather than to the failing row's N cell. The loop continues
                    ' unless Stop is pressed.
                    sheet.Range("N" & 2).Value = "Error: " & ex.Message
                    If Btn_Stop.Pressed Then Exit For
                End Try
                Call System.Windows.Forms.Application.DoEvents()
            Next
        End If
        Btn_Stop.Pressed = False
    End Sub

    Private Shared Function JsStringContent(value As String) As String
        Dim sb As New System.Text.StringBuilder()
        If value Is Nothing Then Return ""
        For Each c As Char In value
            If Char.IsLetterOrDigit(c) OrElse c = "_"c Then
                sb.Append(c)
            Else
                ' Surrogate halves are escaped one at a time, and JavaScript rejoins them into the
                ' same character.
                sb.Append("\u").Append(Convert.ToInt32(c).ToString("x4"))
            End If
        Next
        Return sb.ToString()
    End Function
#End Region

End Class
