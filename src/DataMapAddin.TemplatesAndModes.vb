' Builds a data-entry template on the active sheet from JSON fetched over HTTP, then switches the
' ribbon between display modes. tbl_Data clears the sheet after confirmation and fetches the
' header JSON. tbl_Title_Load writes cell values and dropdown lists, then fetches the format JSON
' for tbl_Format_Load, which styles rows 1 to 4. That order matters because the format step counts
' row 4 headers. The mode handlers share Type_Base, WebBrowser, MapPane and MapWin, and Btn_MapWin
' decides whether a floating window or the task pane hosts the browser.
Imports Microsoft.Office.Interop.Excel
Imports AddinExpress.MSO
Imports AddinExpress.XL
Imports EO.WebBrowser
Imports EO.WebBrowser.DOM
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Net


Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    Private Sub tbl_Data(ID As String)
        Try
            ' CountA over UsedRange is above zero when any cell is non-empty. Cancel leaves before
            ' any request is sent, and ClearContents keeps formatting, so rows 1 to 4 are
            ' reformatted later.
            If (ExcelApp.WorksheetFunction.CountA(sheet.UsedRange) > 0) Then
                If (MsgBox("当前sheet包含数据，是否清空当前sheet页内容重新生成数据模板？", vbOKCancel, "Datamap For Excel") = vbOK) Then '清空cell中
                    sheet.Cells.ClearContents()
                Else
                    Exit Sub
                End If
            End If
            '标题信息
            Dim objHttpTitle As System.Net.HttpWebRequest = System.Net.WebRequest.Create("https://templates.example/dmapapi/templateheader/info/" & ID)
            Dim objStreamTitle As New System.IO.StreamReader(objHttpTitle.GetResponse.GetResponseStream)
            Dim responseTitle As String = ""
            responseTitle = objStreamTitle.ReadToEnd()
            objStreamTitle.Close()
            tbl_Title_Load(responseTitle, ID)
        Catch ex As System.Exception
            MsgBox(ex.Message, , "DataMap For Excel")
        End Try
    End Sub
    Private Sub tbl_Title_Load(TitleStr As String, ID As String) '标头模板load
        ' Formats on rows 1 to 4 and the row 3 validations come from any earlier template, so they
        ' are removed before new ones are added.
        Dim TitleDt As JObject = JsonConvert.DeserializeObject(TitleStr): sheet.Range("1:4").ClearFormats()
        sheet.Range("3:3").Validation.Delete() '清除前面数据格式
        If TitleDt("code").ToString() = 0 Then
            ' Each child of the "data" object prints as "address": "value". The text before the
            ' first colon, with quotes removed, is the target cell; the text after it is the
            ' content.
            For Each element As JToken In TitleDt("data")
                ' A value with a comma becomes a dropdown. For example, "B3": "Yes, No" gives a
                ' list validation "Yes,No" on B3, with "Yes" shown as its initial value.
                If element.ToString().Split(":")(1).Split(",").Length > 1 Then '下拉框函数
                    With sheet.Range(element.ToString().Split(":")(0).Replace("""", "")).Validation
                        .Add(XlDVType.xlValidateList, AlertStyle:=XlDVAlertStyle.xlValidAlertStop, Operator:=XlFormatConditionOperator.xlBetween _
                      , Formula1:=element.ToString().Replace(" ", "").Split(":")(1).Replace(",", ",").Replace("""", ""))
                        .InCellDropdown = True
                    End With
                    sheet.Range(element.ToString().Split(":")(0).Replace("""", "")).Value =
                        element.ToString().Split(":")(1).Replace("""", "").Split(",")(0).Replace(" ", "").Replace("　", "") '显示
                Else
                    sheet.Range(element.ToString().Split(":")(0).Replace("""", "")).Value = element.ToString().Split(":")(1).Replace("""", "").Trim().Replace(" ", "")
                End If
                ' DoEvents lets Excel repaint and process messages between cells while a long
                ' template loads.
                System.Windows.Forms.Application.DoEvents()
            Next
        End If
        '格式信息
        Dim objHttpFormat As System.Net.HttpWebRequest = System.Net.WebRequest.Create("https://templates.example/dmapapi/templatefromat/info/" & ID)
        Dim objStreamFormat As New System.IO.StreamReader(objHttpFormat.GetResponse.GetResponseStream)
        Dim responseFormat As String = ""
        responseFormat = objStreamFormat.ReadToEnd()
        objStreamFormat.Close()
        tbl_Format_Load(responseFormat)
    End Sub
    Private Sub tbl_SampleData_Load(SampleStr As String) '绑定sample 暂停
        Dim SampleDt As JObject = JsonConvert.DeserializeObject(SampleStr)
        If SampleDt("code").ToString() = 0 Then
            ' A JSON null in "data" prints as the text null, meaning there is no sample to bind.
            If SampleDt("data").ToString() = "null" Then
                Exit Sub
            End If
            ' Entries use the same address/value split as the header loader, but values are only
            ' trimmed, with no dropdown handling.
            For Each element As JToken In SampleDt("data")
                sheet.Range(element.ToString().Split(":")(0).Replace("""", "")).Value =
                    element.ToString().Split(":")(1).Replace("""", "").Trim() '显示
            Next
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Private Sub tbl_Format_Load(formatStr As String)
        Dim FormatDt As JObject = JsonConvert.DeserializeObject(formatStr)
        If formatStr = "" Then
            Exit Sub
        End If
        ' headerCount is the number of non-blank cells in row 4. Below, Chr(headerCount + 64)
        ' turns it into a column letter, so 5 gives Chr(69) = "E" and "A1:E1". The letter form
        ' covers counts 1 to 26.
        Dim headerCount As Double = ExcelApp.WorksheetFunction.CountA(sheet.Range("4:4")) '取标头列數
        If FormatDt("code").ToString() = 0 Then
            ' The title is a row-1 address such as "A1:E1". Replacing "1" gives "A:E" for
            ' whole-column fonts, and replacing it with "4" gives "A4:E4" for the header row.
            Dim chttitle As String = FormatDt("data")("title").ToString().Replace("""", "")
            Dim paramRange As String = FormatDt("data")("paramter").ToString().Replace("""", "")
            Dim width As String = FormatDt("data")("textbox").ToString().Replace("""", "")
            Dim must As String = FormatDt("data")("required").ToString().Replace("""", "")
            Dim backDrop As String = FormatDt("data")("nonessential").ToString().Replace("""", "")
            sheet.Range(chttitle.Replace("1", "")).Font.Name = "Arial"
            sheet.Range("A1:" & Chr(headerCount + 64) & 1).Merge()
            sheet.Range("A1").Font.Size = 16
            sheet.Range("A1").RowHeight = 30
            ' -4108 is the Excel center alignment constant; -4131 below is left alignment.
            sheet.Range("A1").HorizontalAlignment = -4108
            sheet.Range("A1").Font.FontStyle = "Bold"
            sheet.Range("A2:" & Chr(headerCount + 64) & "2").Interior.Color = 12639424
            sheet.Range("A2").HorizontalAlignment = -4131
            sheet.Range("A2").Font.Size = 10
            ' A2 stays a separate cell while B2 to the last header column merge, giving a label
            ' cell and one wide value cell.
            sheet.Range("B2:" & Chr(headerCount + 64) & "2").Merge()
            sheet.Range("B2").HorizontalAlignment = -4131
            sheet.Range("B2").Font.Size = 10
            sheet.Range("A3:" & Chr(headerCount + 64) & "3").Interior.Color = 14277081
            sheet.Range("A3:" & Chr(headerCount + 64) & "3").Font.Size = 10
            ' The parameter, required and optional ranges are each optional; an empty string skips
            ' that fill.
            If paramRange <> "" Then
                sheet.Range(paramRange).Interior.ColorIndex = 43
            End If
            ' Header text is set to white and bold over whatever fill the later required and
            ' optional ranges apply.
            sheet.Range(chttitle.Replace("1", "4")).Font.Color = &HFFFFFF
            sheet.Range(chttitle.Replace("1", "4")).Font.Bold = True
            sheet.Range(chttitle.Replace("1", "4")).HorizontalAlignment = -4108
            ' textbox holds comma-separated widths applied left to right across the title columns.
            ' For example, "10,20" sets column 1 to 10 and column 2 to 20.
            For k = 0 To UBound(width.Split(","))
                sheet.Range(chttitle).Columns(k + 1).ColumnWidth = width.Split(",")(k)
            Next
            If must <> "" Then
                sheet.Range(must).Interior.ColorIndex = 45
            End If
            ' This fill runs last, so cells also listed in the required range take this color.
            If backDrop <> "" Then
                sheet.Range(backDrop).Interior.Color = 6982080
            End If
        End If
    End Sub

    Private Sub Type_eMbed_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles Type_eMbed.OnClick
        ' A click on the already selected toggle unpresses it. Pressing it again keeps exactly one
        ' mode selected, like a radio group.
        If Type_eMbed.Pressed = False Then
            Type_eMbed.Pressed = True '忽略点击事件
        Else
            Type_Base = "Embed"
            Btn_SetColor.Visible = True
            Btn_Sharing.Visible = False
            Btn_MapWin.Visible = False
            Btn_Reload.Visible = False
            Btn_GlyMarkers.Visible = False
            '锁定type
            Type_aMap.Pressed = False
            Type_bMap.Pressed = False
            Type_eCharts.Pressed = False
            Type_eMbed.Pressed = True
            '切换工具组
            grpmapTools.Visible = False
            grpemTools.Visible = True
            grpchrTools.Visible = False
            glydtEmbed.Visible = True
            Btn_DataTemplate.Visible = False
            ' Embed mode needs no map, so the docked pane is hidden. A floating window is left
            ' open, and WebBrowser is not retargeted.
            If Btn_MapWin.Pressed = False Then
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                MapPane.Hide()
            End If
        End If
    End Sub

    Private Sub Type_eCharts_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles Type_eCharts.OnClick '空间分析图
        If Type_eCharts.Pressed = False Then
            Type_eCharts.Pressed = True '忽略点击事件
        Else
            ' The browser follows whichever host is active, so the URL set below loads in the
            ' visible map.
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
                MapWin.Show()
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                MapPane.Show()
                WebBrowser = MapPane.WebBrowser
            End If
            Type_Base = "eCharts"
            Btn_SetColor.Visible = True
            Btn_Sharing.Visible = True
            Btn_MapWin.Visible = True
            Btn_Reload.Visible = True
            Btn_GlyMarkers.Visible = True
            '锁定type
            Type_eCharts.Pressed = True
            Type_aMap.Pressed = False
            Type_bMap.Pressed = False
            Type_eMbed.Pressed = False
            '切换工具组
            grpmapTools.Visible = False
            grpemTools.Visible = False
            grpchrTools.Visible = True
            glydtEmbed.Visible = False
            Btn_DataTemplate.Visible = True
            '设置svg支持　导出
            Try
                ' Any failure reading or converting the stored setting falls back to False, which
                ' selects the picture export and the alternate page.
                SVGsup = GetSetting("DataMap", "default", "SVGsup", "") '用户设置
            Catch ex As Exception
                SVGsup = False 'IE 非本机擦不支持
            End Try
            If SVGsup = True Then
                Btn_SaveSVG.Visible = True
                Btn_SavePic.Visible = False
                ' For example, Type_Base "eCharts" loads eCharts.html with SVG support or
                ' eChartsc.html without it.
                WebBrowser.Url = urlPath & Type_Base & ".html"
            Else
                Btn_SaveSVG.Visible = False
                Btn_SavePic.Visible = True
                WebBrowser.Url = urlPath & Type_Base & "c.html"
            End If
        End If

    End Sub

    Private Sub Type_bMap_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles Type_bMap.OnClick '目视图
        If Type_bMap.Pressed = False Then
            Type_bMap.Pressed = True
        Else
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
                MapWin.Show()
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                MapPane.Show()
                WebBrowser = MapPane.WebBrowser
            End If
            Type_Base = "bMap"
            Btn_SetColor.Visible = True
            Btn_Sharing.Visible = True
            Btn_MapWin.Visible = True
            Btn_Reload.Visible = True
            Btn_GlyMarkers.Visible = True
            ' bMap hides the area button, both save buttons and the a-theme gallery, and disables
            ' Reglimited. Those controls stay unchanged in the other modes unless set elsewhere.
            Btn_Area.Visible = False
            Btn_Reglimited.Enabled = False
            Btn_SavePic.Visible = False
            Btn_SaveSVG.Visible = False
            '锁定type
            Type_bMap.Pressed = True
            Type_aMap.Pressed = False
            Type_eCharts.Pressed = False
            Type_eMbed.Pressed = False
            '切换工具组
            grpmapTools.Visible = True
            grpemTools.Visible = False
            grpchrTools.Visible = False
            Gly_aTheme.Visible = False
            Gly_bTheme.Visible = True
            glydtEmbed.Visible = False
            Btn_DataTemplate.Visible = True
            WebBrowser.Url = urlPath & Type_Base & ".html"
        End If
    End Sub


    '思路是永远不让这个地图消失掉。
    Private Sub Btn_MapWin_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles Btn_MapWin.OnClick
        ' The pane instance is fetched on every click because it is hidden or shown in both
        ' branches.
        MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
        If Btn_MapWin.Pressed = True Then
            ' Each press creates a new window, and the old one was closed when the toggle was
            ' released.
            MapWin = New mapWin
            MapWin.Show()
            MapPane.Hide()
            Btn_ShowMap.Visible = False
            WebBrowser = MapWin.WebBrowser
        Else
            MapWin.Close()
            ' In Embed mode the pane stays hidden after the window closes. WebBrowser still points
            ' at the pane, so a later mode switch can show it.
            If Type_eMbed.Pressed = False Then
                MapPane.Show()
                MapPane.RegionState = AddinExpress.XL.ADXRegionState.Minimized
                Btn_ShowMap.Visible = True
            End If
            WebBrowser = MapPane.WebBrowser
        End If
    End Sub

End Class
