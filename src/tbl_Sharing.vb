Imports EO.WebBrowser
Imports System.Net
Imports System.Text
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Microsoft.Office.Interop

Public Class tbl_Sharing
    ''' <summary>
    ''' Excel host captured once when the form is created; every sheet read in the sharing handler
    ''' goes through it.
    ''' </summary>
    Public ExcelApp As Excel.Application = DataMapAddin.CurrentInstance.HostApplication
    Public Sheet As Excel.Worksheet
    ''' <summary>
    ''' Not set at construction: each sharing call points it at the map view's browser, either the
    ''' separate map window or the task pane.
    ''' </summary>
    Public WebBrowser As EO.WebBrowser.WebView

    ''' <summary>
    ''' The page can only call back into the add-in through callSharing if the user is logged in;
    ''' otherwise the view gets no URL and stays empty.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        EO.WebBrowser.Runtime.AddLicense("YOUR_EO_WEBBROWSER_LICENSE_KEY")
        If loginStatus = True Then
            WebView_Sharing.RegisterJSExtensionFunction("callSharing", New EO.WebBrowser.JSExtInvokeHandler(AddressOf WebView_JScallSharing))
            ' The list page is keyed by UserID, so it shows the current user's shares.
            WebView_Sharing.Url = "https://share.example/dmapapi/share/list/" & UserID
        End If
    End Sub

    ''' <summary>
    ''' Clearing every item removes the browser's right-click menu; this handler is attached in the
    ''' Load event, not here.
    ''' </summary>
    Private Sub WebView_BeforeContextMenu(sender As Object, e As BeforeContextMenuEventArgs)
        e.Menu.Items.Clear()
    End Sub

    ''' <summary>
    ''' Runs when the page calls callSharing. It reads the active sheet and fetches the template's
    ''' layout from the server. It then turns the data rows into a script literal, wraps everything
    ''' in a JSON body, posts it, and reloads the list.
    ''' </summary>
    Private Sub WebView_JScallSharing(sender As Object, e As EO.WebBrowser.JSExtInvokeArgs)
        Try
            If IsEditing() = True Then
                MsgBox("当Excel单元格处于编辑状态，无法执行操作！", MsgBoxStyle.OkOnly, "DataMap For Excel")
                Exit Sub
            End If
            ' Unless embed mode is on, a map must be visible in the pane or the window, because
            ' the chart settings are read from that browser further down.
            If DataMapAddin.CurrentInstance.Type_eMbed.Pressed = False Then
                If (DataMapAddin.CurrentInstance.Btn_ShowMap.Pressed = False And DataMapAddin.CurrentInstance.Btn_MapWin.Pressed = False) Then
                    MsgBox("需要打开面板显示绘图区！", MsgBoxStyle.OkOnly, "DataMap For Excel")
                    Exit Sub
                End If
            End If

            Sheet = ExcelApp.ActiveSheet
            ' The count of non-blank cells in column A marks the last data row, so column A must
            ' have no gaps. For example, A1 to A4 filled plus 10 data rows gives 14, and the data
            ' rows are 5 to 14.
            Dim lastLine As Integer = ExcelApp.WorksheetFunction.CountA(Sheet.Range("A:A"))
            '分析模板id存入type_id
            Type_ID = Sheet.Range("B3").Text
            ' Fewer than 5 filled cells in column A means there are no data rows, so it stops
            ' without a message.
            If Type_ID = "" Or lastLine < 5 Then
                Exit Sub
            End If
            ' Only template IDs of exactly five characters, such as NM002, go on.
            If Not Len(Type_ID) = 5 Then
                Exit Sub
            End If

            If DataMapAddin.CurrentInstance.Btn_MapWin.Pressed = True Then
                WebBrowser = DataMapAddin.CurrentInstance.MapWin.WebBrowser
            Else
                WebBrowser = (TryCast(DataMapAddin.CurrentInstance.MPCollectionItem.TaskPaneInstance, mapPane)).WebBrowser
            End If

            ' The map page's getPropertyStr returns the current chart settings as script text; a
            ' Nothing result stops the share.
            Dim propertyStr As String = WebBrowser.EvalScript("getPropertyStr();")
            If IsNothing(propertyStr) Then
                Exit Sub
            End If

            '获取说明
            Dim descrition As String = Sheet.Range("B2").Text
            If Len(descrition) > 50 Then descrition = Strings.Left(descrition, 50)

            '获取文件名
            Dim charttitle As String = Sheet.Range("A1").Text
            If Len(charttitle) > 16 Then charttitle = Strings.Left(charttitle, 16)

            '获取绘图函数
            Dim functionStr As String = Me.functionStr(Type_ID)
            Dim parameterValue As String
            '【通用自定义名称】提取通用参数值，若存在则以自定义的优先
            If strcommonParamter = "" Then
                parameterValue = Sheet.Range(functionStr.Split("Ω")(0)).Text
            Else
                parameterValue = strcommonParamter
            End If
            '获取该模板的总列数
            Dim lastColumn As String = functionStr.Split("Ω")(1)
            Dim TotleColumn As Integer
            ' An empty letter or "Z" means the width is taken from the filled headers in row 4; 6
            ' headers gives Chr(70) = "F". Otherwise the letter is converted directly, so "D"
            ' gives 68 − 64 = 4. Only single-letter columns fit this scheme.
            If lastColumn = "" Or lastColumn.ToUpper = "Z" Then
                TotleColumn = ExcelApp.WorksheetFunction.CountA(Sheet.Range("4:4"))
                lastColumn = Chr(64 + TotleColumn)
            Else
                TotleColumn = Asc(lastColumn.ToUpper) - 64
            End If
            ' With lastColumn F and lastLine 14 this reads "A5:F14" as one 1-based 2-D array,
            ' which is why cellValues(i, j) starts at 1.
            Dim rngstr As String = "A5:" & lastColumn & lastLine
            Dim cellValues = Sheet.Range(rngstr).Value
            Dim strData = ""
            DataMapAddin.CurrentInstance.processWin = New processWin
            DataMapAddin.CurrentInstance.processWin.Show()

            DataMapAddin.CurrentInstance.processWin.ProgressBar.Minimum = 0
            DataMapAddin.CurrentInstance.processWin.ProgressBar.Maximum = lastLine - 4
            For i As Integer = 1 To lastLine - 4 '行
                Dim rowStr = ""
                For j As Integer = 1 To TotleColumn '列
                    ' Each cell becomes 'header':'value', with the header taken from row 4.
                    ' Backslashes are doubled before quotes are escaped; the reverse order would
                    ' double the backslash just added. Appending "" turns empty cells into an
                    ' empty string.
                    rowStr = rowStr & ",'" & Replace(Replace(Sheet.Range(Chr(64 + j) & "4").Text & "", "\", "\\"), "'", "\'") & "':'" & Replace(Replace(cellValues(i, j) & "", "\", "\\"), "'", "\'") & "'"
                Next
                ' The leading comma is dropped, so ",'a':'1','b':'2'" becomes "{'a':'1','b':'2'}".
                strData = strData & ",{" & Strings.Right(rowStr, Len(rowStr) - 1) & "}"
                DataMapAddin.CurrentInstance.processWin.ProgressBar.Value = i
                ' DoEvents lets the progress window repaint during the row loop.
                Application.DoEvents()
            Next

            strData = Strings.Right(strData, Len(strData) - 1)
            strData = "var datas = [" & strData & "];"
            '******特殊处理不同类型地图中样式的问题********
            Dim symbolStr = ""
            Dim colorStr = ""
            ' For eCharts maps, the optional symbols.ini and colors.ini files are injected as
            ' symbolEx and colorEx assignments.
            If Type_Base = "eCharts" Then
                If My.Computer.FileSystem.FileExists(FilePath & "\symbols.ini") Then
                    symbolStr = My.Computer.FileSystem.ReadAllText(FilePath & "\symbols.ini")
                    symbolStr = "symbolEx = " & symbolStr & ";"
                End If
                If My.Computer.FileSystem.FileExists(FilePath & "\colors.ini") Then
                    colorStr = My.Computer.FileSystem.ReadAllText(FilePath & "\colors.ini")
                    colorStr = "colorEx = " & colorStr & ";"
                End If
            End If
            Dim themeListEx = ""
            If Type_Base = "aMap" Then
                themeListEx = "var themeListEx ={'MapStyle1':'" & MapStyle1 & "','MapStyle2':'" & MapStyle2 & "','MapStyle3':'" & MapStyle3 & "'};"
            End If

            Dim image64Str = ""
            ' Template NM002 embeds the PNG named by the parameter value as a base64 data URI; a
            ' missing file throws into the Catch.
            If Type_ID = "NM002" Then
                image64Str = "var url64Str = 'data:image/png;base64," & Convert.ToBase64String(My.Computer.FileSystem.ReadAllBytes(FilePath & "\images\" & parameterValue & ".png")) & "';"
            End If

            ' JsonConvert.ToString quotes and escapes each value, so the script snippets travel as
            ' JSON strings. In the property value, double quotes from the map settings are
            ' replaced by the marker dqMakr.
            Dim shareStr = "{
""" & "name" & """: " & JsonConvert.ToString(charttitle) & ",
""" & "descrition" & """: " & JsonConvert.ToString(descrition) & ",
""" & "pubCreatePerson" & """: " & JsonConvert.ToString(UserID) & ",
""" & "templateId" & """: " & JsonConvert.ToString(Type_ID) & ",
""" & "data" & """: " & JsonConvert.ToString(strData) & ",
""" & "property" & """: " & JsonConvert.ToString("var pm = '" & Replace(Replace(parameterValue, "\", "\\"), "'", "\'") & "'; " & symbolStr & colorStr & themeListEx & image64Str & propertyStr.Replace("""", "dqMakr")) & "}"
            DataMapAddin.CurrentInstance.processWin.Close()
            '上传服务器
            postStr(Type_ID, shareStr, "shareStr", "templateshare")
            ' Reloading after the post makes the list show the new share.
            WebView_Sharing.Reload()
        Catch ex As Exception
            ' The progress window is closed here too, so a failure at any step does not leave it
            ' open.
            DataMapAddin.CurrentInstance.processWin.Close()
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "DataMap For Excel")
        End Try

    End Sub

    ''' <summary>
    ''' Posts the UTF-8 body to the endpoint named by templateType. ContentLength must be set before
    ''' the stream is written. A non-success status makes GetResponse throw, which reaches the
    ''' caller's Catch. The response text is read and then discarded.
    ''' </summary>
    Private Sub postStr(ID As String, codeStr As String, type As String, templateType As String)
        Dim bys As Byte() = Encoding.UTF8.GetBytes(codeStr)
        Dim myReq As HttpWebRequest = DirectCast(WebRequest.Create("https://share.example/dmapapi/" & templateType & "/share"), HttpWebRequest)
        myReq.Method = "POST"
        myReq.ContentLength = bys.Length
        myReq.ContentType = "application/json"
        Dim newStream As Stream = myReq.GetRequestStream()
        newStream.Write(bys, 0, bys.Length)
        newStream.Close()
        myReq.Timeout = 90000
        myReq.Headers.Set("Pragma", "no-cache")
        Dim myResp As HttpWebResponse = DirectCast(myReq.GetResponse(), HttpWebResponse)
        Dim strRs As Stream = myResp.GetResponseStream()
        Dim strEncode As Encoding = Encoding.UTF8
        Dim strRd As StreamReader = New StreamReader(strRs, strEncode)
        Dim strReponse = strRd.ReadToEnd
        strRs.Dispose()
        strRd.Dispose()
    End Sub

    '获取函数字符串
    Private Function functionStr(ByVal ID As String) As String
        Dim myReq As HttpWebRequest = DirectCast(WebRequest.Create("https://share.example/dmapapi/templatefunction/info/" & ID), HttpWebRequest)
        Dim StrRd As StreamReader = New StreamReader(myReq.GetResponse().GetResponseStream())
        Dim responseText As String = StrRd.ReadToEnd()
        StrRd.Close()
        Dim code As String
        Dim lastColumn As String
        Dim parameter As String
        Dim codeStr As String
        Dim jo As JObject = DirectCast(JsonConvert.DeserializeObject(responseText), JObject)
        code = jo("code").ToString
        If code = 0 Then
            lastColumn = jo("data")("lastColumn").ToString.Replace("""", "")
            parameter = jo("data")("parameter").ToString.Replace("""", "")
            codeStr = jo("data")("codeStr").ToString.Replace("""", "")
            Return parameter & "Ω" & lastColumn & "Ω" & codeStr
        Else
            Return ""
        End If
    End Function

    Private Function IsEditing() As Boolean
        ' Excel disables the New command while a cell is being edited, so a disabled control is
        ' read as edit mode.
        Return Not DataMapAddin.CurrentInstance.GetRibbonControlEnabled("FileNewDefault")
    End Function

    Private Sub tbl_Sharing_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' shareWinStatus stays True while the form is open and is reset in the Closed handler.
        shareWinStatus = True
        Dim width As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim high As Integer = Screen.PrimaryScreen.Bounds.Height
        ' The left edge goes to half the screen width, for example 960 on a 1920-pixel screen, and
        ' the top edge to 100.
        Me.Location = New Point(width / 2, 100)
        AddHandler WebView_Sharing.BeforeContextMenu, AddressOf WebView_BeforeContextMenu
    End Sub

    Private Sub tbl_Sharing_Closed(sender As Object, e As FormClosedEventArgs) Handles Me.Closed
        shareWinStatus = False
    End Sub

    Private Sub WebView_Sharing_LoadCompleted(sender As Object, e As LoadCompletedEventArgs) Handles WebView_Sharing.LoadCompleted
        ' The front picture box covers the view until the page has finished loading.
        pBox_Front.Visible = False
    End Sub
End Class
