' Computes routes between start points in columns B and C and end points in columns F and G, for
' each sheet row from 5 to DataNum. One path uses Baidu cycling routes and the other AMap public
' transit, both in the embedded browser map. Each route method builds a JavaScript snippet and
' runs it with EvalScript. For batch runs it first registers a geoDistance extension function,
' whose handler writes each route result back into its row. JsJsonString and JsNumberExpr turn
' cell text into quoted JavaScript literals before it is joined into the script.
Imports EO.WebBrowser
Imports EO.WebEngine
Imports DevExpress.XtraEditors
Imports Newtonsoft.Json
Imports System.Data.OleDb
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports DevExpress.XtraBars
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Security.Cryptography
Imports System.Drawing.Imaging


Imports AddinExpress.MSO
Imports AddinExpress.XL

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' With showStatus, this draws the cycling route for rowNum and returns. Otherwise it sends one
    ''' Baidu RidingRoute search for each row that has numeric coordinates and an empty J cell, so
    ''' rows already filled are skipped on a rerun.
    ''' </summary>
    Private Sub Type_BB005(showStatus As Boolean, rowNum As Integer)
        Dim evstr As String = "", paras As String = ""
        If showStatus Then
            paras = "renderOptions: {map: map, autoViewport: true},"
            Dim lng1 = sheet.Range("B" & rowNum).Text
            Dim lat1 = sheet.Range("C" & rowNum).Text
            Dim lng2 = sheet.Range("F" & rowNum).Text
            Dim lat2 = sheet.Range("G" & rowNum).Text
            ' clearOverlays removes earlier drawings, and autoViewport lets the renderer fit the
            ' view. These coordinates are not checked with IsNumeric, so non-numeric text reaches
            ' the map as Number(...), which evaluates to NaN.
            evstr = "map.clearOverlays();var p1 = new BMap.Point(" & JsNumberExpr(lng1) & ", " & JsNumberExpr(lat1) & ");
                                    var p2 = new BMap.Point(" & JsNumberExpr(lng2) & ", " & JsNumberExpr(lat2) & ");
                                    var riding= new BMap.RidingRoute(map, {
                                        " & paras & "
                                    });
                                    riding.search(p1, p2);
                                   "
            WebBrowser.EvalScript(evstr)
            Exit Sub
        End If
        paras = ""
        ' This is registered before any search so that the geoDistance call in each callback
        ' reaches WebView_JSgeobDistance with (row, distance, duration, '', status).
        WebBrowser.RegisterJSExtensionFunction("geoDistance", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JSgeobDistance))
        For i As Integer = 5 To DataNum
            Try
                Dim lng1 = sheet.Range("B" & i).Text
                Dim lat1 = sheet.Range("C" & i).Text
                Dim lng2 = sheet.Range("F" & i).Text
                Dim lat2 = sheet.Range("G" & i).Text
                If Not IsNumeric(lng1) Or Not IsNumeric(lat1) Or Not IsNumeric(lng2) Or Not IsNumeric(lat2) Then
                    sheet.Range("N" & i).Value = "Lng or Lat is not Numeric,"
                Else
                    If sheet.Range("J" & i).Text = "" Then
                        sheet.Range("N" & i).Value = "Send"

                        ' Each row gets its own riding<i> variable because searchComplete looks
                        ' the route up by name when the result arrives. With one shared name, a
                        ' later row would replace it and earlier callbacks would test the wrong
                        ' route. A failed search returns silently and leaves J empty, so that row
                        ' is sent again on the next run.
                        evstr = "var p1 = new BMap.Point(" & JsNumberExpr(lng1) & ", " & JsNumberExpr(lat1) & ");
                                    var p2 = new BMap.Point(" & JsNumberExpr(lng2) & ", " & JsNumberExpr(lat2) & ");
                                    var id = " & i & ";
                                    var searchComplete = function(results) {
                                        if (riding" & i & ".getStatus() != BMAP_STATUS_SUCCESS) {
                                            return;
                                        }
                                        var plan = results.getPlan(0);
                                        geoDistance(" & i & ", plan.getDistance(true), plan.getDuration(true), '', '完成');
                                    };
                                    var riding" & i & " = new BMap.RidingRoute(map, {
                                        " & paras & "
                                        onSearchComplete: searchComplete
                                    });
                                    riding" & i & ".search(p1, p2);
                                   "
                        WebBrowser.EvalScript(evstr)
                        mDelay(SpeedGeoPath)
                        ' The stop button is checked after each sent row and cleared here, so the
                        ' next run starts unpressed.
                        If Btn_Stop.Pressed Then Btn_Stop.Pressed = False : Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' Loop errors go to N2 rather than to the row, so only the latest message stays
                ' visible.
                sheet.Range("N" & 2).Value = "Error: " & ex.Message
                If Btn_Stop.Pressed Then Exit For
            End Try
            ' DoEvents lets Excel process pending messages, such as a press of Btn_Stop, between
            ' rows.
            System.Windows.Forms.Application.DoEvents()
        Next
        Btn_Stop.Pressed = False

    End Sub

    ''' <summary>
    ''' Writes a result into the row given by the first argument: J gets the distance, K the
    ''' duration and N the status text, while the empty fourth argument is unused. ScrollRow =
    ''' rowNum - 4 shows the updated row fifth from the top; for example, row 5 scrolls to row 1.
    ''' Sheet errors are swallowed so they stay inside this handler.
    ''' </summary>
    Private Sub WebView_JSgeobDistance(sender As Object, e As EO.WebBrowser.JSExtInvokeArgs)
        Dim rowNum As Integer
        rowNum = e.Arguments(0)
        Try
            sheet.Range("J" & rowNum).Value = e.Arguments(1)
            sheet.Range("K" & rowNum).Value = e.Arguments(2)
            sheet.Range("N" & rowNum).Value = e.Arguments(4)
            ExcelApp.ActiveWindow.ScrollRow = rowNum - 4
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same flow as Type_BB005 but with AMap.Transfer. F3 is the required city, H3 an
    ''' optional destination city passed as cityd, and D3 the key looked up in AMap.TransferPolicy.
    ''' Batch results go to WebView_JSgeoDistance with six arguments, including the cost.
    ''' </summary>
    Private Sub Type_GB002(showStatus As Boolean, rowNum As Integer)
        Dim evstr As String = "", paras As String = ""
        If sheet.Range("H3").Text = "" Then
            paras = ""
        Else
            ' The trailing comma lets paras sit between city and policy in the options object, and
            ' an empty H3 drops cityd entirely.
            paras = "cityd:" & JsJsonString(sheet.Range("H3").Text) & ","
        End If

        If sheet.Range("F3").Text = "" Then
            MsgBox("城市为必填项！", MsgBoxStyle.OkOnly, "DataMap For Excel")
            Exit Sub
        End If
        If showStatus Then
            Dim lng1 = sheet.Range("B" & rowNum).Text
            Dim lat1 = sheet.Range("C" & rowNum).Text
            Dim lng2 = sheet.Range("F" & rowNum).Text
            Dim lat2 = sheet.Range("G" & rowNum).Text
            ' Passing map to Transfer makes it draw the plan after clearMap removes earlier
            ' drawings; the batch script omits map, so rows are not drawn.
            evstr = "map.clearMap();
                        var transfer = new AMap.Transfer ({map: map,city: " & JsJsonString(sheet.Range("F3").Text) & "," & paras & "policy: AMap.TransferPolicy[" & JsJsonString(sheet.Range("D3").Text) & "]});
                        transfer.search([" & JsNumberExpr(lng1) & "," & JsNumberExpr(lat1) & "],[" & JsNumberExpr(lng2) & "," & JsNumberExpr(lat2) & "]); "
            WebBrowser.EvalScript(evstr)
            Exit Sub
        End If
        WebBrowser.RegisterJSExtensionFunction("geoDistance", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JSgeoDistance))
        For i As Integer = 5 To DataNum
            Try
                Dim lng1 = sheet.Range("B" & i).Text
                Dim lat1 = sheet.Range("C" & i).Text
                Dim lng2 = sheet.Range("F" & i).Text
                Dim lat2 = sheet.Range("G" & i).Text
                If Not IsNumeric(lng1) Or Not IsNumeric(lat1) Or Not IsNumeric(lng2) Or Not IsNumeric(lat2) Then
                    sheet.Range("N" & i).Value = "Lng or Lat is not Numeric,"
                Else
                    If sheet.Range("J" & i).Text = "" Then
                        sheet.Range("N" & i).Value = "Send"
                        ' The status, or the error or no-data message, is argument 5, which the
                        ' handler writes to N.
                        evstr = "
                        var transfer  = new AMap.Transfer ({city: " & JsJsonString(sheet.Range("F3").Text) & "," & paras & "policy: AMap.TransferPolicy[" & JsJsonString(sheet.Range("D3").Text) & "]});
                        transfer.search([" & JsNumberExpr(lng1) & "," & JsNumberExpr(lat1) & "],[" & JsNumberExpr(lng2) & "," & JsNumberExpr(lat2) & "], function(status, result) {
                        if (status === 'complete' && result.info === 'OK') {
                        geoDistance(" & i & ",result.plans[0].distance,result.plans[0].time,result.plans[0].cost,'','完成');
                        };
                        if (status === 'error') {geoDistance(" & i & ",'','','','',errorCodes[result]);};
                        if (status === 'no_data') {geoDistance(" & i & ",'','','','','无数据');};
                        }); "
                        WebBrowser.EvalScript(evstr)
                        mDelay(SpeedGeoPath)
                        If Btn_Stop.Pressed Then Btn_Stop.Pressed = False : Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' Batch errors in this method are written to B2.
                sheet.Range("B" & 2).Value = "Error: " & ex.Message
                If Btn_Stop.Pressed Then Exit For
            End Try
            System.Windows.Forms.Application.DoEvents()
        Next
        Btn_Stop.Pressed = False
    End Sub

    ''' <summary>
    ''' Convert.ToString turns Nothing into an empty string, and JsonConvert.ToString wraps the text
    ''' in double quotes with JSON escaping. A cell holding Beijing becomes "Beijing", and any
    ''' quotes or line breaks inside it cannot end the JavaScript literal early.
    ''' </summary>
    Private Shared Function JsJsonString(value As Object) As String
        Return JsonConvert.ToString(Convert.ToString(value))
    End Function

    ''' <summary>
    ''' Wraps the quoted text in Number(). For example, 116.40 becomes Number("116.40"), which
    ''' JavaScript evaluates to 116.4, while non-numeric text yields NaN.
    ''' </summary>
    Private Shared Function JsNumberExpr(value As Object) As String
        Return "Number(" & JsJsonString(value) & ")"
    End Function

End Class
