' Plans public-transit routes between coordinate pairs on the worksheet by building Baidu Map
' JavaScript as text and evaluating it in the hosted EO.WebBrowser page. Type_BB003 and Type_BB004
' differ only in transit type: train versus airplane. Each has two modes: drawing one row's route
' on the map, or a batch loop over rows 5 to DataNum. In the batch loop, each row's script calls
' back through the registered geoDistance function, which is handled by WebView_JSgeobDistance.
' Coordinates are read as text from columns B, C (origin) and F, G (destination), and
' JsNumberOrNaN turns each into a JavaScript number literal before it is embedded.
Imports Microsoft.VisualBasic.ControlChars
Imports System.Environment
Imports Microsoft.Office.Interop
Imports AddinExpress.MSO
Imports EO.WebBrowser
Imports Newtonsoft.Json

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "时间距离"

    ''' <summary>
    ''' A true showStatus draws only the row rowNum, with renderOptions so the route appears on the
    ''' map. A false showStatus sends every eligible row with rendering off, and results come back
    ''' through the callback.
    ''' </summary>
    Private Sub Type_BB003(ByVal showStatus As Boolean, ByVal rowNum As Integer)

        ' The untyped lng1 to lat2 are Object and hold the cells' Text strings.
        Dim renderOptions = "", jsStr = "", lng1, lat1, lng2, lat2
        If showStatus = True Then
            renderOptions = "renderOptions: {map: map, autoViewport: true},"
            ' Display mode does not check that the cells are numeric; a non-numeric cell becomes
            ' NaN in the script instead of an error here.
            lng1 = sheet.Range("B" & rowNum).Text
            lat1 = sheet.Range("C" & rowNum).Text
            lng2 = sheet.Range("F" & rowNum).Text
            lat2 = sheet.Range("G" & rowNum).Text
            ' Clearing overlays first removes the previously drawn route. SerializeObject makes D3
            ' a quoted, escaped JS string: "LEAST_TIME" becomes "BMAP_TRANSIT_POLICY_LEAST_TIME"
            ' in quotes, and window[] gives the map constant of that name.
            jsStr = "map.clearOverlays();var p1 = new BMap.Point(" & JsNumberOrNaN(lng1) & ", " & JsNumberOrNaN(lat1) & ");
                                    var p2 = new BMap.Point(" & JsNumberOrNaN(lng2) & ", " & JsNumberOrNaN(lat2) & ");
                                    var policystr = window[" & JsonConvert.SerializeObject("BMAP_TRANSIT_POLICY_" & sheet.Range("D3").Text) & "];
                                    var transit = new BMap.TransitRoute(map, {
                                        " & renderOptions & "
                                        intercityPolicy: policystr,
                                        transitTypePolicy: BMAP_TRANSIT_TYPE_POLICY_TRAIN
                                    });
                                    transit.search(p1, p2);
                                   "
            WebBrowser.EvalScript(jsStr)
        Else
            renderOptions = ""
            ' geoDistance must be registered before any row's script runs, because each script's
            ' searchComplete calls it.
            WebBrowser.RegisterJSExtensionFunction("geoDistance", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JSgeobDistance))
            ' If DataNum is below 5, the loop does nothing and only the Stop reset below runs.
            For i = 5 To DataNum
                Try
                    lng1 = sheet.Range("B" & i).Text
                    lat1 = sheet.Range("C" & i).Text
                    lng2 = sheet.Range("F" & i).Text
                    lat2 = sheet.Range("G" & i).Text
                    ' Or does not short-circuit, so all four cells are tested. A row that fails
                    ' gets a note in N and is not sent.
                    If IsNumeric(lng1) = False Or IsNumeric(lat1) = False Or IsNumeric(lng2) = False Or IsNumeric(lat2) = False Then
                        sheet.Range("N" & i).Value = "Lng or Lat is not Numeric,"
                    ElseIf sheet.Range("J" & i).Text = "" Then
                        sheet.Range("N" & i).Value = "Send"
                        ' The row number is embedded in the callback and in the route's name, so a
                        ' reply that comes after the next row's script still reports its own row.
                        jsStr = "var p1 = new BMap.Point(" & JsNumberOrNaN(lng1) & ", " & JsNumberOrNaN(lat1) & ");
                                    var p2 = new BMap.Point(" & JsNumberOrNaN(lng2) & ", " & JsNumberOrNaN(lat2) & ");
                                    var id = " & i & ";
                                    var policystr = window[" & JsonConvert.SerializeObject("BMAP_TRANSIT_POLICY_" & sheet.Range("D3").Text) & "];
                                    var searchComplete = function(results) {
                                        if (transit" & i & ".getStatus() != BMAP_STATUS_SUCCESS) {
                                            return;
                                        }
                                        var plan = results.getPlan(0);
                                        geoDistance(" & i & ", plan.getDistance(true), plan.getDuration(true), '', '完成');
                                    };
                                    var transit" & i & " = new BMap.TransitRoute(map, {
                                        " & renderOptions & "
                                        onSearchComplete: searchComplete,
                                        intercityPolicy: policystr,
                                        transitTypePolicy: BMAP_TRANSIT_TYPE_POLICY_TRAIN
                                    });
                                    transit" & i & ".search(p1, p2);
                                   "
                        WebBrowser.EvalScript(jsStr)
                        ' The search replies asynchronously, so each send is followed by a wait of
                        ' SpeedGeoPath plus 1000 ms. For example, 500 gives 1.5 s per row, which
                        ' gives the reply time to arrive before the next script runs.
                        moduleMap.mDelay(moduleMap.SpeedGeoPath + 1000)
                        ' Stop is checked after the wait. The button is cleared before returning
                        ' so that the next run does not stop at once.
                        If Btn_Stop.Pressed = True Then Btn_Stop.Pressed = False : Return
                    End If
                Catch ex As Exception
                    ' Every row's error goes to N2, so only the latest error is kept. The loop
                    ' goes on with the next row unless Stop is pressed.
                    sheet.Range("N" & 2).Value = "Error: " & ex.Message
                    If Btn_Stop.Pressed Then Exit For

                End Try
                ' DoEvents lets the ribbon's Stop press and the browser's callbacks be handled
                ' between rows.
                System.Windows.Forms.Application.DoEvents()
            Next

            ' Reached after the last row or after Exit For from the error handler; either way,
            ' Stop starts unpressed for the next run.
            Btn_Stop.Pressed = False
        End If
    End Sub

    ''' <summary>
    ''' Same two modes, columns, row range and timing as Type_BB003, but the route search uses the
    ''' airplane transit type.
    ''' </summary>
    Private Sub Type_BB004(ByVal showStatus As Boolean, ByVal rowNum As Integer)

        Dim renderOptions = "", jsStr = "", lng1, lat1, lng2, lat2
        If showStatus = True Then
            renderOptions = "renderOptions: {map: map, autoViewport: true},"
            lng1 = sheet.Range("B" & rowNum).Text
            lat1 = sheet.Range("C" & rowNum).Text
            lng2 = sheet.Range("F" & rowNum).Text
            lat2 = sheet.Range("G" & rowNum).Text
            jsStr = "map.clearOverlays();var p1 = new BMap.Point(" & JsNumberOrNaN(lng1) & ", " & JsNumberOrNaN(lat1) & ");
                                    var p2 = new BMap.Point(" & JsNumberOrNaN(lng2) & ", " & JsNumberOrNaN(lat2) & ");
                                    var policystr = window[" & JsonConvert.SerializeObject("BMAP_TRANSIT_POLICY_" & sheet.Range("D3").Text) & "];
                                    var transit = new BMap.TransitRoute(map, {
                                        " & renderOptions & "
                                        intercityPolicy: policystr,
                                        transitTypePolicy: BMAP_TRANSIT_TYPE_POLICY_AIRPLANE
                                    });
                                    transit.search(p1, p2);
                                   "
            WebBrowser.EvalScript(jsStr)
        Else
            renderOptions = ""
            ' The callback handler is the same as the one used for trains, so results from both
            ' routines are written by one method.
            WebBrowser.RegisterJSExtensionFunction("geoDistance", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JSgeobDistance))
            For i = 5 To DataNum
                Try
                    lng1 = sheet.Range("B" & i).Text
                    lat1 = sheet.Range("C" & i).Text
                    lng2 = sheet.Range("F" & i).Text
                    lat2 = sheet.Range("G" & i).Text
                    If IsNumeric(lng1) = False Or IsNumeric(lat1) = False Or IsNumeric(lng2) = False Or IsNumeric(lat2) = False Then
                        sheet.Range("N" & i).Value = "Lng or Lat is not Numeric,"
                    ElseIf sheet.Range("J" & i).Text = "" Then
                        sheet.Range("N" & i).Value = "Send"
                        jsStr = "var p1 = new BMap.Point(" & JsNumberOrNaN(lng1) & ", " & JsNumberOrNaN(lat1) & ");
                                    var p2 = new BMap.Point(" & JsNumberOrNaN(lng2) & ", " & JsNumberOrNaN(lat2) & ");
                                    var id = " & i & ";
                                    var policystr = window[" & JsonConvert.SerializeObject("BMAP_TRANSIT_POLICY_" & sheet.Range("D3").Text) & "];
                                    var searchComplete = function(results) {
                                        if (transit" & i & ".getStatus() != BMAP_STATUS_SUCCESS) {
                                            return;
                                        }
                                        var plan = results.getPlan(0);
                                        geoDistance(" & i & ", plan.getDistance(true), plan.getDuration(true), '', '完成');
                                    };
                                    var transit" & i & " = new BMap.TransitRoute(map, {
                                        " & renderOptions & "
                                        onSearchComplete: searchComplete,
                                        intercityPolicy: policystr,
                                        transitTypePolicy: BMAP_TRANSIT_TYPE_POLICY_AIRPLANE
                                    });
                                    transit" & i & ".search(p1, p2);
                                   "
                        WebBrowser.EvalScript(jsStr)
                        ' The same per-row wait as for trains keeps airplane searches from being
                        ' sent faster than replies can return.
                        moduleMap.mDelay(moduleMap.SpeedGeoPath + 1000)
                        If Btn_Stop.Pressed = True Then Btn_Stop.Pressed = False : Return
                    End If
                Catch ex As Exception
                    sheet.Range("N" & 2).Value = "Error: " & ex.Message
                    If Btn_Stop.Pressed Then Exit For

                End Try
                System.Windows.Forms.Application.DoEvents()
            Next

            Btn_Stop.Pressed = False
        End If
    End Sub

    ''' <summary>
    ''' Builds text that is always a valid JavaScript number expression. A result such as "116.404"
    ''' or "NaN" can be placed straight into BMap.Point without breaking the script's syntax.
    ''' </summary>
    Private Shared Function JsNumberOrNaN(ByVal text As Object) As String
        Dim value As Double
        Dim s As String = CStr(text)
        ' The invariant parse is tried first. For example, "39.915" gives 39.915, and "R" formats
        ' it back with full round-trip precision and a dot decimal, whatever the user's culture.
        If Double.TryParse(s, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, value) Then
            Return value.ToString("R", System.Globalization.CultureInfo.InvariantCulture)
        End If
        ' The fallback uses IsNumeric and CDbl, which follow the current culture. Under a
        ' comma-decimal culture, "116,4" gives 116.4, which is written out as "116.4".
        If IsNumeric(s) Then Return CDbl(s).ToString("R", System.Globalization.CultureInfo.InvariantCulture)
        ' NaN keeps the script valid when the text is not a number.
        Return "NaN"
    End Function

#End Region

End Class
