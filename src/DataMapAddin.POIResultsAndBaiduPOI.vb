' Runs a nearby point-of-interest search in the embedded map page and writes the results into the
' worksheet held in sheet. Type_BC001 reads the search inputs from row 3, registers two script
' callbacks, clears the result area and evaluates a script that pages through the map search. Each
' completed page calls geoPOI, which is handled by WebView_JSbgeoPOI, and the first page also
' calls geoPOInum to store the total count in M3. Output rows start at row 5, with each page
' offset by its page index. WebView_JSgeoPOI writes a different record layout, and Type_GC002
' opens the POITools form.
Imports AddinExpress.MSO
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms
Imports AddinExpress.XL
Imports EO.WebBrowser
Imports EO.WebBrowser.DOM
Imports Newtonsoft.Json
Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Writes one page passed as a 1-based page number and an array of records. Each record splits
    ''' on "_" into 14 fields for columns B to O, with 50 rows per page starting at row 5. For
    ''' example, page 2 at index 0 lands on row 55 and is numbered 51. Any exception ends the loop
    ''' silently and keeps the rows already written.
    ''' </summary>
    Private Sub WebView_JSgeoPOI(sender As Object, e As JSExtInvokeArgs)
        Try
            Dim pageIndex As Integer
            Dim poiCount As Integer
            pageIndex = CInt(e.Arguments(0) - 1)
            poiCount = e.Arguments(1).Length

            For i = 0 To poiCount - 1
                sheet.Range("A" & i + 5 + pageIndex * 50).Value = i + 1 + pageIndex * 50
                sheet.Range("B" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(0)
                sheet.Range("C" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(1)
                sheet.Range("D" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(2)
                sheet.Range("E" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(3)
                sheet.Range("F" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(4)
                sheet.Range("G" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(5)
                sheet.Range("H" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(6)
                sheet.Range("I" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(7)
                sheet.Range("J" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(8)
                sheet.Range("K" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(9)
                sheet.Range("L" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(10)
                sheet.Range("M" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(11)
                sheet.Range("N" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(12)
                sheet.Range("O" & i + 5 + pageIndex * 50).Value = Split(e.Arguments(1)(i), "_")(13)
                ' Lets pending window messages run between rows so the sheet repaints while a page
                ' is written.
                System.Windows.Forms.Application.DoEvents()
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Type_BC001()
        Try
            ' Both callbacks are registered before the inputs are checked, so the names exist
            ' before the script can call them.
            Call WebBrowser.RegisterJSExtensionFunction("geoPOInum", New JSExtInvokeHandler(AddressOf Me.WebView_JSbgeoPOInum))
            Call WebBrowser.RegisterJSExtensionFunction("geoPOI", New JSExtInvokeHandler(AddressOf Me.WebView_JSbgeoPOI))
            Dim radius As String
            Dim commuteCenter As String
            Dim keyword As String
            Dim distance As String
            Dim strEval As String
            keyword = sheet.Range("D" & 3).Text
            commuteCenter = sheet.Range("F" & 3).Text
            distance = sheet.Range("H" & 3).Text
            radius = sheet.Range("J" & 3).Text
            ' All four inputs are required. A blank one puts a message in B2 and leaves the
            ' previous results in place.
            If keyword = "" Or commuteCenter = "" Or distance = "" Or radius = "" Then
                sheet.Range("B" & 2).Value = "Error:检索参数不允许为空！"
                Exit Sub
            End If
            ' Clears earlier results and resets the total in M3, which geoPOInum fills when the
            ' first page arrives.
            sheet.Range("A5" & ":" & "O" & 800).Clear()
            sheet.Range("M3").Value = 0
            ' Backslashes are doubled before quotes are escaped, so the escape backslashes added
            ' for quotes are not doubled again. For example, a'b becomes a\'b inside the
            ' single-quoted script literal.
            keyword = Replace(Replace(keyword, "\", "\\"), "'", "\'")
            ' F3's numbers followed by H3's form the array the script reads as longitude and
            ' latitude, and J3 becomes the searchNearby radius. An unparsable value throws a
            ' FormatException whose message ends up in B2.
            commuteCenter = FormatScriptNumbers(commuteCenter)
            distance = FormatScriptNumbers(distance)
            radius = FormatScriptNumbers(radius)
            strEval = "//map.clearOverlays();
           poiSearch('" & keyword & "'," & _
                                     "[" & commuteCenter & ", " & distance & "]," & _
                                     radius & ");" & _
"function poiSearch(searchWord,cpoint,distance) {      
        var Point = new BMap.Point(cpoint[0], cpoint[1]);
        //var circle = new BMap.Circle(Point,distance,{fillColor:'blue', strokeWeight: 3 ,fillOpacity: 0.1, strokeOpacity: 0.7});
        //map.addOverlay(circle);
        map.centerAndZoom(Point, 11);       
	    var options = {
			pageCapacity : 20,
			onSearchComplete : function(results) {
				if (local.getStatus() == BMAP_STATUS_SUCCESS) {
					var s = [];
					var strResPOI;
					if (results.getPageIndex() ==0) {
						//第一页调用excel方法回写总页数
						var numTotal = results.getNumPois();
						geoPOInum(numTotal);
					}
					for (var i = 0; i < results.getCurrentNumPois(); i++) {
						s.push(results.getPoi(i).title + '|X|'
								+ results.getPoi(i).point.lng + '|X|'
								+ results.getPoi(i).point.lat + '|X|'
								+ results.getPoi(i).type + '|X|'
								+ results.getPoi(i).province + '|X|'
								+ results.getPoi(i).city + '|X|'
								+ results.getPoi(i).tags + '|X|'
								+ results.getPoi(i).phoneNumber + '|X|'
								+ results.getPoi(i).postcode + '|X|'
								+ results.getPoi(i).address + '|X|'
								+ results.getPoi(i).isAccurate);
					}
					strResPOI = s.join('_');
                    
					geoPOI(results.getPageIndex(),strResPOI);
					if (results.getPageIndex() < results.getNumPages() - 1) {
						local.gotoPage(results.getPageIndex() + 1)
					}
					;
				}
			}
		};
		var local = new BMap.LocalSearch(map, options);
		local.searchNearby(searchWord, Point, distance);
	}
"
            ' The script asks for 20 results per page. After each page it calls geoPOI with the
            ' 0-based page index and the records, with fields joined by "|X|" and records by "_".
            ' It then requests the next page until the last one.
            WebBrowser.EvalScript(strEval)

        Catch ex As Exception
            sheet.Range("B" & 2).Value = "Error: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Parses each comma-separated piece with invariant culture and rewrites it in round-trip form,
    ''' so the decimal point is always "." in the script. For example, " 116.404, 39.915" becomes
    ''' "116.404,39.915". An empty piece fails to parse and throws.
    ''' </summary>
    Private Shared Function FormatScriptNumbers(value As String) As String
        Dim parts As String() = value.Split(","c)
        For i As Integer = 0 To parts.Length - 1
            Dim number As Double
            If Not Double.TryParse(parts(i).Trim(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, number) Then
                Throw New FormatException("检索参数格式不正确: " & value)
            End If
            parts(i) = number.ToString("R", System.Globalization.CultureInfo.InvariantCulture)
        Next
        Return String.Join(",", parts)
    End Function

    Private Sub WebView_JSbgeoPOInum(sender As Object, e As JSExtInvokeArgs)
        Try
            ' Stores the total result count sent with the first page and ignores any error.
            sheet.Range("M3").Value = e.Arguments(0)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles geoPOI, where the page index is 0-based. Each record's 11 "|X|" fields arrive as
    ''' title, longitude, latitude, type, province, city, tags, phone, postcode, address and
    ''' accuracy flag.
    ''' </summary>
    Private Sub WebView_JSbgeoPOI(sender As Object, e As JSExtInvokeArgs)
        Try
            Dim pageIndex As Integer
            Dim poiCount As Integer
            Dim poiRecords As String
            pageIndex = e.Arguments(0)
            poiCount = Split(e.Arguments(1), "_").Length
            poiRecords = e.Arguments(1)
            For i = 0 To poiCount - 1
                ' Twenty rows per page. For example, page index 2, record 3 goes to row 48 and is
                ' numbered 44.
                sheet.Range("A" & i + 5 + pageIndex * 20).Value = i + 1 + pageIndex * 20
                ' The title goes to column D, while longitude and latitude go to B and C.
                sheet.Range("D" & i + 5 + pageIndex * 20).Value = Split(Split(poiRecords, "_")(i), "|X|")(0)
                sheet.Range("B" & i + 5 + pageIndex * 20).Value = Split(Split(poiRecords, "_")(i), "|X|")(1)
                sheet.Range("C" & i + 5 + pageIndex * 20).Value = Split(Split(poiRecords, "_")(i), "|X|")(2)
                sheet.Range("E" & i + 5 + pageIndex * 20).Value = Split(Split(poiRecords, "_")(i), "|X|")(3)
                sheet.Range("F" & i + 5 + pageIndex * 20).Value = Split(Split(poiRecords, "_")(i), "|X|")(4)
                sheet.Range("G" & i + 5 + pageIndex * 20).Value = Split(Split(poiRecords, "_")(i), "|X|")(5)
                sheet.Range("H" & i + 5 + pageIndex * 20).Value = Split(Split(poiRecords, "_")(i), "|X|")(6)
                sheet.Range("I" & i + 5 + pageIndex * 20).Value = Split(Split(poiRecords, "_")(i), "|X|")(7)
                sheet.Range("J" & i + 5 + pageIndex * 20).Value = Split(Split(poiRecords, "_")(i), "|X|")(8)
                sheet.Range("K" & i + 5 + pageIndex * 20).Value = Split(Split(poiRecords, "_")(i), "|X|")(9)
                sheet.Range("L" & i + 5 + pageIndex * 20).Value = Split(Split(poiRecords, "_")(i), "|X|")(10)
                ' Column M marks each row that was written completely.
                sheet.Range("M" & i + 5 + pageIndex * 20).Value = "Done"
                System.Windows.Forms.Application.DoEvents()
            Next
        Catch ex As Exception
            ' A failure stops the rest of this page and shows its message.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "DataMap For Excel")
        End Try
    End Sub

    Private Sub Type_GC002()

        ' Shown modelessly with Show, so the call returns without waiting for the form to close.
        Dim formPOITools As New POITools()
        formPOITools.Show()
    End Sub

End Class
