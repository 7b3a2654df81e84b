Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop
Imports System.Xml
Imports EO.WebBrowser
Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    ' Required to support the Component Designer

    ' Required by the Add-in Express
    Public Overrides Function GetContainer() As ComponentModel.IContainer
        ' The container is created on first request and that same instance is returned on every
        ' later call.
        If (components Is Nothing) Then components = New ComponentModel.Container
        Return components
    End Function

    ''' <summary>
    ''' Runs when the assembly is registered for COM and passes the type to Add-in Express so the
    ''' add-in is registered with the host; AddinUnregister below does the reverse.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Overloads Shared Sub AddinRegister(ByVal t As Type)
        ADXAddinModule.ADXRegister(t)
    End Sub
    <ComUnregisterFunction()> _
    Public Overloads Shared Sub AddinUnregister(ByVal t As Type)
        ADXAddinModule.ADXUnregister(t)
    End Sub
    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub
    Public Shared Shadows ReadOnly Property CurrentInstance() As DataMapAddin
        Get
            ' The shared base instance is cast to this class, so callers reach the add-in's own
            ' members without casting.
            Return CType(ADXAddinModule.CurrentInstance, DataMapAddin)
        End Get
    End Property
    Public ReadOnly Property ExcelApp() As Excel._Application
        Get
            ' Every sheet operation in the add-in goes through this cast of the host object, so
            ' Excel is assumed to be the host.
            Return CType(HostApplication, Excel._Application)
        End Get
    End Property
    '----------------------------------------------' 
    Private Sub ThisAddIn_Startup() Handles Me.AddinInitialize
        ' Startup order is settings first, then the update check, then the automatic login; each
        ' step catches its own failures, so later steps still run.
        LayerID = 0
        '----获取表单JS脚本文件路径
        Try
            ' An empty FilePath makes the sample-data button fetch samples online instead of from
            ' a local resources folder.
            FilePath = GetSetting("DataMap", "default", "defaultPath")
        Catch ex As Exception
            FilePath = ""
        End Try
        '----获取表单JS脚本文件路径
        '----------------SVG绘图支持
        Try
            ' A stored value that cannot be converted to Boolean leaves SVG support off.
            SVGsup = GetSetting("DataMap", "default", "SVGsup")
        Catch ex As Exception
            SVGsup = False
        End Try
        '----------------SVG绘图支持
        '------版本更新检查2019-04-16
        updateCheck()
        '------版本更新检查
        '------尝试注册登录
        Registor_Login()
    End Sub
    ''' <summary>
    ''' Any reply or network failure is swallowed, so startup never stops on the update check.
    ''' </summary>
    Private Sub updateCheck()
        '检查版本信息
        Try
            Dim reader As XmlReader
            reader = XmlReader.Create("http://updates.example/datamap/version")
            Dim msg As String = ""
            ' Every text node of the reply is appended with a trailing "_", so only the first text
            ' node is compared as the version.
            Do While reader.Read()
                If reader.NodeType = XmlNodeType.Text Then
                    msg = msg + reader.Value + "_"
                End If
            Loop
            reader.Close()
            Dim versionInfo As String = Split(msg, "_")(0)
            ' Any difference from the current version, not only a newer one, shows the new-version
            ' button.
            If versionInfo <> version Then
                Me.Btn_NewVersion.Visible = True
            End If
        Catch ex As Exception

        End Try
        '检查版本信息
    End Sub
    Private Sub Registor_Login()
        Try
            UserID = GetSetting("DataMap", "myProfile", "name")
            ' Without both a stored name and a stored pwd value, no request is made and
            ' loginStatus keeps its prior value.
            If UserID = "" Or GetSetting("DataMap", "myProfile", "pwd") = "" Then
                Exit Sub
            End If
            ' The stored pwd value goes through Hex before it is placed in the query string.
            Dim password As String = Hex(GetSetting("DataMap", "myProfile", "pwd"))

            If My.Computer.Network.IsAvailable Then
                Dim reader As XmlReader
                '错误代码 0 无效的用户名｜密码错误｜网络错误""）

                reader = XmlReader.Create("http://updates.example/datamap/user/loginNew?" _
                                            & "userName=" & UserID _
                                            & "&password=" & password _
                                            & "&productType=amap")
                Dim msg As String = ""
                ' The reply's text nodes are joined with "|". Field 0 is the purchase code, 1 a
                ' message, 2 the remaining days and 4 the token.
                Do While reader.Read()
                    If reader.NodeType = XmlNodeType.Text Then
                        msg = msg + reader.Value + "|"
                    End If
                Loop
                reader.Close()
                Dim purchase As Integer = Split(msg, "|")(0)
                Dim message As String = Split(msg, "|")(1)
                ' A purchase code of 0 means the login was refused, so the server's message is
                ' shown and the add-in is marked logged out.
                If purchase = 0 Then
                    MsgBox(message, MsgBoxStyle.OkOnly, "Datamap For Excel")
                    loginStatus = False
                    Exit Sub
                Else
                    remainderDays = Split(msg, "|")(2)
                    token = Split(msg, "|")(4)
                    purchaseStatus = purchase
                    ' The profile button's icon changes to show a successful login.
                    Me.Btn_Profile.Glyph = My.Resources.Build_32x32
                    loginStatus = True
                End If
            Else
                MsgBox("计算机未能连接网络，DataMap For Excel 无法工作！", MsgBoxStyle.OkOnly, "DataMap For Excel")
            End If
        Catch ex As Exception
            ' Any failure, including a reply with too few "|" fields or a non-numeric code, is
            ' reported with an auto-login prefix instead of ending startup.
            MsgBox("自动登录: " & ex.Message, MsgBoxStyle.OkOnly, "DataMap For Excel")
        End Try
    End Sub
    Private Sub Btn_ShowMap_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_ShowMap.OnClick
        Try
            ' The pane is taken from MPCollectionItem on every click rather than kept from an
            ' earlier one.
            MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)

            If Btn_ShowMap.Pressed Then
                MapPane.Show()
            Else
                MapPane.Hide()
            End If
        Catch ex As Exception
            ' Resetting Pressed keeps the button in step with the pane when showing or hiding
            ' fails.
            Btn_ShowMap.Pressed = False
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "DataMap For Excel")
        End Try
    End Sub
    Private Sub Btn_DataTemplate_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_DataTemplate.OnClick
        sheet = ExcelApp.ActiveSheet
        ' B3 of the active sheet holds the template type, read here before the dialog opens.
        Type_ID = sheet.Range("B3").Text
        tbl_DataTemplate = New tbl_dataTemplate
        ' The page inside the dialog calls call_DATATPID to report the chosen template. A fresh
        ' dialog is created each time, and the handler is registered on its web view.
        tbl_DataTemplate.WebView_Template.RegisterJSExtensionFunction("call_DATATPID", New JSExtInvokeHandler(AddressOf WebView_JScall_DATATPID))

        tbl_DataTemplate.ShowDialog()
    End Sub
    Private Sub WebView_JScall_DATATPID(ByVal sender As System.Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs)
        Try
            ' The dialog is closed first, so it is gone before tbl_Data builds the template from
            ' the first script argument.
            tbl_DataTemplate.Close()
            tbl_Data(e.Arguments(0))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "DataMap For Excel")
        End Try
    End Sub
    Private Sub WebView_JScall_ICONSID(ByVal sender As System.Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs)
        Try
            ' The value passed from the page is written into every cell of the current selection.
            ExcelApp.Selection.value = e.Arguments(0)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "DataMap For Excel")
        End Try
    End Sub
    'Function ，GS001地理编码2.0
    Private Sub Type_GA001()
        ' Rows 5 to DataNum are geocoded one request at a time. Results come back later through
        ' getData into WebView_JSgetData, which writes longitude to column C. A row whose C
        ' already has text is skipped, so a stopped run resumes where it left off.
        Dim geoScript As String
        geoScript = ""
        '批量地址转换，基于搜索的方法
        WebBrowser.RegisterJSExtensionFunction("getData", New JSExtInvokeHandler(AddressOf WebView_JSgetData))

        For rID As Integer = 5 To DataNum
            Try
                If sheet.Range("C" & rID).Text = "" Then
                    ' The script geocodes the address, then reverse-geocodes the point to get
                    ' township and street. It reports through getData with the row number, so each
                    ' answer lands in its own row even after later requests were sent.
                    geoScript = "ID001(" _
                    & JsString(sheet.Range("B" & rID).Text) _
                    & "," & rID & ");function ID001(address, num) {" & vbCrLf _
                    & "    var geocoder = new AMap.Geocoder();" & vbCrLf _
                    & "    var geocode;" & vbCrLf _
                    & "    geocoder.getLocation(address, function(status, result) {" & vbCrLf _
                    & "        if (status === 'complete' && result.info === 'OK') {" & vbCrLf _
                    & "            geocode = result.geocodes;" & vbCrLf _
                    & "            var lnglatXY = [geocode[0].location.getLng(), geocode[0].location.getLat()];" & vbCrLf _
                    & "            var township;" & vbCrLf _
                    & "            var street;" & vbCrLf _
                    & "            geocoder.getAddress(lnglatXY, function(status, result) {" & vbCrLf _
                    & "                if (status === 'complete' && result.info === 'OK') {" & vbCrLf _
                    & "                    township = result.regeocode.addressComponent.township;" & vbCrLf _
                    & "                    street = result.regeocode.addressComponent.street;" & vbCrLf _
                    & "                    getData(num, geocode[0].formattedAddress, geocode[0].location.getLng(), geocode[0].location.getLat(), geocode[0].addressComponent.province, geocode[0].addressComponent.city, geocode[0].addressComponent.district, township, street, geocode[0].level, '', '完成');" & vbCrLf _
                    & "                }" & vbCrLf _
                    & "            });" & vbCrLf _
                    & "        }" & vbCrLf _
                    & "        if (status === 'error') {" & vbCrLf _
                    & "            getData(num, '', '', '', '', '', '', '', '', '', '', errorCodes[result])" & vbCrLf _
                    & "        }" & vbCrLf _
                    & "        if (status === 'no_data') {" & vbCrLf _
                    & "            getData(num, '', '', '', '', '', '', '', '', '', '', '无数据');" & vbCrLf _
                    & "        }" & vbCrLf _
                    & "    });" & vbCrLf _
                    & "}"
                    ' Stop is checked after each send. Pressing it ends the loop and resets the
                    ' button for the next run.
                    WebBrowser.EvalScript(geoScript)
                    If Btn_Stop.Pressed Then
                        Btn_Stop.Pressed = False
                        Exit Sub
                    End If
                    ' The pause spaces out the requests. Callbacks are asynchronous, so results
                    ' may still arrive after the loop ends.
                    mDelay(SpeedGeo)
                End If
            Catch ex As Exception
                ' Errors go to M2, above the data rows, so a failure does not overwrite any row's
                ' result.
                sheet.Range("M" & 2).Value = "Error: " & ex.Message
                If Btn_Stop.Pressed Then Exit For
            End Try
            Application.DoEvents()
        Next
        Btn_Stop.Pressed = False
    End Sub
    Private Sub WebView_JSgetData(ByVal sender As System.Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs)
        ' Argument 0 is the row number the script was given, so each result goes back to the row
        ' that sent it.
        Dim num As Integer = e.Arguments(0)
        Try
            sheet.Range("E" & num).Value = e.Arguments(1)
            ' Longitude goes to C and latitude to D. A filled C is what marks the row as done for
            ' the next run.
            sheet.Range("C" & num).Value = e.Arguments(2)
            sheet.Range("D" & num).Value = e.Arguments(3)
            sheet.Range("F" & num).Value = e.Arguments(4)
            sheet.Range("G" & num).Value = e.Arguments(5)
            sheet.Range("H" & num).Value = e.Arguments(6)
            sheet.Range("I" & num).Value = e.Arguments(7)
            sheet.Range("J" & num).Value = e.Arguments(8)
            sheet.Range("L" & num).Value = e.Arguments(9)
            ' Column K gets the time the answer arrived. Argument 10 is not written anywhere.
            sheet.Range("K" & num).Value = Now
            sheet.Range("M" & num).Value = e.Arguments(11)
            ' Scrolling keeps the latest row near the top. For example, row 20 makes row 16 the
            ' first visible row.
            ExcelApp.ActiveWindow.ScrollRow = num - 4
        Catch ex As Exception
            sheet.Range("M" & num).Value = ex.Message
        End Try
    End Sub
    'Function GS001,地理编码3.0
    Private Sub Type_BA001()
        'Function Type_BA001,Table
        Dim geo_Script As String
        ' This is the same loop as Type_GA001, but it uses the other map library's geocoder. Its
        ' columns differ: status goes to L and errors to L2.
        WebBrowser.RegisterJSExtensionFunction("geobAddress", New JSExtInvokeHandler(AddressOf WebView_JSbgeoAddress))
        For i = 5 To DataNum
            Try
                Dim addressText As String = sheet.Range("B" & i).Text

                If sheet.Range("C" & i).Text = "" Then
                    ' "Send" marks a row whose request is out. The callback later overwrites it
                    ' with the final status.
                    sheet.Range("L" & i).Value = "Send"
                    ' When no point is found, the callback still reports the row with empty
                    ' fields, so its "Send" status is replaced.
                    geo_Script = "getAddress(" & JsString(addressText) & "," & i & ");function getAddress(address, num)" _
                                & "{var geocoder = new BMap.Geocoder();" & vbCrLf _
                                & "                                    geocoder.getPoint(address, function(point) {" & vbCrLf _
                                & "                                    if (point) {" & vbCrLf _
                                & "                                    geocoder.getLocation(point, function(rs) {" & vbCrLf _
                                & "        " & vbTab & vbTab & "                    var addComp = rs.addressComponents;" & vbCrLf _
                                & "                                    geobAddress(num,point.lng,point.lat,rs.address,addComp.province,addComp.city,addComp.district,addComp.street,addComp.streetNumber,'','完成');           " & vbCrLf _
                                & "                                    })}else" & vbCrLf _
                                & "                                    {geobAddress(num,'','','','','','','','','','解析失败');" & vbCrLf _
                                & "                                    }})};"

                    WebBrowser.EvalScript(geo_Script)
                    If Btn_Stop.Pressed Then
                        Btn_Stop.Pressed = False
                        Exit Sub
                    End If
                    mDelay(SpeedGeo)
                End If
            Catch ex As Exception
                sheet.Range("L" & 2).Value = "Error: " & ex.Message
                If Btn_Stop.Pressed Then Exit For
            End Try
            Application.DoEvents()
        Next
        Btn_Stop.Pressed = False
    End Sub
    Private Sub WebView_JSbgeoAddress(ByVal sender As System.Object, ByVal e As EO.WebBrowser.JSExtInvokeArgs)
        ' Arguments map to columns: 1 longitude to C, 2 latitude to D, 3 address to E, 4 to 8
        ' province, city, district, street and street number to F through J, and 10 the status to
        ' L.
        Dim num As Integer = e.Arguments(0)


        Try
            sheet.Range("C" & num).Value = e.Arguments(1)
            sheet.Range("D" & num).Value = e.Arguments(2)
            sheet.Range("E" & num).Value = e.Arguments(3)
            sheet.Range("F" & num).Value = e.Arguments(4)
            sheet.Range("G" & num).Value = e.Arguments(5)
            sheet.Range("H" & num).Value = e.Arguments(6)
            sheet.Range("I" & num).Value = e.Arguments(7)
            sheet.Range("J" & num).Value = e.Arguments(8)
            sheet.Range("K" & num).Value = Now
            sheet.Range("L" & num).Value = e.Arguments(10)
            ExcelApp.ActiveWindow.ScrollRow = num - 4
        Catch ex As Exception
            ' A failed write leaves the error text in that row's status column.
            sheet.Range("L" & num).Value = ex.Message
        End Try
    End Sub

End Class
