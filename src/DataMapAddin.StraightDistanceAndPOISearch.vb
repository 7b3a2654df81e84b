' Drives an AMap map in an embedded EO.WebBrowser from a worksheet. It draws or measures
' straight-line distances between origin and destination coordinates, and it runs keyword POI
' searches whose results come back through registered JavaScript extension functions. Each request
' is built as a script string and sent with EvalScript, with sheet values passed through JsString
' or JsNumberOrBlank so they enter the script as literals. The page answers by calling
' geoDistanceD, geoPOInum or geoPOI, and their handlers write into the shared sheet by row number;
' Type_GB006 and Type_GC001 register those callbacks before evaluating scripts that call them.
Imports Microsoft.Office.Interop.Excel


Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "A04_异步查询"
    ''' <summary>
    ''' Callback for a distance result. Argument 0 is the sheet row, and arguments 1 to 5 go to
    ''' columns H through L in order. The window then scrolls so the row sits four rows below the
    ''' top; for example, row 20 gives ScrollRow 16.
    ''' </summary>
    Private Sub WebView_JSgeoDistanceM(sender As Object, e As EO.WebBrowser.JSExtInvokeArgs)
        Dim rowNum As Integer = e.Arguments(0)
        Try
            sheet.Range("H" & rowNum).Value = e.Arguments(1)   'Text为asc类型 range.value为unicode 中文无法显示
            sheet.Range("I" & rowNum).Value = e.Arguments(2)
            sheet.Range("J" & rowNum).Value = e.Arguments(3)
            sheet.Range("K" & rowNum).Value = e.Arguments(4)
            sheet.Range("L" & rowNum).Value = e.Arguments(5)
            ExcelApp.ActiveWindow.ScrollRow = rowNum - 4
        Catch ex As Exception
            ' A failure while writing or scrolling overwrites column L with the message, so the
            ' row shows why its result is incomplete.
            sheet.Range("L" & rowNum).Value = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' With showStatus True it previews one row on the map; otherwise it computes straight-line
    ''' distances for data rows 5 to DataNum.
    ''' </summary>
    Private Sub Type_GB006(showStatus As Boolean, rowNum As Integer)
        Dim JsScript As String
        If showStatus Then
            ' Range.Value is the stored number, so a cell's format or width can't round or hide it.
            Dim Olng As Object = sheet.Range("B" & rowNum).Value
            Dim Olat As Object = sheet.Range("C" & rowNum).Value
            Dim Dlng As Object = sheet.Range("F" & rowNum).Value
            Dim Dlat As Object = sheet.Range("G" & rowNum).Value
            ' JsNumberOrBlank writes each value in invariant form, so a decimal comma from the
            ' user's locale can't split one coordinate into two array items.
            Olng = JsNumberOrBlank(Olng)
            Olat = JsNumberOrBlank(Olat)
            Dlng = JsNumberOrBlank(Dlng)
            Dlat = JsNumberOrBlank(Dlat)
            ' Clears earlier overlays, marks origin and destination, joins them with a line and
            ' zooms to fit both.
            JsScript = "map.clearMap();
                        new AMap.Marker({map: map,position: [" & Olng & ", " & Olat & "]});
                              new AMap.Marker({map: map,position: [" & Dlng & ", " & Dlat & "]});  
                              var polyline = new AMap.Polyline({path: [[" & Olng & ", " & Olat & "], [" & Dlng & ", " & Dlat & "]]});
                              polyline.setMap(map);map.setFitView();"
            WebBrowser.EvalScript(JsScript)
        Else
            ' The script below calls geoDistanceD, so the handler must be registered before the
            ' first EvalScript.
            WebBrowser.RegisterJSExtensionFunction("geoDistanceD", AddressOf WebView_JSgeoDistanceD)
            For i = 5 To DataNum
                Try
                    Dim Olng As Object = sheet.Range("B" & i).Text
                    Dim Olat As Object = sheet.Range("C" & i).Text
                    Dim Dlng As Object = sheet.Range("F" & i).Text
                    Dim Dlat As Object = sheet.Range("G" & i).Text
                    ' The numeric test runs on the displayed text; a failing row only gets a note
                    ' in M and is not sent.
                    If Not IsNumeric(Olng) Or Not IsNumeric(Olat) Or Not IsNumeric(Dlng) Or Not IsNumeric(Dlat) Then
                        sheet.Range("M" & i).Value = "Lng or Lat is not Numeric,"
                    ElseIf sheet.Range("J" & i).Text = "" Then
                        ' L shows Send until the callback replaces it with the status text passed
                        ' from the script.
                        sheet.Range("L" & i).Value = "Send"
                        ' The check reads the shown text, so error cells stay out; the script gets
                        ' the stored numbers, which a cell's format can't round.
                        JsScript = "
                                    var lnglat = new AMap.LngLat(" & JsNumberOrBlank(sheet.Range("B" & i).Value) & ", " & JsNumberOrBlank(sheet.Range("C" & i).Value) & ");
                                    geoDistanceD(" & i & ",lnglat.distance([" & JsNumberOrBlank(sheet.Range("F" & i).Value) & ", " & JsNumberOrBlank(sheet.Range("G" & i).Value) & "]),'','完成');map.setFitView();"
                        ' The page computes the distance and hands it back with the row number, an
                        ' empty third argument and the status text, which geoDistanceD writes to J
                        ' and L.
                        WebBrowser.EvalScript(JsScript)
                        ' Stop is checked after each sent row and reset before leaving, so the
                        ' next run doesn't stop at once.
                        If Btn_Stop.Pressed Then
                            Btn_Stop.Pressed = False
                            Exit Sub
                        End If
                    End If
                Catch ex As Exception
                    ' An exception is reported in B2 and the loop continues with the next row,
                    ' unless Stop is pressed.
                    sheet.Range("B" & 2).Value = "Error: " & ex.Message
                    If Btn_Stop.Pressed Then Exit For
                End Try
                ' DoEvents lets Excel process the Stop button click while this loop holds the UI
                ' thread.
                System.Windows.Forms.Application.DoEvents()
            Next
            Btn_Stop.Pressed = False
        End If
    End Sub
#End Region
#Region "B01_异步查询"
    ''' <summary>
    ''' Callback from the distance script. J gets the distance, K the time the answer arrived and L
    ''' the status from argument 3; argument 2 is not written.
    ''' </summary>
    Private Sub WebView_JSgeoDistanceD(sender As Object, e As EO.WebBrowser.JSExtInvokeArgs)
        Dim rowNum As Integer = e.Arguments(0)
        Try
            sheet.Range("J" & rowNum).Value = e.Arguments(1)   'Text为asc类型 range.value为unicode 中文无法显示
            sheet.Range("K" & rowNum).Value = Now
            sheet.Range("L" & rowNum).Value = e.Arguments(3)
            ExcelApp.ActiveWindow.ScrollRow = rowNum - 4
        Catch ex As Exception
            sheet.Range("L" & rowNum).Value = ex.Message
        End Try
    End Sub
#End Region
#Region "C01_在线检索采集"

    ''' <summary>
    ''' Reads the search settings from row 3 and starts a paged POI search; the count arrives
    ''' through geoPOInum and the rows through geoPOI.
    ''' </summary>
    Private Sub Type_GC001()
        Try

            WebBrowser.RegisterJSExtensionFunction("geoPOInum", AddressOf WebView_JSgeoPOInum)
            WebBrowser.RegisterJSExtensionFunction("geoPOI", AddressOf WebView_JSgeoPOI)
            Dim searchWord As String, radius As Object, Region As String, type As String, cpoint As Object, centerLat As Object
            searchWord = sheet.Range("D" & 3).Text
            Region = sheet.Range("F" & 3).Text
            ' A blank region searches nationwide, and a blank type falls back to three categories
            ' joined by |.
            If Region = "" Then Region = "全国"
            type = sheet.Range("H" & 3).Text
            If type = "" Then type = "餐饮服务|商务住宅|生活服务"
            cpoint = sheet.Range("J" & 3).Text
            centerLat = sheet.Range("K" & 3).Text
            radius = sheet.Range("M" & 3).Text

            ' Only the keyword is required, even though the message also names the city.
            If searchWord = "" Then
                sheet.Range("B" & 2).Value = "Error:检索内容和目标城市不允许为空！"
                Exit Sub
            End If

            Dim JsScript As String

            ' cpoint is reused as the argument list for poiSearch. If J, K and M are all blank,
            ' only keyword, region and type are passed, so cpoint and distance are undefined in
            ' the script and a plain search runs. Otherwise the center [lng,lat] and radius
            ' follow, e.g. 'cafe','全国','...',[116.4,39.9],1000.
            If cpoint = "" And centerLat = "" And radius = "" Then
                cpoint = JsString(searchWord) & "," & JsString(Region) & "," & JsString(type)
            Else
                cpoint = JsString(searchWord) & "," & JsString(Region) & "," & JsString(type) & ",[" & JsNumberOrBlank(cpoint) & "," & JsNumberOrBlank(centerLat) & "]," & JsNumberOrBlank(radius)
            End If
            ' Old results in A5:O1000 and the count in N3 are reset before the new search starts.
            sheet.Range("A5:O1000").Clear()
            sheet.Range("N3").Value = 0
            ' poiSearch first asks for a single result only to learn the total, which
            ' batchPoiSearch reports through geoPOInum. It then fetches pages of 50; for example,
            ' 120 results give parseInt(169/50) = 3 pages. Each page handler joins fourteen fields
            ' of every POI with underscores, sends the page index and rows to geoPOI, and plots
            ' the points with PointSimplifier. When a center and radius are given, a circle of
            ' that radius is drawn and nearby search is used.
            JsScript = "poiSearch(" & cpoint & ");
            function poiSearch(searchWord,city,type,cpoint,distance) {
	        var allData = [];
	        var placeSearchOptions = {
	        pageSize: 1,
	        pageIndex: 1,
            city: city,
            extensions:'all'
	        };
	        if (type) {
		    placeSearchOptions.type=type;
	        }
	        function POISearchResultHandler(status, result){
		    if (status === 'complete' && result.info === 'OK') {			
			//poisDataGrid(result.poiList.pois); 			
			var formatPois = [];
			if (result.poiList.pois) {
				for (var i=0;i < result.poiList.pois.length;i++) {
					var poiData = result.poiList.pois[i];
					var posDataStr= poiData.location.lng + '_'+poiData.location.lat + '_' + poiData.name + '_'+poiData.type +
						'_' +poiData.address + '_' + poiData.tel +'_'+poiData.website + '_'+poiData.postcode + '_'+
                        poiData.cityname + '_'+poiData.adname + '_'+poiData.email + '_'+poiData.groupbuy + '_'+poiData.discount + '_'+poiData.id;
					formatPois[i] = posDataStr;
				}
			}
            geoPOI(result.poiList.pageIndex,formatPois);
			var pointData=[];
			for(var i = 0 ; i< result.poiList.pois.length; i ++) {
				pointData.push(result.poiList.pois[i].location.lng+',' + result.poiList.pois[i].location.lat);
			}
			batchMarkPoints(pointData);
		    }
	        }
	        function batchPoiSearch(status, result){
		    if (status === 'complete' && result.info === 'OK') {			
                var total = result.poiList.count;
             geoPOInum(total);
			 if (total > 0) {
				 var pageSize = parseInt((total + 50 - 1)/50);
				 placeSearchOptions.pageSize=50;
				 for (var i = 1 ; i <= pageSize; i ++) {
						placeSearchOptions.pageIndex=i;
						var placeSearch = new AMap.PlaceSearch(placeSearchOptions);						
						if (cpoint && distance) {
							 placeSearch.searchNearBy(searchWord, cpoint, distance,POISearchResultHandler);						 
						} else {
							placeSearch.search(searchWord, POISearchResultHandler);
						}
					}
			 }
	       }
		      if (status === 'error') {		
			alert(errorCodes[result]);
		        }	        
	        if (status === 'no_data') {
	    	nodataHandler();
	        }
	        }
	        var placeSearch = new AMap.PlaceSearch(placeSearchOptions);
	        if (cpoint && distance) {
                   var circle = new AMap.Circle({
                   center: new AMap.LngLat(cpoint[0], cpoint[1]),// 圆心位置
                   radius: distance, //半径
                   strokeColor: '#F33', //线颜色
                   strokeOpacity: 1, //线透明度
                   strokeWeight: 1, //线粗细度
                   fillColor: '#ee2200', //填充颜色
                   fillOpacity: 0.1//填充透明度
                            });
                    circle.setMap(map);

		    placeSearch.searchNearBy(searchWord, cpoint, distance,batchPoiSearch)
	        } else {
		    placeSearch.search(searchWord, batchPoiSearch);
	        }
            }
	function batchMarkPoints(datas) {
	AMapUI.load(['ui/misc/PointSimplifier', 'lib/$'], function(PointSimplifier, $) {
        var pointSimplifierIns = new PointSimplifier({
            map: map, //所属的地图实例
            getPosition: function(item) {
                if (!item) {
                    return null;
                }
                var parts = item.split(',');
                return [parseFloat(parts[0]), parseFloat(parts[1])];
            },
            getHoverTitle: function(dataItem, idx) {
                return idx + ': ' + dataItem;
            },
            renderOptions: {
                //点的样式
                pointStyle: {
                	content://PointSimplifier.Render.Canvas.getImageContent( 'watch.png',   
                            //function onload() {
                        //图片加载成功，重新绘制一次，自定义图标绘制点在非web容器下无法访问，暂时注释
                        //pointSimplifierIns.renderLater();}),
                     'circle',//可以是 rect（矩形）, circle（圆形），none（空）
                    width: 5,
                    height: 5,
                    fillStyle:'#FF0000'//点的颜色
                }
            }
        });
        pointSimplifierIns.setData(datas);
    });
}"
            WebBrowser.EvalScript(JsScript)
        Catch ex As Exception
            sheet.Range("B" & 2).Value = "Error: " & ex.Message
        End Try
        ' Pressed is cleared so a Stop click left from earlier doesn't affect the next run.
        Btn_Stop.Pressed = False
    End Sub

    ''' <summary>
    ''' Writes the total reported by batchPoiSearch to N3; any error while writing is ignored.
    ''' </summary>
    Private Sub WebView_JSgeoPOInum(sender As Object, e As EO.WebBrowser.JSExtInvokeArgs)
        Try
            sheet.Range("N3").Value = e.Arguments(0)   'Text为asc类型 range.value为unicode 中文无法显示
        Catch ex As Exception

        End Try
    End Sub

    Private Shared Function JsString(value As String) As String
        Dim sb As New System.Text.StringBuilder("'")
        For Each c As Char In If(value, "")
            If c = "'"c OrElse c = """"c OrElse c = "\"c Then
                sb.Append("\"c).Append(c)
            ElseIf AscW(c) < 32 OrElse c = "<"c OrElse c = ">"c OrElse AscW(c) = &H2028 OrElse AscW(c) = &H2029 Then
                sb.Append("\u").Append(AscW(c).ToString("x4"))
            Else
                sb.Append(c)
            End If
        Next
        sb.Append("'")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns a number literal in round-trip invariant form, an empty string for Nothing or
    ''' whitespace, or a quoted string for anything that won't parse. For example, " 116.397 " gives
    ''' 116.397 and "1e3" gives 1000. "1,000" comes back quoted, because Float style allows no group
    ''' separators.
    ''' </summary>
    Private Shared Function JsNumberOrBlank(value As Object) As String
        Dim text As String = If(value Is Nothing, "", value.ToString().Trim())
        If text = "" Then Return ""
        Dim number As Double
        If Double.TryParse(text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, number) Then
            Return number.ToString("R", Globalization.CultureInfo.InvariantCulture)
        End If
        Return JsString(text)
    End Function

#End Region


End Class
