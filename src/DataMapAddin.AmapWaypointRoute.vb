' Builds AMap driving-route JavaScript from worksheet rows and runs it in the embedded browser.
' With showStatus, one row's start (C,D), end (F,G), line colour (M) and waypoints (N:W) become a
' script that clears the map, searches a route and draws it. Otherwise rows 5 to DataNum are each
' sent as a separate search, whose callback reports distance, time and tolls through the
' registered geoDistanceM function and then draws the route. Every cell value reaches the script
' through JsEscape or JsNumberOfText. Batch mode pauses between rows and watches Btn_Stop so it
' can be halted.
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop

Partial Public Class DataMapAddin
    Inherits ADXAddinModule

    ''' <summary>
    ''' showStatus picks single-row display or the batch run, and rowNum is read only in single-row
    ''' mode.
    ''' </summary>
    Private Sub Type_GB005(ByVal showStatus As Boolean, ByVal rowNum As Integer)
        Dim JsScript As String = ""
        Dim waypoints, lineColor, waypointMarkers As String
        Dim lngPath As String = ""
        Dim waypointCount As Integer
        Dim lng1, lat1, lng2, lat2, waypointCells As Object
        Dim i As Integer

        If showStatus Then
            'single point
            lng1 = sheet.Range("C" & rowNum).Text
            lat1 = sheet.Range("D" & rowNum).Text
            lng2 = sheet.Range("F" & rowNum).Text
            lat2 = sheet.Range("G" & rowNum).Text
            ' The escaped colour is placed inside the single-quoted strokeColor literal of the
            ' generated polyline.
            lineColor = JsEscape(sheet.Range("M" & rowNum).Text)
            ' CountA counts non-empty cells, but the loop reads the first waypointCount columns from N.
            ' Waypoints must therefore be filled from N onward with no gaps.
            waypointCount = CInt(ExcelApp.WorksheetFunction.CountA(sheet.Range("N" & rowNum & ":W" & rowNum)))
            ' With no waypoints, the search options become an empty object {}.
            If waypointCount = 0 Then
                waypoints = ""
                waypointMarkers = ""
            Else
                waypointCells = sheet.Range("N" & rowNum & ":W" & rowNum).Value
                waypoints = ""
                waypointMarkers = ""
                ' Range.Value gives a 1-based two-dimensional array, so column i+1 of row 1 is
                ' read. For N = "116.4,39.9" the text becomes new
                ' AMap.LngLat(Number('116.4'),Number('39.9')), with a trailing comma that is
                ' trimmed below.
                For i = 0 To waypointCount - 1
                    ' Each waypoint cell must hold "lng,lat", because the code indexes the part
                    ' after the comma.
                    waypoints = waypoints & "new AMap.LngLat(" & JsNumberOfText(Split(waypointCells(1, i + 1), ",")(0)) & "," & JsNumberOfText(Split(waypointCells(1, i + 1), ",")(1)) & "),"
                    waypointMarkers = waypointMarkers & "[" & JsNumberOfText(Split(waypointCells(1, i + 1), ",")(0)) & "," & JsNumberOfText(Split(waypointCells(1, i + 1), ",")(1)) & "],"
                Next
                ' Left removes the final comma, and this is safe only because a positive count
                ' means at least one entry was added.
                waypoints = "waypoints:[" & Left(waypoints, Len(waypoints) - 1) & "]"
            End If
            ' D3 holds the policy key that is looked up in AMap.DrivingPolicy. clearMap removes
            ' earlier overlays before the new route is drawn.
            JsScript = "map.clearMap();
                        var driving = new AMap.Driving({map: map,policy: AMap.DrivingPolicy['" & JsEscape(sheet.Range("D3").Text) & "']});
                        driving.search([" & JsNumberOfText(lng1) & "," & JsNumberOfText(lat1) & "],[" & JsNumberOfText(lng2) & "," & JsNumberOfText(lat2) & "],{" & waypoints & "}); 
    function drawRoute (route) {
        var path = parseRouteToPath(route)
                 var startMarker = new AMap.Marker({
            position: path[0],
            icon: 'https://webapi.amap.com/theme/v1.3/markers/n/start.png',
            map: map
        })
        var endMarker = new AMap.Marker({
            position: path[path.length - 1],
            icon: 'https://webapi.amap.com/theme/v1.3/markers/n/end.png',
            map: map
        })
        var routeLine = new AMap.Polyline({
            path: path,
            isOutline: true,
            outlineColor: '#ffeeee',
            borderWeight: 2,
            strokeWeight: 8,
            strokeColor: '" & lineColor & "',
            lineJoin: 'round'
        })
        routeLine.setMap(map)
        map.setFitView([ startMarker, endMarker, routeLine ])
    }
    function parseRouteToPath(route) {
        var path = []
        for (var i = 0, l = route.steps.length; i < l; i++) {
            var step = route.steps[i]

            for (var j = 0, n = step.path.length; j < n; j++) {
              path.push(step.path[j])
            }
        }
        return path
    }"
            WebBrowser.EvalScript(JsScript)
        Else
            ' Registering geoDistanceM lets each batch callback return a row number, distance,
            ' time, tolls, toll distance and status text to WebView_JSgeoDistanceM.
            WebBrowser.RegisterJSExtensionFunction("geoDistanceM", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JSgeoDistanceM))
            ' Data rows start at row 5, and DataNum is taken as the last row.
            For i = 5 To DataNum
                Try
                    lng1 = sheet.Range("C" & i).Text
                    lat1 = sheet.Range("D" & i).Text
                    lng2 = sheet.Range("F" & i).Text
                    lat2 = sheet.Range("G" & i).Text
                    lineColor = JsEscape(sheet.Range("M" & i).Text)
                    waypointCount = CInt(ExcelApp.WorksheetFunction.CountA(sheet.Range("N" & i & ":W" & i)))
                    If waypointCount = 0 Then
                        waypoints = ""
                        waypointMarkers = ""
                    Else
                        waypointCells = sheet.Range("N" & i & ":W" & i).Value
                        waypoints = ""
                        waypointMarkers = ""
                        For j As Integer = 0 To waypointCount - 1
                            waypoints = waypoints & "new AMap.LngLat(" & JsNumberOfText(Split(waypointCells(1, j + 1), ",")(0)) & "," & JsNumberOfText(Split(waypointCells(1, j + 1), ",")(1)) & "),"
                            waypointMarkers = waypointMarkers & "[" & JsNumberOfText(Split(waypointCells(1, j + 1), ",")(0)) & "," & JsNumberOfText(Split(waypointCells(1, j + 1), ",")(1)) & "],"
                        Next
                        waypoints = "waypoints:[" & Left(waypoints, Len(waypoints) - 1) & "]"
                        ' The marker arrays are named with the row number, so row 7 makes markers7
                        ' and positions7 and scripts from different rows do not reuse each other's
                        ' arrays. The JavaScript loop variable i is unrelated to the VB i that is
                        ' concatenated in.
                        waypointMarkers = "var markers" & i & "  = [];var positions" & i & "  =[" & Left(waypointMarkers, Len(waypointMarkers) - 1) & "];
                                for (var i = 0, marker; i < positions" & i & " .length; i++) {
        marker = new AMap.Marker({
            map: map,
            position: positions" & i & " [i],
            icon: 'https://webapi.amap.com/theme/v1.3/markers/n/mid.png'
        });
        markers" & i & ".push(marker);
    };"
                    End If
                    ' Rows with a non-numeric coordinate are flagged in L and never searched.
                    If Not IsNumeric(lng1) Or Not IsNumeric(lat1) Or Not IsNumeric(lng2) Or Not IsNumeric(lat2) Then
                        sheet.Range("L" & i).Value = "Lng or Lat is not Numeric,"
                    ElseIf sheet.Range("H" & i).Text = "" Then
                        sheet.Range("L" & i).Value = "Send"
                        ' This Driving has no map option, so the route is drawn only by drawRoute
                        ' inside the success callback. The row number is built into the callback
                        ' so results land on the right row.
                        JsScript = "
                        var driving" & i & " = new AMap.Driving({policy: AMap.DrivingPolicy['" & JsEscape(sheet.Range("D3").Text) & "']});
                        driving" & i & ".search([" & JsNumberOfText(lng1) & "," & JsNumberOfText(lat1) & "],[" & JsNumberOfText(lng2) & "," & JsNumberOfText(lat2) & "],{" & waypoints & "}, function(status, result) {
                        if (status === 'complete' && result.info === 'OK') {                       
                        geoDistanceM(" & i & ",result.routes[0].distance,result.routes[0].time,result.routes[0].tolls,result.routes[0].tolls_distance,'完成');drawRoute(result.routes[0]);" & waypointMarkers & "};
                        if (status === 'error') {geoDistanceM(" & i & ",'','','','',errorCodes[result]);};
                        if (status === 'no_data') {geoDistanceM(" & i & ",'','','','','无数据');};
                        }); 
    function drawRoute (route) {
        var path = parseRouteToPath(route)
                 var startMarker = new AMap.Marker({
            position: path[0],
            icon: 'https://webapi.amap.com/theme/v1.3/markers/n/start.png',
            map: map
        })
        var endMarker = new AMap.Marker({
            position: path[path.length - 1],
            icon: 'https://webapi.amap.com/theme/v1.3/markers/n/end.png',
            map: map
        })
        var routeLine = new AMap.Polyline({
            path: path,
            isOutline: true,
            outlineColor: '#ffeeee',
            borderWeight: 2,
            strokeWeight: 8,
            strokeColor: '" & lineColor & "',
            lineJoin: 'round'
        })
        routeLine.setMap(map)
        map.setFitView([ startMarker, endMarker, routeLine ])
    }
    function parseRouteToPath(route) {
        var path = []
        for (var i = 0, l = route.steps.length; i < l; i++) {
            var step = route.steps[i]

            for (var j = 0, n = step.path.length; j < n; j++) {
              path.push(step.path[j])
            }
        }
        return path
    }"
                        ' EvalScript only starts the search, and the callback writes the results
                        ' later through geoDistanceM.
                        WebBrowser.EvalScript(JsScript)
                        ' The delay of SpeedGeoPath spaces out route requests between rows.
                        Call moduleMap.mDelay(moduleMap.SpeedGeoPath)
                        ' Exit Sub skips the reset after the loop, so the button is released first.
                        If Btn_Stop.Pressed Then Btn_Stop.Pressed = False : Exit Sub
                    End If
                Catch ex As Exception
                    ' A failure is reported in L2, not the row's L cell, and the loop goes on
                    ' with the next row unless Stop is pressed.
                    sheet.Range("L" & 2).Value = "Error: " & ex.Message
                    If Btn_Stop.Pressed Then Exit For
                End Try
                ' DoEvents lets Excel process the Stop button click while the loop runs.
                System.Windows.Forms.Application.DoEvents()
            Next
            ' Stop is released after the loop ends normally or through Exit For.
            Btn_Stop.Pressed = False
        End If
    End Sub

    Private Shared Function JsEscape(ByVal value As Object) As String
        Dim s As String = Convert.ToString(value)
        Dim sb As New System.Text.StringBuilder(s.Length)
        For Each ch As Char In s
            Select Case ch
                Case "\"c
                    sb.Append("\\")
                Case "'"c
                    sb.Append("\'")
                Case """"c
                    sb.Append("\""")
                Case Else
                    If AscW(ch) < 32 OrElse ch = "<"c OrElse ch = ">"c OrElse AscW(ch) = &H2028 OrElse AscW(ch) = &H2029 Then
                        sb.Append("\u").Append(AscW(ch).ToString("x4"))
                    Else
                        sb.Append(ch)
                    End If
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Coordinates stay quoted strings and are turned into numbers in JavaScript, so "116.4"
    ''' becomes Number('116.4'). Text that is not a number gives NaN instead of breaking the
    ''' script's syntax.
    ''' </summary>
    Private Shared Function JsNumberOfText(ByVal value As Object) As String
        Return "Number('" & JsEscape(value) & "')"
    End Function


End Class
