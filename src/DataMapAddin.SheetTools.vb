' Ribbon handlers for a worksheet-driven chart add-in: exporting the chart shown in an embedded
' browser as an image, filling the active sheet with sample data, clearing the data rows, and
' opening the profile, about and region forms. Sheets share a layout in which cells B3 and D3 hold
' settings and data starts at row 5 below a header in row 4. The handlers share module-level
' fields such as `sheet`, `DataNum`, `Type_ID` and `WebBrowser`, which each handler assigns before
' use.
Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports AddinExpress.MSO
Imports DevExpress.XtraEditors
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    Private Sub Btn_SavePic_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_SavePic.OnClick
        ' Export needs a visible chart, so one of the two display toggles must be pressed;
        ' otherwise there is no browser to script.
        If Not (Btn_ShowMap.Pressed Or Btn_MapWin.Pressed) Then
            MsgBox("需要打开面板显示绘图区！", MsgBoxStyle.OkOnly, "DataMap For Excel")
            Exit Sub
        End If
        ' The separate window takes precedence over the task pane when both toggles are pressed.
        If Btn_MapWin.Pressed Then
            WebBrowser = MapWin.WebBrowser
        Else
            MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
            WebBrowser = MapPane.WebBrowser
        End If
        Try
            ' The pixel ratio comes from the stored registry setting; if reading or converting it
            ' throws, exports use ratio 1.
            ExportPhotoSize = GetSetting("DataMap", "default", "ExportPhotoSize")
        Catch ex As Exception
            ExportPhotoSize = 1
        End Try
        Dim imagedataStr As String = ""
        Dim picdir As String
        Try
            With savefiledialogPic
                .Filter = "jpeg files|*.jpg|png files|*.png"
                .RestoreDirectory = True
                .Title = "导出图片"
            End With
            imagedataStr = ""
            Dim NewPicNameStr As String
            If savefiledialogPic.ShowDialog = DialogResult.OK Then
                NewPicNameStr = savefiledialogPic.FileName
                picdir = IO.Path.GetDirectoryName(NewPicNameStr)
                If IO.Path.GetExtension(NewPicNameStr) = ".png" Then
                    ' The script stores the chart's data URL in a page variable, and a later call
                    ' reads it back after a delay.
                    WebBrowser.EvalScript("var dataurl = myChart.getDataURL({pixelRatio: " & ExportPhotoSize & ",type: 'png'});")
                    mDelay(500)
                    ' Each '+' the script replaces becomes "%2B" before the string crosses into
                    ' .NET, and the marker is turned back into '+' below so the Base64 text
                    ' decodes correctly.
                    imagedataStr = WebBrowser.EvalScript("dataurl.replace('+', '%2B');")
                    ' Dropping 22 characters removes the "data:image/png;base64," prefix of the
                    ' data URL, leaving only the Base64 payload.
                    imagedataStr = Strings.Right(imagedataStr, Len(imagedataStr) - 22)
                    imagedataStr = imagedataStr.Replace("%2B", "+")
                    Dim picbyte() As Byte
                    picbyte = System.Convert.FromBase64String(imagedataStr)
                    Dim imageData As IO.Stream = New IO.MemoryStream(System.Convert.FromBase64String(imagedataStr))
                    ' The bytes are loaded into a Bitmap and re-saved, so the file is written
                    ' through GDI+ in the chosen format rather than copied byte for byte.
                    Dim img As New Bitmap(imageData)
                    img.Save(NewPicNameStr, Imaging.ImageFormat.Png)
                    img.Dispose()
                    imageData.Dispose()
                ElseIf IO.Path.GetExtension(NewPicNameStr) = ".jpg" Then
                    ' JPEG has no transparency, so the chart is rendered on a white background.
                    WebBrowser.EvalScript("var dataurl = myChart.getDataURL({pixelRatio: " & 2 & ",backgroundColor: '#FFFFFF',type: 'jpeg'});")
                    mDelay(500)
                    imagedataStr = WebBrowser.EvalScript("dataurl.replace('+', '%2B');")
                    ' The JPEG prefix "data:image/jpeg;base64," is one character longer than the
                    ' PNG one, hence 23.
                    imagedataStr = Strings.Right(imagedataStr, Len(imagedataStr) - 23)
                    imagedataStr = imagedataStr.Replace("%2B", "+")
                    Dim picbyte() As Byte
                    picbyte = System.Convert.FromBase64String(imagedataStr)
                    Dim imageData As IO.Stream = New IO.MemoryStream(System.Convert.FromBase64String(imagedataStr))
                    Dim img As New Bitmap(imageData)
                    img.Save(NewPicNameStr, Imaging.ImageFormat.Jpeg)
                    img.Save(NewPicNameStr)
                    img.Dispose()
                    imageData.Dispose()
                End If
            Else : Return
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "DataMap For Excel")
        End Try
    End Sub

    Private Sub Btn_DataSample_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_DataSample.OnClick
        ' Excel rejects object-model changes while a cell is being edited, so the handler stops
        ' early.
        If IsEditing() Then
            MsgBox("当Excel单元格处于编辑状态，无法执行操作！", MsgBoxStyle.OkOnly, "DataMap For Excel")
            Exit Sub
        End If
        Try
            sheet = ExcelApp.ActiveSheet
            ' B3 holds the template type id; if it is empty or the sheet cannot be read, nothing
            ' happens.
            Type_ID = sheet.Range("B3").Text
            If Type_ID = "" Then Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try
        ' For this type the sample is built locally: region names from the lookup, a running
        ' number in column C, a three-colour scale on those numbers, and the resulting colours in
        ' column D.
        If Type_ID = "EA001" Then
            LoadRegeions2(sheet.Range("D3").Text)
            ' CountA gives the number of filled cells in column A, which is used as the last data
            ' row; this matches only when rows 1–4 of column A are all filled and the data has no
            ' gaps.
            DataNum = ExcelApp.WorksheetFunction.CountA(sheet.Range("A:A"))
            For i = 5 To DataNum
                sheet.Range("C" & i).Value = i
                Application.DoEvents()
            Next
            sheet.Range("C5:C" & DataNum).FormatConditions.AddColorScale(3)
            FormatCol2Num(DataNum)
        Else
            Try
                ' When FilePath is empty the sample always comes from the web service; otherwise
                ' the local file "<Type_ID>sampleStr.txt" in the resources folder is used, and the
                ' web service is the fallback if that file is missing.
                If FilePath = "" Then
                    Dim httpRequest As HttpWebRequest = WebRequest.Create("https://dmap.example/dmapapi/templatesample/info/" & Type_ID)
                    Dim sr As StreamReader = New StreamReader(httpRequest.GetResponse().GetResponseStream)
                    Dim DataStr As String = sr.ReadToEnd
                    sr.Close()
                    tbl_SampleData_Load(DataStr)
                Else
                    Dim dataFileExists As Boolean = True
                    Try
                        dataFileExists = My.Computer.FileSystem.FileExists(FilePath & "\resources\" & Type_ID & "sampleStr.txt")
                    Catch ex As Exception
                        dataFileExists = False
                    End Try
                    If dataFileExists = False Then
                        Dim httpRequest As HttpWebRequest = WebRequest.Create("https://dmap.example/dmapapi/templatesample/info/" & Type_ID)
                        Dim sr As StreamReader = New StreamReader(httpRequest.GetResponse().GetResponseStream)
                        Dim DataStr As String = sr.ReadToEnd
                        sr.Close()
                        tbl_SampleData_Load(DataStr)
                    Else
                        Dim DataStr As String = My.Computer.FileSystem.ReadAllText(FilePath & "\resources\" & Type_ID & "sampleStr.txt")
                        tbl_SampleData_Load(DataStr)
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "DataMap For Excel")
            End Try
        End If
    End Sub

    Private Sub LoadRegeions2(ByVal name As String)
        Try
            ' The place name from D3 is sent as the search keyword, and only one level of
            ' sub-districts is requested.
            Dim httpRequest As HttpWebRequest = WebRequest.Create("http://restapi.amap.com/v3/config/district?key=YOUR_AMAP_KEY&subdistrict=1&extensions=base&keywords=" & name)
            Dim sr As StreamReader = New StreamReader(httpRequest.GetResponse().GetResponseStream)
            Dim result As String = sr.ReadToEnd
            sr.Close()
            Dim jsonRoot As JObject = JsonConvert.DeserializeObject(result)
            ' The status field is compared with 1; any other status leaves the sheet unchanged.
            If jsonRoot.Item("status").ToString = 1 Then
                Dim RegionList As JArray = jsonRoot.Item("districts").Item(0).Item("districts")
                Dim len As Integer = RegionList.Count
                ' The sub-districts of the first match are written from row 5 down; with 3
                ' results, A5:A7 get 1, 2, 3 and B5:B7 get their names.
                For incre = 0 To len - 1
                    sheet.Range("A" & incre + 5).Value = incre + 1
                    sheet.Range("B" & incre + 5).Value = RegionList(incre).Item("name")
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "DataMap For Excel")
        End Try
    End Sub

    Private Sub FormatCol2Num(ByVal row As Integer)
        For i = 5 To row
            ' DisplayFormat returns the colour actually shown, including the conditional colour
            ' scale, so column D records each row's scale colour as an Excel colour number.
            sheet.Cells(i, 4).value = sheet.Cells(i, 3).DisplayFormat.Interior.Color
            Application.DoEvents()
        Next
    End Sub

    Private Sub Btn_selectRegion_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_selectRegion.OnClick
        ' The region form opens as a modal dialog only while tblRegionStatus is False.
        If tblRegionStatus = False Then
            Dim regionForm As New tbl_Region
            regionForm.ShowDialog()
        End If
    End Sub

    Private Sub Btn_ClearData_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_ClearData.OnClick
        If IsEditing() Then
            MsgBox("当Excel单元格处于编辑状态，无法执行操作！", MsgBoxStyle.OkOnly, "DataMap For Excel")
            Exit Sub
        End If
        Try
            sheet = ExcelApp.ActiveSheet
            ' The count of filled header cells in row 4 sets how many columns are cleared.
            Dim headernum As Integer = ExcelApp.WorksheetFunction.CountA(sheet.Range("4:4"))
            DataNum = ExcelApp.WorksheetFunction.CountA(sheet.Range("A:A"))
            Dim DataNum2 As Integer = ExcelApp.WorksheetFunction.CountA(sheet.Range("B:B"))
            ' With fewer than 5 filled cells in column A, the sheet is treated as having no data
            ' rows.
            If DataNum < 5 Then Exit Sub
            If DataNum > 4 Or DataNum2 > 4 Then
                If MsgBox("当前sheet包含数据，是否清空当前sheet页正文内容？", MsgBoxStyle.OkCancel, "DataMap For Excel") = MsgBoxResult.Ok Then
                    ' Adding 64 turns the header count into a column letter (3 gives "C"), so the
                    ' range A5:C<DataNum> is cleared of values while formats are kept.
                    sheet.Range("A5:" & Strings.Chr(headernum + 64) & DataNum).ClearContents()
                Else : Exit Sub
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "DataMap For Excel")
        End Try
    End Sub

    Private Sub Btn_Profile_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_Profile.OnClick
        Dim loginForm As New Login
        loginForm.ShowDialog()

    End Sub

    Private Sub Btn_About_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_About.OnClick
        Dim aboutForm As New AboutBox
        aboutForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Excel stores colours as a number with red in the lowest byte, green in the next and blue
    ''' above them, so the bytes are read in that order and written as #RRGGBB.
    ''' </summary>
    Public Function ExcelColor2HEX(ByVal myColor As Long) As String
        Dim RedNum, GreenNum, BlueNum
        Dim Red1, Green1, Blue1 As String
        RedNum = myColor Mod 256
        GreenNum = (myColor \ 256) Mod 256
        ' Example: 65535 gives red 255, green 255 and blue 0, producing "#FFFF00".
        BlueNum = ((myColor \ 256) \ 256)
        ' PadLeft keeps each channel at two hex digits, so 10 becomes "0A" and not "A".
        Red1 = Hex(RedNum).PadLeft(2, "0"c)
        Green1 = Hex(GreenNum).PadLeft(2, "0"c)
        Blue1 = Hex(BlueNum).PadLeft(2, "0"c)
        ExcelColor2HEX = "#" + Red1 + Green1 + Blue1
    End Function

End Class
