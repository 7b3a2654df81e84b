' Reads longitude and latitude text from columns B and C, from row 5 to DataNum, and builds
' JavaScript for a map geocoder that runs in the embedded browser. Results come back later through
' a registered JavaScript extension function, which writes them into the row whose number was
' placed in the script. Each loop marks a row "Send" before evaluating its script, and the
' callback then overwrites that status. The loops do not wait for results; they only call mDelay
' with SpeedGeo between sends. The loops share sheet, DataNum, Btn_Stop and the browser with the
' rest of the class.
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports AddinExpress.XL
Imports Excel = Microsoft.Office.Interop.Excel

Imports DevExpress.Utils
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports EO.WebBrowser

Partial Public Class DataMapAddin
    Inherits ADXAddinModule

#Region "----逆地址解析"
    ''' <summary>
    ''' Registration comes before any EvalScript, because each generated script calls geoReverse by
    ''' name.
    ''' </summary>
    Private Sub Type_GA002()
        WebBrowser.RegisterJSExtensionFunction("geoReverse", AddressOf WebView_JSgeoReverse)
        Dim Lng, Lat As Object
        Dim StrScript As String
        For i As Integer = 5 To DataNum '循环处理所有数据
            Try
                Lng = sheet.Range("B" & i).Text
                Lat = sheet.Range("C" & i).Text

                ' An empty coordinate ends the whole run at that row, so later rows stay
                ' unprocessed and Btn_Stop is not reset.
                If Lng = "" Or Lat = "" Then
                    MsgBox("经度或纬度为空，行数ID为：" & i, MsgBoxStyle.OkOnly, "DataMap For Excel")
                    Exit Sub
                End If
                ' Rows that already have an address in D are skipped without delay, so a rerun
                ' only sends rows still missing results.
                If sheet.Range("D" & i).Text = "" Then
                    sheet.Range("P" & i).Value = "Send"
                    ' Str(Val(x)) turns the cell text into a number and back, so "116.39abc"
                    ' becomes " 116.39" and text with no leading number becomes " 0". The row
                    ' number i is passed back as the first of 13 arguments: the row, eleven
                    ' address fields, then the status text.
                    StrScript = "
                        var geocoder = new AMap.Geocoder(); 
                        geocoder.getAddress([" & Str(Val(Lng)) & "," & Str(Val(Lat)) & "], function(status, result) {
                        if (status === 'complete' && result.info === 'OK') {
                        geoReverse(" & i & ",result.regeocode.formattedAddress,result.regeocode.addressComponent.province,result.regeocode.addressComponent.city,result.regeocode.addressComponent.district,result.regeocode.addressComponent.township,result.regeocode.addressComponent.street,result.regeocode.addressComponent.streetNumber,result.regeocode.addressComponent.neighborhood,result.regeocode.addressComponent.neighborhoodType,result.regeocode.addressComponent.building,result.regeocode.addressComponent.buildingType,'完成');
                        };
                        if (status === 'error') {geoReverse(" & i & ",'','','','','','','','','','','',errorCodes[result]);};
                        if (status === 'no_data') {geoReverse(" & i & ",'','','','','','','','','','','','无数据');};
                        }); "
                    WebBrowser.EvalScript(StrScript)

                    ' Stop is checked once per sent row; the button is cleared here because the
                    ' reset after the loop is skipped by Exit Sub.
                    If Btn_Stop.Pressed Then
                        Btn_Stop.Pressed = False
                        Exit Sub
                    End If

                    mDelay(SpeedGeo)
                End If
            Catch ex As Exception
                ' The error goes to the status column of row 2, and the loop moves on to the next
                ' row unless Stop is pressed.
                sheet.Range("P" & 2).Value = "Error: " & ex.Message
                If Btn_Stop.Pressed Then Exit For
            End Try
            ' Letting pending messages run between rows is what allows a Stop press to be seen by
            ' the checks above.
            System.Windows.Forms.Application.DoEvents()
        Next
        ' Clears Stop so that the next run starts unpressed.
        Btn_Stop.Pressed = False
    End Sub
    ''' <summary>
    ''' Arguments 1 to 11 go to D through N, the time of arrival goes to O, and argument 12, the
    ''' status text, replaces "Send" in P.
    ''' </summary>
    Private Sub WebView_JSgeoReverse(ByVal sender As System.Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs)
        Dim i As Integer
        i = e.Arguments(0)
        Try
            sheet.Range("D" & i).Value = e.Arguments(1)
            sheet.Range("E" & i).Value = e.Arguments(2)
            sheet.Range("F" & i).Value = e.Arguments(3)
            sheet.Range("G" & i).Value = e.Arguments(4)
            sheet.Range("H" & i).Value = e.Arguments(5)
            sheet.Range("I" & i).Value = e.Arguments(6)
            sheet.Range("J" & i).Value = e.Arguments(7)
            sheet.Range("K" & i).Value = e.Arguments(8)
            sheet.Range("L" & i).Value = e.Arguments(9)
            sheet.Range("M" & i).Value = e.Arguments(10)
            sheet.Range("N" & i).Value = e.Arguments(11)
            sheet.Range("O" & i).Value = Now()
            sheet.Range("P" & i).Value = e.Arguments(12)
            ' This keeps four rows visible above the updated one, so row 10 gives a top row of 6
            ' and row 5 gives 1.
            ExcelApp.ActiveWindow.ScrollRow = i - 4
        Catch ex As Exception
            sheet.Range("P" & i).Value = ex.Message
        End Try
    End Sub
