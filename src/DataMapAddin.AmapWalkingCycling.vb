' Batch-queries walking routes (Type_GB003) and cycling routes (Type_GB004) through the AMap
' JavaScript API running in an embedded EO browser, and writes the results back into worksheet
' rows. When showStatus is true, each Type_ method only draws one row's route on the map.
' Otherwise it loops over rows 5 to DataNum and sends one search script for each row whose
' coordinates are numeric and whose J cell is empty. Each script's callback calls the registered
' geoDistance extension, which WebView_JSgeoDistance handles by filling columns J to N of the row
' number passed back. Btn_Stop is shared state that both loops poll and reset.
Imports AddinExpress.MSO
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports DevExpress.XtraEditors
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Imports System.Globalization
Imports EO.WebEngine
Imports EO.WebBrowser

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' The row layout is: B/C hold the start longitude and latitude, F/G hold the end longitude and
    ''' latitude, J holds the distance and N holds the status.
    ''' </summary>
    Private Sub Type_GB003(ByVal showStatus As Boolean, ByVal rowNum As Integer)
        Dim Script As String = ""
        Dim lng1 As Object, lat1 As Object, lng2 As Object, lat2 As Object
        If showStatus Then
            lng1 = sheet.Range("B" & rowNum).Text
            lat1 = sheet.Range("C" & rowNum).Text
            lng2 = sheet.Range("F" & rowNum).Text
            lat2 = sheet.Range("G" & rowNum).Text
            ' clearMap removes any earlier route, so only this row's route is drawn; passing map
            ' lets the API draw it.
            Script = "map.clearMap();
                        var walking = new AMap.Walking({map: map});
                        walking.search([" & ToJsLiteral(lng1) & "," & ToJsLiteral(lat1) & "],[" & ToJsLiteral(lng2) & "," & ToJsLiteral(lat2) & "]); "
            WebBrowser.EvalScript(Script)
            Exit Sub
        End If
        ' This is registered before any script runs so that the callbacks can reach
        ' WebView_JSgeoDistance, and those callbacks may arrive after EvalScript has returned.
        WebBrowser.RegisterJSExtensionFunction("geoDistance", New JSExtInvokeHandler(AddressOf WebView_JSgeoDistance))
        For i As Integer = 5 To DataNum
            Try
                lng1 = sheet.Range("B" & i).Text
                lat1 = sheet.Range("C" & i).Text
                lng2 = sheet.Range("F" & i).Text
                lat2 = sheet.Range("G" & i).Text
                ' Rows that already have a value in J are skipped, so a rerun only queries rows
                ' that have no result yet.
                If Not IsNumeric(lng1) Or Not IsNumeric(lat1) Or Not IsNumeric(lng2) Or Not IsNumeric(lat2) Then
                    sheet.Range("N" & i).Value = "Lng or Lat is not Numeric,"
                ElseIf sheet.Range("J" & i).Text = "" Then
                    ' "Send" marks the row as pending until the callback overwrites N with its
                    ' final state.
                    sheet.Range("N" & i).Value = "Send"
                    ' The loop index i is written into the script text, so each asynchronous
                    ' callback names its own row; only the first returned route's distance and
                    ' time are used.
                    Script = "
                        var walking = new AMap.Walking();
                        walking.search([" & ToJsLiteral(lng1) & "," & ToJsLiteral(lat1) & "],[" & ToJsLiteral(lng2) & "," & ToJsLiteral(lat2) & "], function(status, result) {
                        if (status === 'complete' && result.info === 'OK') {
                        geoDistance(" & i & ",result.routes[0].distance,result.routes[0].time,'','','完成');
                        };
                        if (status === 'error') {geoDistance(" & i & ",'','','','',errorCodes[result]);};
                        if (status === 'no_data') {geoDistance(" & i & ",'','','','','无数据');};
                        }); "
                    WebBrowser.EvalScript(Script)
                    ' This paces requests by the delay held in moduleMap.SpeedGeoPath.
                    moduleMap.mDelay(moduleMap.SpeedGeoPath)
                    ' Stop is checked after each sent row and reset before leaving the method.
                    If Btn_Stop.Pressed = True Then Btn_Stop.Pressed = False : Exit Sub
                End If
            Catch ex As Exception
                ' A failing row reports in B2, and the loop carries on with the next row
                ' unless Stop is pressed.
                sheet.Range("B" & 2).Value = "Error: " & ex.Message
                If Btn_Stop.Pressed Then Exit For
            End Try
            ' DoEvents lets Excel, the browser callbacks and a Stop click be processed while the
            ' loop runs.
            System.Windows.Forms.Application.DoEvents()
        Next
        ' This resets Stop after the loop ends normally or through Exit For.
        Btn_Stop.Pressed = False
    End Sub

    ''' <summary>
    ''' Follows the same flow as Type_GB003, but uses AMap.Riding with a policy read from D3.
    ''' </summary>
    Private Sub Type_GB004(ByVal showStatus As Boolean, ByVal rowNum As Integer)
        Dim Script As String = ""
        Dim lng1 As Object, lat1 As Object, lng2 As Object, lat2 As Object
        If showStatus Then
            lng1 = sheet.Range("B" & rowNum).Text
            lat1 = sheet.Range("C" & rowNum).Text
            lng2 = sheet.Range("F" & rowNum).Text
            lat2 = sheet.Range("G" & rowNum).Text
            ' The D3 text is passed through ToJsLiteral, so a numeric policy is emitted bare and
            ' any other text is emitted as a quoted string.
            Script = "map.clearMap();
                        var riding = new AMap.Riding({map: map,policy: " & ToJsLiteral(sheet.Range("D3").Text) & "});
                        riding.search([" & ToJsLiteral(lng1) & "," & ToJsLiteral(lat1) & "],[" & ToJsLiteral(lng2) & "," & ToJsLiteral(lat2) & "]); "
            WebBrowser.EvalScript(Script)
            Exit Sub
        End If
        WebBrowser.RegisterJSExtensionFunction("geoDistance", New JSExtInvokeHandler(AddressOf WebView_JSgeoDistance))
        For i As Integer = 5 To DataNum
            Try
                lng1 = sheet.Range("B" & i).Text
                lat1 = sheet.Range("C" & i).Text
                lng2 = sheet.Range("F" & i).Text
                lat2 = sheet.Range("G" & i).Text
                If Not IsNumeric(lng1) Or Not IsNumeric(lat1) Or Not IsNumeric(lng2) Or Not IsNumeric(lat2) Then
                    sheet.Range("N" & i).Value = "Lng or Lat is not Numeric,"
                ElseIf sheet.Range("J" & i).Text = "" Then
                    sheet.Range("N" & i).Value = "Send"
                    Script = "
                        var riding = new AMap.Riding({policy: " & ToJsLiteral(sheet.Range("D3").Text) & "});
                        riding.search([" & ToJsLiteral(lng1) & "," & ToJsLiteral(lat1) & "],[" & ToJsLiteral(lng2) & "," & ToJsLiteral(lat2) & "], function(status, result) {
                        if (status === 'complete' && result.info === 'OK') {
                        geoDistance(" & i & ",result.routes[0].distance,result.routes[0].time,'','','完成');
                        };
                        if (status === 'error') {geoDistance(" & i & ",'','','','',errorCodes[result]);};
                        if (status === 'no_data') {geoDistance(" & i & ",'','','','','无数据');};
                        }); "
                    WebBrowser.EvalScript(Script)
                    moduleMap.mDelay(moduleMap.SpeedGeoPath)
                    If Btn_Stop.Pressed = True Then Btn_Stop.Pressed = False : Exit Sub
                End If
            Catch ex As Exception
                sheet.Range("B" & 2).Value = "Error: " & ex.Message
                If Btn_Stop.Pressed Then Exit For
            End Try
            System.Windows.Forms.Application.DoEvents()
        Next
        Btn_Stop.Pressed = False
    End Sub

    ''' <summary>
    ''' Parses with the invariant culture so the output always uses a dot as the decimal separator;
    ''' "R" keeps every digit. For example, "116.39" becomes 116.39, while "abc" becomes "abc" in
    ''' quotes with escaping. NaN and infinities fall through to the string form.
    ''' </summary>
    Private Shared Function ToJsLiteral(ByVal value As Object) As String
        Dim text As String = If(value Is Nothing, "", CStr(value))
        Dim number As Double
        If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, number) AndAlso Not Double.IsNaN(number) AndAlso Not Double.IsInfinity(number) Then
            Return number.ToString("R", CultureInfo.InvariantCulture)
        End If
        Return JsonConvert.SerializeObject(text)
    End Function

    '地理编码方式查询路径
    Private Sub WebView_JSgeoDistance(sender As Object, e As EO.WebBrowser.JSExtInvokeArgs)
        ' The arguments come in the order the script passes them: row, distance, time, start, end,
        ' state.
        Dim rowNum As Integer = e.Arguments(0)
        Try
            sheet.Range("J" & rowNum).Value = e.Arguments(1)  'distance
            sheet.Range("K" & rowNum).Value = e.Arguments(2)  'time
            sheet.Range("L" & rowNum).Value = e.Arguments(3)  'start
            sheet.Range("M" & rowNum).Value = e.Arguments(4)  'end
            sheet.Range("N" & rowNum).Value = e.Arguments(5)  'state
            ' Sets the row four above the updated one as the top of the window, so the updated row
            ' shows fifth from the top.
            ExcelApp.ActiveWindow.ScrollRow = rowNum - 4
        Catch ex As Exception
            ' If writing the results fails, the error message goes into the row's N cell.
            sheet.Range("N" & rowNum).Value = ex.Message
        End Try

    End Sub
End Class
