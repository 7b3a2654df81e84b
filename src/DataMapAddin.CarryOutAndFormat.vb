' Provides two ribbon handlers: one draws the active worksheet's data template into a map or chart
' browser, and one fetches the template's formatting. The draw handler checks, in order, that no
' cell is being edited, that the login is still valid, that a drawing panel is open, that B3 holds
' a template ID and that column A has enough entries. It then picks the browser and calls the
' routine for the current Type_Base and template ID. The handlers store the sheet, the column A
' count and the template ID in shared fields before any per-template routine runs. A helper
' fetches a template function definition from the web service and packs it into one "Ω"-separated
' string.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports EO.WebBrowser

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    Private Sub Btn_CarryOut_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles Btn_CarryOut.OnClick
        ' Checked before anything else, because Excel rejects most object model calls while a cell
        ' is in edit mode.
        If IsEditing() Then
            MsgBox("当Excel单元格处于编辑状态，无法执行操作！", , "DataMap For Excel")
            Exit Sub
        End If

        Try
            ' The local login flag is not enough: the server check can fail, for example when the
            ' account is used on another computer. In that case the add-in returns to guest state,
            ' with the flag cleared and the guest icon on the profile button.
            If loginStatus = True Then
                If LoginCheckStatus(UserID, token) = False Then
                    loginStatus = False
                    Btn_Profile.Glyph = My.Resources.ICO_Guest
                    MsgBox("账号登录异常,状态已经变为未登录！" & vbCrLf & "如果您需要在本机继续使用，请在本机重新登录！" & vbCrLf & "如果怀疑您的账号被盗，请通过注册的手机号码重置密码！" & vbCrLf & "注意: 不支持同一账户多电脑同时使用！", , "DataMap For Excel")
                    Exit Sub
                End If
            Else
                MsgBox("请先到【账户】菜单中注册或登录！", , "DataMap For Excel")
                Exit Sub
            End If

            ' Embedded mode does not need the map pane or map window to be open, so the visibility
            ' check applies only to the other modes.
            If Type_eMbed.Pressed = True Then
            Else
                If Btn_ShowMap.Pressed = False And Btn_MapWin.Pressed = False Then
                    MsgBox("需要打开面板显示绘图区！", , "DataMap For Excel")
                    Exit Sub
                End If
            End If

            sheet = ExcelApp.ActiveSheet
            ' CountA counts non-blank cells in the whole column, headers included, not the last
            ' used row.
            DataNum = ExcelApp.WorksheetFunction.CountA(sheet.Range("A:A")) 'les dernier A rempli
            Type_ID = sheet.Range("B3").Text

            ' Template IDs are exactly five characters, such as "GA001". The first letter must
            ' match the drawing base chosen below.
            If Len(Type_ID) <> 5 Then
                MsgBox("数据模板TypeID不正确，无法执行!", , "DataMap For Excel")
                Exit Sub
            End If

            If DataNum < 5 Then
                ' These four templates are exempt from the column A count of at least 5.
                If Type_ID = "GA004" Or Type_ID = "GC001" Or Type_ID = "GC002" Or Type_ID = "BC001" Then
                Else
                    MsgBox("A列作为计数列必须有值且需要与数据行对应(从第5行开始,每行必须有A列值)!", , "DataMap For Excel")
                    Exit Sub
                End If
            End If


            ' The floating map window takes priority. Otherwise the browser comes from the task
            ' pane instance, and that pane must already exist.
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                WebBrowser = MapPane.WebBrowser
            End If

            ' Each base accepts only IDs starting with its letter: G for aMap, B for bMap, N for
            ' eCharts and E for Embed. If Type_Base matches none of these cases, nothing is drawn
            ' and no message is shown.
            Select Case Type_Base
                Case "aMap"
                    If Left(Type_ID, 1) <> "G" Then
                        MsgBox("数据模板类型 " & Type_ID & " 与当前绘图区内容（aMap高德地图）不匹配，无法执行!", , "DataMap For Excel")
                        Exit Sub
                    End If
                    Dim ex As Exception

                    If Left(Type_ID, 2) = "GA" Or Left(Type_ID, 2) = "GB" Or Left(Type_ID, 2) = "GC" Then 'GeoMap
                        Try
                            ' Both speeds are read from the registry, defaulting to an empty
                            ' string. If reading or assigning them throws, both fall back to 200.
                            SpeedGeo = GetSetting("DataMap", "default", "SpeedGeo", "")
                            SpeedGeoPath = GetSetting("DataMap", "default", "SpeedGeoPath", "")
                        Catch ex
                            SpeedGeo = 200
                            SpeedGeoPath = 200
                        End Try

                        ' An ID with a GA, GB or GC prefix but no matching case ends the handler
                        ' silently.
                        Select Case Type_ID
                            Case "GA001"
                                Call Type_GA001()
                            Case "GA002"
                                Call Type_GA002()
                            Case "GA003"
                                Call Type_GA003()
                            Case "GA004"
                                Call Type_GA004()
                            Case "GA005"
                                Call Type_GA005()
                            Case "GA006"
                                Call Type_GA006()

                            Case "GB001"
                                Call Type_GB001(False, 5)
                            Case "GB002"
                                Call Type_GB002(False, 5)
                            Case "GB003"
                                Call Type_GB003(False, 5)
                            Case "GB004"
                                Call Type_GB004(False, 5)
                            Case "GB005"
                                Call Type_GB005(False, 5)
                            Case "GB006"
                                Call Type_GB006(False, 5)

                            Case "GC001"
                                Call Type_GC001()
                            Case "GC002"
                                Call Type_GC002()
                            Case Else
                                Exit Sub
                        End Select

                    Else
                        ' The counter is raised before the name is built. With LayerID at 2, an
                        ' empty B2 gives the new layer the default prefix followed by 3.
                        LayerID = LayerID + 1
                        layerName = sheet.Range("B2").Text
                        If layerName = "" Then layerName = "图层" & LayerID
                        Call Type_VIEW(Type_ID)

                    End If

                Case "bMap"
                    If Left(Type_ID, 1) <> "B" Then
                        MsgBox("数据模板类型 " & Type_ID & " 与当前绘图区内容（bMap百度地图）不匹配，无法执行!", , "DataMap For Excel")
                        Exit Sub
                    End If

                    If Left(Type_ID, 2) = "BA" Or Left(Type_ID, 2) = "BB" Or Left(Type_ID, 2) = "BC" Then 'BeoMap draw
                        Try
                            SpeedGeo = GetSetting("DataMap", "default", "SpeedGeo", "")
                            SpeedGeoPath = GetSetting("DataMap", "default", "SpeedGeoPath", "")
                        Catch ex2 As Exception
                            SpeedGeo = 200
                            SpeedGeoPath = 200
                        End Try

                        ' As with the aMap branch, an unlisted BA, BB or BC ID exits without a
                        ' message.
                        Select Case Type_ID
                            Case "BA001"
                                Call Type_BA001()
                            Case "BA002"
                                Call Type_BA002()
                            Case "BA003"
                                Call Type_BA003()

                            Case "BB001"
                                Call Type_BB001(False, 5)
                            Case "BB002"
                                Call Type_BB002(False, 5)
                            Case "BB003"
                                Call Type_BB003(False, 5)
                            Case "BB004"
                                Call Type_BB004(False, 5)
                            Case "BB005"
                                Call Type_BB005(False, 5)

                            Case "BC001"
                                Call Type_BC001()

                            Case Else
                                Exit Sub
                        End Select
                    Else '其他类型
                        ' Layers share the single LayerID counter with the aMap branch, so default
                        ' names keep numbering across both bases.
                        LayerID = LayerID + 1
                        layerName = sheet.Range("B2").Text
                        If layerName = "" Then layerName = "图层" & LayerID
                        Call Type_VIEW(Type_ID)
                    End If

                Case "eCharts"
                    If Left(Type_ID, 1) <> "N" Then
                        MsgBox("数据模板类型 " & Type_ID & " 与当前绘图区内容（eCharts图表）不匹配，无法执行!", , "DataMap For Excel")
                        Exit Sub
                    End If

                    ' NM and NK charts load icon files from the local resource folder, so they
                    ' cannot be drawn until FilePath is set.
                    If (Left(Type_ID, 2) = "NM" Or Left(Type_ID, 2) = "NK") And FilePath = "" Then
                        MsgBox("需到【账户】-【用户参数】设置本地资源文件夹，无法找到图标资源，无法完成绘图!", , "DataMap For Excel")
                        Exit Sub
                    End If

                    Call Type_CHART(Type_ID)


                Case "Embed"
                    If Left(Type_ID, 1) <> "E" Then
                        MsgBox("数据模板类型 " & Type_ID & " 与当前绘图区内容（Embed内置图表）不匹配，无法执行!", , "DataMap For Excel")
                        Exit Sub
                    End If

                    If FilePath = "" Then
                        MsgBox("需到【账户】-【用户参数】设置资源文件夹！", , "DataMap For Excel")
                        Exit Sub
                    End If

                    ' Embedded charts are driven by the text in D3 rather than by the template ID.
                    Call LoadEMData(sheet.Range("D3").Text)

            End Select


        Catch ex As Exception
            ' Any exception from the checks, the browser lookup or a drawing routine ends here as
            ' a message box, so the add-in stays loaded.
            MsgBox(ex.Message, , "DataMap For Excel")
        End Try

    End Sub

    Private Sub Btn_Format_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles Btn_Format.OnClick

        If IsEditing() Then
            MsgBox("当Excel单元格处于编辑状态，无法执行操作！", , "DataMap For Excel")
            Exit Sub
        End If


        Try
            ' Repeats the draw handler's sheet read and ID check, but needs no login, panel or
            ' column A count.
            sheet = ExcelApp.ActiveSheet
            DataNum = ExcelApp.WorksheetFunction.CountA(sheet.Range("A:A")) 'les dernier A rempli
            Type_ID = sheet.Range("B3").Text

            If Len(Type_ID) <> 5 Then
                MsgBox("数据模板TypeID不正确，无法执行!", , "DataMap For Excel")
                Exit Sub
            End If

            ' The template ID is appended directly to the request path.
            Dim req As HttpWebRequest = WebRequest.Create("https://service.example/dmapapi/templatefromat/info/" & Type_ID)
            ' A network or HTTP failure ends in the Catch, which shows its message.
            Dim jsonreader As New System.IO.StreamReader(req.GetResponse().GetResponseStream())
            Dim json As String = jsonreader.ReadToEnd()
            jsonreader.Close()

            ' The raw response text is passed unparsed. tbl_Format_Load is responsible for reading
            ' the JSON and handling any error code in it.
            Call tbl_Format_Load(json)


        Catch ex As Exception
            MsgBox(ex.Message, , "DataMap For Excel")
        End Try
    End Sub

    Function IsEditing() As Boolean
        ' Excel disables built-in commands such as FileNewDefault while a cell is in edit mode, so
        ' a disabled state counts as editing.
        Return Not GetRibbonControlEnabled("FileNewDefault")
    End Function


    ''' <summary>
    ''' Unlike the ribbon handlers, this function has no Try block, so network or JSON errors reach
    ''' its caller.
    ''' </summary>
    Private Function functionStr(ID As String) As String
        Dim req As HttpWebRequest = WebRequest.Create("https://service.example/dmapapi/templatefunction/info/" & ID)
        Dim jsonreader As New System.IO.StreamReader(req.GetResponse().GetResponseStream())
        Dim json As String = jsonreader.ReadToEnd()
        jsonreader.Close()

        Dim lastColumn, Parameter, Code As String

        Dim o As JObject = JsonConvert.DeserializeObject(json)
        ' Only a response whose code field equals 0 is unpacked. Any other code returns an empty
        ' string, which callers can test for.
        If o.Item("code").ToString() = 0 Then
            ' Replace removes every double quote inside each value, not only the outer ones.
            lastColumn = o.Item("data").Item("lastColumn").ToString.Replace("""", "")
            Parameter = o.Item("data").Item("parameter").ToString.Replace("""", "")
            Code = o.Item("data").Item("codeStr").ToString.Replace("""", "")
            ' The order is parameter, then lastColumn, then code, so a caller splitting on "Ω"
            ' gets them at indexes 0, 1 and 2.
            Return Parameter & "Ω" & lastColumn & "Ω" & Code
        Else
            Return ""
        End If
    End Function


End Class