#End Region
#Region "逆地址解析-百度"
    ''' <summary>
    ''' Baidu variant of the same loop, with status in K instead of P and results handled by
    ''' geobReverse.
    ''' </summary>
    Private Sub Type_BA002()
        WebBrowser.RegisterJSExtensionFunction("geobReverse", AddressOf WebView_JSbgeoReverse)
        Dim Lng, Lat As Object
        Dim StrScript As String
        For i As Integer = 5 To DataNum '循环处理所有数据
            Try
                Lng = sheet.Range("B" & i).Text
                Lat = sheet.Range("C" & i).Text

                If Lng = "" Or Lat = "" Then
                    MsgBox("经度或纬度为空，行数ID为：" & i)
                    Exit Sub
                End If
                If sheet.Range("D" & i).Text = "" Then
                    sheet.Range("K" & i).Value = "Send"
                    ' The Baidu script has a single callback and reports '完成' for every reply, so
                    ' this path writes no error status.
                    StrScript = "
                        var geocoder = new BMap.Geocoder(); 
                        geocoder.getLocation(new BMap.Point(" & Str(Val(Lng)) & "," & Str(Val(Lat)) & "), function(rs) {
        		                    var addComp = rs.addressComponents;
                                    geobReverse(" & i & ",rs.address,addComp.province,addComp.city,addComp.district,addComp.street,addComp.streetNumber,'','完成');           
                                    });"

                    WebBrowser.EvalScript(StrScript)

                    If Btn_Stop.Pressed Then
                        Btn_Stop.Pressed = False
                        Exit Sub
                    End If

                    mDelay(SpeedGeo)
                End If
            Catch ex As Exception
                sheet.Range("K" & 2).Value = "Error: " & ex.Message
                If Btn_Stop.Pressed Then Exit For
            End Try
            System.Windows.Forms.Application.DoEvents()
        Next
        Btn_Stop.Pressed = False
    End Sub
    ''' <summary>
    ''' Arguments 1 to 6 fill D through I, J gets the time of arrival, and K gets argument 8.
    ''' </summary>
    Private Sub WebView_JSbgeoReverse(ByVal sender As System.Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs)
        Dim i As Integer
        i = e.Arguments(0)
        Try
            sheet.Range("D" & i).Value = e.Arguments(1)
            sheet.Range("E" & i).Value = e.Arguments(2)
            sheet.Range("F" & i).Value = e.Arguments(3)
            sheet.Range("G" & i).Value = e.Arguments(4)
            sheet.Range("H" & i).Value = e.Arguments(5)
            sheet.Range("I" & i).Value = e.Arguments(6)
            sheet.Range("J" & i).Value = Now()
            sheet.Range("K" & i).Value = e.Arguments(8)
            ExcelApp.ActiveWindow.ScrollRow = i - 4
        Catch ex As Exception
            sheet.Range("K" & i).Value = ex.Message
        End Try
    End Sub
#End Region
#Region "坐标互转--高德"
    ''' <summary>
    ''' Converts each point from the coordinate type named in D3, then reverse-geocodes the
    ''' converted point, reporting through geoConvert with status in N.
    ''' </summary>
    Private Sub Type_GA003()
        WebBrowser.RegisterJSExtensionFunction("geoConvert", AddressOf WebView_JSgeoConvert)
        Dim Lng, Lat As Object
        ' Backslashes are doubled before quotes are escaped, so that the backslash added for a
        ' quote is not itself doubled; a'b becomes a\'b inside the single-quoted JavaScript
        ' string.
        Dim gpsType As String = CStr(sheet.Range("D3").Text).Replace("\", "\\").Replace("'", "\'")
        Dim StrScript As String
        For i As Integer = 5 To DataNum '循环处理所有数据
            Try
                Lng = sheet.Range("B" & i).Text
                Lat = sheet.Range("C" & i).Text

                If Lng = "" Or Lat = "" Then
                    MsgBox("No Lng or Lat in the cell!, ID=" & i, MsgBoxStyle.OkOnly, "DataMap For Excel")
                    Exit Sub
                End If

                If sheet.Range("D" & i).Text = "" Then
                    sheet.Range("N" & i).Value = "Send"
                    ' Only the first converted location is used. The address lookup is a second
                    ' asynchronous call, and when it does not return complete with info OK,
                    ' geoConvert is never called, so the row keeps "Send".
                    StrScript = "AMap.convertFrom('" & Str(Val(Lng)) & "," & Str(Val(Lat)) & "','" & gpsType & "',function(status, result){
                        if (status === 'error') {geoConvert(" & i & ",'','','','','','','',errorCodes[result]);};
                        if (status === 'no_data') {geoConvert(" & i & ",'','','','','','','','无数据');};
                        if (status === 'complete') {var lng =result.locations[0].getLng(); var lat =result.locations[0].getLat();var geocoder = new AMap.Geocoder(); 
                        geocoder.getAddress([lng,lat], function(status, result) {
                        if (status === 'complete' && result.info === 'OK') {
                        geoConvert(" & i & ",lng,lat,result.regeocode.formattedAddress,result.regeocode.addressComponent.province,result.regeocode.addressComponent.city,result.regeocode.addressComponent.district,'','完成');
                        }});}
                        });"
                    WebBrowser.EvalScript(StrScript)

                    If Btn_Stop.Pressed Then
                        Btn_Stop.Pressed = False
                        Exit Sub
                    End If

                    mDelay(SpeedGeo)
                End If
            Catch ex As Exception
                sheet.Range("N" & 2).Value = "Error: " & ex.Message
                If Btn_Stop.Pressed Then Exit For
            End Try
            System.Windows.Forms.Application.DoEvents()
        Next
        Btn_Stop.Pressed = False
    End Sub
#End Region
End Class
