' Runs a form that drives an AMap map inside an EO WebView and writes points of interest found
' around a chosen centre into the Excel sheet that was active when the form was created. Clicking
' the map while pick mode is on fills the centre and city fields through the geoMAddress callback.
' The trackbars re-zoom the map or draw the search square. A search injects a script that splits
' the square into quadrants until each holds at most 700 hits, pages through the results with
' random delays, and calls geoPOInum with progress and geoPOI with record batches. Each callback
' must be registered before the script that calls it runs.
Imports EO.WebBrowser
Imports Microsoft.Office.Interop
Imports Newtonsoft.Json.Linq
Public Class POITools
    '声明属性
    Public ExcelApp As Excel.Application = CType(DataMapAddin.CurrentInstance.HostApplication, Excel.Application)
    Public WebBrowser As WebView = TryCast(DataMapAddin.CurrentInstance.MPCollectionItem.TaskPaneInstance, mapPane).WebBrowser
    ''' <summary>
    ''' Captured once, so rows keep going to this sheet even if the user later switches sheets.
    ''' </summary>
    Public Sheet As Excel.Worksheet = ExcelApp.ActiveSheet
    ''' <summary>
    ''' Reset by a new search, but each result batch recomputes it from column A before writing.
    ''' </summary>
    Public numPOI As Integer
    ''' <summary>
    ''' True means map-click picking is off and the next button press turns it on.
    ''' </summary>
    Public MLngLat As Boolean = True

    Private Sub POITools_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim scrW As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim scrH As Integer = Screen.PrimaryScreen.Bounds.Height
        ' scrW / 2 is a Double that is converted to an Integer for the point, so 1920 gives a left
        ' edge of 960.
        Me.Location() = New Point(scrW / 2, 240)
        ' ValueChanged has not fired yet, so the labels are filled here from the designer values.
        Lbl_ZoomLevel.Text = TrackBar_ZoomLevel.Value
        Lbl_SearchR.Text = TrackBar_SearchR.Value
        ComBox_Type.SelectedIndex = 0 '默认下拉框值为第一个
    End Sub

    Private Sub Btn_SetCenter_Click(sender As Object, e As EventArgs) Handles Btn_SetCenter.Click
        Dim jsStr As String = "
var geom = function(e) {
		new AMap.Marker({map: map,position: e.lnglat});
        var geocoder = new AMap.Geocoder();
		geocoder.getAddress(e.lnglat, function(status, result) {
			if (status === 'complete' && result.info === 'OK') {
				geoMAddress(e.lnglat.getLng(), e.lnglat.getLat(), result.regeocode.addressComponent.city,map.getZoom());
			}
		});		
	};
	map.on('click',geom);
	map.setDefaultCursor('crosshair');
"
        ' Each press toggles pick mode, and MLngLat records which branch the next press takes.
        If MLngLat Then '点击设置中心经纬度
            ' Registered before the script runs, so geoMAddress exists when the first click fires;
            ' the global geom handler only calls it after reverse geocoding succeeds.
            WebBrowser.RegisterJSExtensionFunction("geoMAddress", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JSgeoMAddress))
            WebBrowser.EvalScript(jsStr)
            Btn_SetCenter.Text = "取消点击地图获取中心点"
            MLngLat = False
        Else
            ' Removes the global geom handler defined by the earlier script, but markers already
            ' dropped stay on the map.
            WebBrowser.EvalScript("map.off('click', geom);map.setDefaultCursor('pointer');")
            Btn_SetCenter.Text = "点击地图获取中心点"
            MLngLat = True
        End If
    End Sub

    ''' <summary>
    ''' The arguments arrive in the order the JS passes them: lng, lat, city, zoom.
    ''' </summary>
    Private Sub WebView_JSgeoMAddress(ByVal sender As Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs)
        Try
            TBox_Lng.Text = e.Arguments(0)
            TBox_Lat.Text = e.Arguments(1)
            TBox_City.Text = e.Arguments(2)
            ' Set last so that, if the zoom changes, the ValueChanged handler recentres on the
            ' coordinates just written; a zoom outside the trackbar's range throws and is shown in
            ' the message box.
            TrackBar_ZoomLevel.Value = e.Arguments(3)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, Title:="Datamap For Excel")
        End Try
    End Sub

    Private Sub TrackBar_ZoomLevel_ValueChanged(sender As Object, e As EventArgs) Handles TrackBar_ZoomLevel.ValueChanged
        Lbl_ZoomLevel.Text = TrackBar_ZoomLevel.Value
        Lbl_SearchR.Text = TrackBar_SearchR.Value
        Try
            Dim jsStr As String
            ' The textbox text is pasted into the script unchanged, so a blank or non-numeric
            ' centre gives a script that cannot run; any exception is ignored.
            jsStr = "map.setZoomAndCenter(" & Lbl_ZoomLevel.Text & ",[" & TBox_Lng.Text & "," & TBox_Lat.Text & "]); "
            WebBrowser.EvalScript(jsStr)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TrackBar_SearchR_ValueChanged(sender As Object, e As EventArgs) Handles TrackBar_SearchR.ValueChanged
        Try
            Lbl_SearchR.Text = TrackBar_SearchR.Value
            Dim jsStr As String
            ' This is the half-width of the square in degrees, the trackbar value divided by 400;
            ' a value of 20 gives 0.05, so the square spans 0.1 degrees each way.
            Dim rate As Double = Lbl_SearchR.Text / 2 / 200
            ' Non-numeric centre text throws here, and the empty Catch means no square is drawn.
            Dim longCenter As Double = TBox_Lng.Text
            Dim latCenter As Double = TBox_Lat.Text
            Dim longLeft As Double = longCenter - rate
            Dim latTop As Double = latCenter + rate
            Dim longRight As Double = longCenter + rate
            ' latRight equals latTop, so the corners run top-left, top-right, bottom-right,
            ' bottom-left.
            Dim latRight As Double = latCenter + rate
            Dim x3 As Double = longCenter + rate
            Dim y3 As Double = latCenter - rate
            Dim x4 As Double = longCenter - rate
            Dim y4 As Double = latCenter - rate
            ' clearMap removes every overlay, including any click marker, before the new square is
            ' drawn.
            jsStr = "map.clearMap();
                var polygonArr = new Array();//多边形覆盖物节点坐标数组
    polygonArr.push([" & longLeft & "," & latTop & "]);
    polygonArr.push([" & longRight & "," & latRight & "]);
    polygonArr.push([" & x3 & "," & y3 & "]);
    polygonArr.push([" & x4 & "," & y4 & "]);
    var  polygon = new AMap.Polygon({
        path: polygonArr,//设置多边形边界路径
        strokeColor: '#F33', //线颜色
        strokeOpacity: 1, //线透明度
        strokeWeight: 2,    //线宽
        fillColor: '#ee2200', //填充色
        fillOpacity: 0.1//填充透明度
    });
    polygon.setMap(map);
            "
            WebBrowser.EvalScript(jsStr)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Btn_Search_Click(sender As Object, e As EventArgs) Handles Btn_Search.Click
        Dim searchWord As String = TBox_Int.Text
        Dim city As String = TBox_City.Text
        Dim type As String
        If ComBox_Type.SelectedIndex = 0 Then
            ' Index 0 stands for several categories joined by '|' in one type filter.
            type = "餐饮服务|商务住宅|生活服务"
        Else
            type = ComBox_Type.SelectedItem
        End If
        numPOI = 0

        If searchWord = "" Then
            TBox_Info2.Text = "Error:兴趣点不允许为空！"
        ElseIf Not IsNumeric(TBox_Lng.Text) Or Not IsNumeric(TBox_Lat.Text) Then
            TBox_Info2.Text = "Error:中心坐标不允许为空且只允许用数字！"
        Else
            Lbl_SearchR.Text = TrackBar_SearchR.Value
            Try
                Dim jsStr As String
                ' This uses the same half-width rule as the trackbar handler, so the searched
                ' rectangle matches the drawn square.
                Dim rate As Double = Lbl_SearchR.Text / 2 / 200
                Dim longCenter As Double = TBox_Lng.Text
                Dim latCenter As Double = TBox_Lat.Text
                ' Both callbacks must exist before the script runs, because its first results can
                ' call them.
                WebBrowser.RegisterJSExtensionFunction("geoPOInum", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JSgeoPOInum))
                WebBrowser.RegisterJSExtensionFunction("geoPOI", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JSgeoPOI))
                Dim longLeft As Double = longCenter - rate
                Dim latTop As Double = latCenter + rate
                Dim longRight As Double = longCenter + rate
                Dim latBottom As Double = latCenter - rate
                ' Backslashes are escaped before quotes, so the backslash added for a quote is not
                ' doubled; O'Neil becomes O\'Neil inside the single-quoted JS literal. The call
                ' comes before the function text and works because JS hoists function
                ' declarations. A rectangle with more than 700 hits is split into four, each
                ' carrying a quarter of its progress share. Otherwise parseInt((total+49)/50)
                ' pages of 50 are fetched, so 120 hits give 3 pages, each after a random delay of
                ' 0 to 20 seconds. Page 1 of each area, or an area with no data, adds that area's
                ' share to percentTotal, so the shares reach 1 when all are done.
                jsStr = "rectanglePoiSearch('" & Replace(Replace(searchWord, "\", "\\"), "'", "\'") & "','" & Replace(Replace(city, "\", "\\"), "'", "\'") & "','" & Replace(Replace(type, "\", "\\"), "'", "\'") & "'," & longLeft & "," & latTop & "," & longRight & "," & latBottom & ");
function rectanglePoiSearch(searchWord,city,type,x1,y1,x2,y2) {
	var longLeft = x1 > x2 ? x2 : x1;
	var longRight = x1 > x2 ? x1 : x2;
	var latTop = y1 > y2 ? y1 : y2;
	var latBottom = y1 > y2 ? y2 : y1;
	var acount = 0;
	var percentTotal = 0;
	var allData = [];
	var placeSearchOptions = { //构造地点查询类
	        pageSize: 1,
	        pageIndex: 1
	        ,city: city //城市编码输入想要在哪个城市搜索
	        ,extensions:'all'
	    };
	
	if (type) {
		placeSearchOptions.type=type;
	}	
	function batchPoiSearch(status, result, polygonArr, percent){
		if (status === 'complete' && result.info === 'OK') {
			//******异步获取到total数据，这里异步调用excel的方法，将总数回写******
			 var total = result.poiList.count;
			 if (total > 0) {
				 var pageSize = parseInt((total + 50 - 1)/50);
				 placeSearchOptions.pageSize=50;
				 for (var i = 1 ; i <= pageSize; i ++) {
				 	dosearchTimeOut(i, polygonArr, percent);
				}
			 }
	       }
	}

	function dosearchTimeOut(i, polygonArr, percent){
		var num = Math.random() * 20;
		setTimeout(function() {
			placeSearchOptions.pageIndex=i;
			var placeSearch = new AMap.PlaceSearch(placeSearchOptions);
			if (polygonArr) {
				var polygon = new AMap.Polygon({
					path: polygonArr,//设置多边形边界路径
	                strokeColor: '#F33', //线颜色
                    strokeOpacity: 1, //线透明度
                    strokeWeight: 2,    //线宽
                    fillColor: '#ee2200', //填充色
                    fillOpacity: 0.1//填充透明度
				});

				placeSearch.searchInBounds(searchWord, polygon, function (status, result){
					if (status === 'complete' && result.info === 'OK') {
						//数据处理方法，只能异步追加，目前此方法是向页面表格追加数据，换到excel里面之后可调用excel方法，进行数据追加
						//poisDataGrid(result.poiList.pois); 
						if(result.poiList.pageIndex === 1){
							percentTotal = percent + percentTotal;
						}
						
						//alert('总进度：' + percentTotal);
                        geoPOInum(percentTotal);
						var formatPois = [];
						if (result.poiList.pois) {
							for (var i=0;i < result.poiList.pois.length;i++) {
								var poiData = result.poiList.pois[i];
								//if (poiData.hotel || poiData.groupbuy || poiData.dining) {
								//	alert(JSON.stringify(poiData));
								//}
								var posDataStr= poiData.location.lng + '_'+poiData.location.lat + '_' + poiData.name + '_'+poiData.type +
						'_' +poiData.address + '_' + poiData.tel +'_'+poiData.website + '_'+poiData.postcode + '_'+
                        poiData.cityname + '_'+poiData.adname + '_'+poiData.email + '_'+poiData.groupbuy + '_'+poiData.discount + '_'+poiData.id;
					formatPois[i] = posDataStr;
							}
						}
                        geoPOI(formatPois);
						//*********Excel 接收  formatPois 格式化之后的数据 e.g writeExcel(formatPois)***********
						//将POI查询到的数据在地图上绘制成点不需要绘制点，可以去掉这部分
						
					}
				});							 
			} else {
				placeSearch.search(searchWord, POISearchResultHandler);
			}
		}, num * 1000);
	}

	function searchPolygon(oLeft,aTop,oRight,aBottom, percent){
		/*longLeft = oLeft;
		latTop = aTop;
		longRight = oRight;
		latBottom = aBottom;*/

		var polygonArr = [//多边形覆盖物节点坐标数组
				[oLeft,aTop],
				[oRight, aTop],
				[oRight,aBottom],
				[oLeft, aBottom]
			];

		if (polygonArr) {
			var polygon = new AMap.Polygon({
				path: polygonArr,//设置多边形边界路径
	            trokeColor: '#F33', //线颜色
                strokeOpacity: 1, //线透明度
                strokeWeight: 2,    //线宽
                fillColor: '#ee2200', //填充色
                fillOpacity: 0.1//填充透明度
			});
			placeSearch.searchInBounds(searchWord, polygon, function(status, result){
				if (status === 'complete' && result.info === 'OK') {
					var total = result.poiList.count;
					var loLeft = parseFloat(oLeft);
					var laTop = parseFloat(aTop);
					var loRight = parseFloat(oRight);
					var laBottom = parseFloat(aBottom);
					
					if(total > 700){

						var longCenter = parseFloat(parseFloat(loLeft + (loRight - loLeft)/2).toFixed(6));
						var latCenter = parseFloat(parseFloat(laBottom + (laTop - laBottom)/2).toFixed(6));
						searchPolygon(loLeft,laTop,longCenter,latCenter, percent/4);
						//左下矩形区域
						searchPolygon(loLeft,latCenter,longCenter,laBottom, percent/4);
						//右上矩形区域
						searchPolygon(longCenter,laTop,loRight,latCenter, percent/4);
						//右下矩形区域
						searchPolygon(longCenter,latCenter,loRight,laBottom, percent/4);
					}else{
						acount = acount + total;
						/*polygonArr = [//多边形覆盖物节点坐标数组
							[loLeft,laTop],
							[loRight,laBottom],
							[loLeft, laBottom],
							[loRight, laTop]
						];*/
						batchPoiSearch(status, result, polygonArr, percent);
					}
				} else if (status === 'no_data') {
					percentTotal = percent + percentTotal;
					geoPOInum(percentTotal);
				}
			});
			//loadPoisDataGrid(allData);
		}
	}

	var placeSearch = new AMap.PlaceSearch(placeSearchOptions);
	searchPolygon(longLeft,latTop,longRight,latBottom, 1);
	
}
    
"
                ' The script only starts the searches, so this returns at once and results arrive
                ' later through the callbacks.
                WebBrowser.EvalScript(jsStr)
            Catch ex As Exception
                TBox_Info.Text = "Error: " & ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This is called once per result page with an array of '_'-joined strings, and fields 0 to 13
    ''' go to columns B to O.
    ''' </summary>
    Private Sub WebView_JSgeoPOI(ByVal sender As Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs) '返回POI数据
        Try
            Dim totNuminP As Integer = e.Arguments(0).Length
            ' CountA counts the non-blank cells in column A, so new rows start just after them
            ' only if column A is filled without gaps from row 1.
            numPOI = ExcelApp.WorksheetFunction.CountA(Sheet.Range("A:A"))
            Dim i As Integer
            For i = 0 To totNuminP - 1
                ' Numbering assumes five non-blank cells in column A above the data; with 5 such
                ' cells, the first record goes to row 6 and is numbered 1.
                Sheet.Range("A" & i + numPOI + 1).Value = i + numPOI - 4
                ' The fields are joined with '_', so a value containing '_' moves later fields one
                ' column right. A record with fewer than 14 parts throws, and the Catch drops the
                ' rest of the batch and shows the error.
                Sheet.Range("B" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(0)
                Sheet.Range("C" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(1)
                Sheet.Range("D" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(2)
                Sheet.Range("E" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(3)
                Sheet.Range("F" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(4)
                Sheet.Range("G" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(5)
                Sheet.Range("H" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(6)
                Sheet.Range("I" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(7)
                Sheet.Range("J" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(8)
                Sheet.Range("K" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(9)
                Sheet.Range("L" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(10)
                Sheet.Range("M" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(11)
                Sheet.Range("N" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(12)
                Sheet.Range("O" & i + numPOI + 1).Value = Split(e.Arguments(0)(i), "_")(13)
                ' Lets the form repaint and handle messages while a batch of up to 50 rows is
                ' written.
                Application.DoEvents()
            Next
            ' This is the running total under the same five-cell assumption; after two batches of
            ' 50 it shows 100.
            TBox_Info.Text = CStr(numPOI - 5 + totNuminP)
        Catch ex As Exception
            TBox_Info.Text = "Error: " & ex.Message
        End Try
    End Sub

    Private Sub WebView_JSgeoPOInum(ByVal sender As Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs) '更新进度条
        Try
            ' The JS sends progress as a fraction from 0 to 1, so 0.25 becomes 25; a value outside
            ' the bar's range throws and is ignored.
            ProgressBar.Value() = Int(e.Arguments(0) * 100)
        Catch ex As Exception
        End Try
    End Sub
End Class
