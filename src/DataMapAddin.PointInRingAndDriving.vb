' Draws a polygon and driving routes on an AMap map hosted in an EO.WebBrowser control, using
' vertices and coordinates read from the sheet. Type_GA006 draws the polygon, then tests each data
' row's point against it. The page reports each answer through geoPointInRing, which
' WebView_JSgeoPointInRing writes into columns D and E. Type_GB001 either draws one route for a
' given row, or queries a route for each pending row and gets results back through geoDistance.
' JsNumber and DrivingPolicyName check each coordinate and policy name before it is concatenated
' into script text.
Imports System.Globalization
Imports System.Linq
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop
Imports AddinExpress.MSO
Imports EO.WebBrowser

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    Private Sub Type_GA006()
        Dim Lng1, Lat1, vertexValues As Object
        Dim polygonScript, RegionXY As String

        ' The handler must be registered before any evaluated script calls geoPointInRing by name.
        WebBrowser.RegisterJSExtensionFunction("geoPointInRing", New JSExtInvokeHandler(AddressOf WebView_JSgeoPointInRing))

        Try

            ' CountA counts the filled cells in row 3, and the vertices start at column C.
            ' Chr(intColMax + 64) turns the count into a column letter, so a count of 5 gives the
            ' range C3:E3.
            Dim intColMax As Integer = ExcelApp.WorksheetFunction.CountA(sheet.Range("3:3"))

            vertexValues = sheet.Range("C3:" & Chr(intColMax + 64) & 3).Value

            RegionXY = ""
            ' Each cell holds a pair split on "_" or ",". Each pair is prepended, so the path
            ' lists the vertices from right to left. For example, C3 "116.1_39.9" and D3
            ' "116.2,40.0" give "[116.2,40],[116.1,39.9],".
            For i = 1 To intColMax - 2
                Dim parts As String() = CStr(vertexValues(1, i)).Split({"_"c, ","c})
                RegionXY = "[" & String.Join(",", parts.Select(Function(p) JsNumber(p))) & "]," & RegionXY
            Next

            ' Left drops the trailing comma. With no vertex cells the length is 0, so Left throws
            ' and the outer handler shows the message.
            RegionXY = "var path = [" & Left(RegionXY, Len(RegionXY) - 1) & "];"

            polygonScript = "var polygon = new AMap.Polygon({
                                map: map,
                                fillOpacity:0.4,
                                path: path
                                });
                        map.setFitView();
                              "

            WebBrowser.EvalScript(RegionXY & vbNewLine & polygonScript)

            mDelay(2000)

            Dim sScript As String

            ' Rows that already have a value in column D are skipped, so a rerun only sends rows
            ' that have no answer yet.
            For i = 5 To DataNum

                Try

                    Lng1 = sheet.Range("B" & i).Text
                    Lat1 = sheet.Range("C" & i).Text

                    If Not IsNumeric(Lng1) Or Not IsNumeric(Lat1) Then
                        sheet.Range("F" & i).Value = "Lng or Lat is not Numeric,"
                    ElseIf sheet.Range("D" & i).Text = "" Then

                        ' The path declaration is sent again with each point. The row number
                        ' travels into the script, so the asynchronous callback knows which row to
                        ' fill.
                        sScript = RegionXY & "var point = [" & JsNumber(Lng1) & "," & JsNumber(Lat1) & "];
                                    geoPointInRing(" & i & ",AMap.GeometryUtil.isPointInRing(point,path));"
                        WebBrowser.EvalScript(sScript)

                        If Btn_Stop.Pressed = True Then Btn_Stop.Pressed = False : Exit Sub

                    End If

                Catch ex As Exception
                    ' A failing row reports in B2, then the loop moves on unless Stop is pressed.
                    sheet.Range("B" & 2).Value = "Error: " & ex.Message
                    If Btn_Stop.Pressed Then Exit For

                End Try

                ' DoEvents lets the Stop button press and the incoming JS callbacks be processed
                ' between rows.
                Application.DoEvents()

            Next
            Btn_Stop.Pressed = False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "DataMap For Excel")
        End Try
    End Sub

    ''' <summary>
    ''' Doubles pass through unchanged, and text is parsed with the invariant culture.
    ''' NumberStyles.Float does not allow thousands separators, so "116,4" is rejected instead of
    ''' splitting a JS array. The "R" format keeps the output round-trippable and always uses a dot.
    ''' </summary>
    Private Shared Function JsNumber(value As Object) As String
        Dim number As Double
        If TypeOf value Is Double Then
            number = CDbl(value)
        ElseIf Not Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
            Throw New FormatException("Lng or Lat is not Numeric")
        End If
        If Double.IsNaN(number) OrElse Double.IsInfinity(number) Then
            Throw New FormatException("Lng or Lat is not Numeric")
        End If
        Return number.ToString("R", CultureInfo.InvariantCulture)
    End Function

    Private Function DrivingPolicyName() As String
        Dim name As String = CStr(sheet.Range("D3").Text)
        ' The identifier pattern limits D3 to a plain property name after AMap.DrivingPolicy.
        ' Using \z rather than $ also rejects a trailing newline.
        If Not Regex.IsMatch(name, "^[A-Za-z_][A-Za-z0-9_]*\z") Then
            Throw New FormatException("Invalid driving policy: " & name)
        End If
        Return name
    End Function

    Private Sub WebView_JSgeoPointInRing(ByVal sender As Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs)
        ' The conversion sits outside the Try, so a bad row argument is not reported into column
        ' F.
        Dim rowNum = CType(e.Arguments(0), Integer)
        Try
            sheet.Range("D" & rowNum).Value = e.Arguments(1)
            sheet.Range("E" & rowNum).Value = Now
            ' Scrolling keeps the answered row visible four rows below the top.
            ExcelApp.ActiveWindow.ScrollRow = rowNum - 4

        Catch ex As Exception
            sheet.Range("F" & rowNum).Value = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' When showStatus is true, the route for rowNum alone is drawn on the map. Otherwise a
    ''' distance query is sent for each row from 5 to DataNum whose column J is blank.
    ''' </summary>
    Private Sub Type_GB001(showStatus As Boolean, rowNum As Integer)
        Dim Lng1, Lat1, Lng2, Lat2 As Object, i As Integer
        Dim drivingScript As String
        drivingScript = ""

        If showStatus Then

            Lng1 = sheet.Range("B" & rowNum).Text
            Lat1 = sheet.Range("C" & rowNum).Text
            Lng2 = sheet.Range("F" & rowNum).Text
            Lat2 = sheet.Range("G" & rowNum).Text

            ' clearMap removes the previous route before the new one is drawn.
            drivingScript = "map.clearMap();
                        var driving = new AMap.Driving({map: map,policy: AMap.DrivingPolicy." & DrivingPolicyName() & "});
                        driving.search([" & JsNumber(Lng1) & "," & JsNumber(Lat1) & "],[" & JsNumber(Lng2) & "," & JsNumber(Lat2) & "]); "

            WebBrowser.EvalScript(drivingScript)

        Else
            WebBrowser.RegisterJSExtensionFunction("geoDistance", New JSExtInvokeHandler(AddressOf WebView_JSgeoDistance))
            For i = 5 To DataNum

                Try

                    Lng1 = sheet.Range("B" & i).Text
                    Lat1 = sheet.Range("C" & i).Text
                    Lng2 = sheet.Range("F" & i).Text
                    Lat2 = sheet.Range("G" & i).Text

                    If Not IsNumeric(Lng1) Or Not IsNumeric(Lat1) Or Not IsNumeric(Lng2) Or Not IsNumeric(Lat2) Then
                        sheet.Range("N" & i).Value = "Lng or Lat is not Numeric,"
                    ElseIf sheet.Range("J" & i).Text = "" Then

                        ' "Send" marks the row as dispatched while its callback is still pending.
                        sheet.Range("N" & i).Value = "Send"

                        ' This Driving object has no map, so it only queries. The callback passes
                        ' the row, the first route's distance, time, tolls and toll distance, plus
                        ' a status text. An error status is looked up in the page's errorCodes
                        ' object.
                        drivingScript = "
                        var driving = new AMap.Driving({policy: AMap.DrivingPolicy." & DrivingPolicyName() & "});
                        driving.search([" & JsNumber(Lng1) & "," & JsNumber(Lat1) & "],[" & JsNumber(Lng2) & "," & JsNumber(Lat2) & "], function(status, result) {
                        if (status === 'complete' && result.info === 'OK') {
                        geoDistance(" & i & ",result.routes[0].distance,result.routes[0].time,result.routes[0].tolls,result.routes[0].tolls_distance,'完成');
                        };
                        if (status === 'error') {geoDistance(" & i & ",'','','','',errorCodes[result]);};
                        if (status === 'no_data') {geoDistance(" & i & ",'','','','','无数据');};
                        }); "
                        WebBrowser.EvalScript(drivingScript)

                        mDelay(SpeedGeoPath)

                        If Btn_Stop.Pressed = True Then Btn_Stop.Pressed = False : Exit Sub

                    End If

                Catch ex As Exception
                    sheet.Range("B" & 2).Value = "Error: " & ex.Message
                    If Btn_Stop.Pressed Then Exit For

                End Try

                Application.DoEvents()

            Next
            ' Stop is cleared after a full pass so the next run starts unpressed.
            Btn_Stop.Pressed = False

        End If
    End Sub

End Class
