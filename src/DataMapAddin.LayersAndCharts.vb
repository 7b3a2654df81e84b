' Builds a JavaScript payload from worksheet rows and runs it in the embedded browser to draw a
' map view or a chart, then handles a callback from the page that highlights the matching sheet
' row. Type_VIEW and Type_CHART each look up two configuration strings in functionStr (for ID and
' for ID & "APP") and split them on "Ω" into a range address, a last column letter and extra
' script. Both read header row 4 and data rows 5 through DataNum into a JavaScript array, escaping
' every value with JsText, and then call viewer(datas, ...). Both register geoCell before
' evaluating the script so the page can call WebView_JSgeoCell. They share the sheet, DataNum,
' FilePath, strcommonParamter and processWin fields.
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports AddinExpress.XL
Imports Microsoft.Office.Interop
Imports EO.Base
Imports EO.WebBrowser
Imports EO.WebEngine
Imports System.Drawing.Imaging

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Map path: collects rows into the datas array, adds map theme names when the base is aMap,
    ''' then evaluates one script built in a fixed order.
    ''' </summary>
    Private Sub Type_VIEW(ByVal ID As String)
        Try
            WebBrowser.RegisterJSExtensionFunction("geoCell", AddressOf WebView_JSgeoCell)
            Dim mapPara, recordPara, commonPara, xymapPara, xyappPara, AddInfo As String
            Dim dataPara As Object
            Dim mapFunction, appFunction As String
            ' Split on "Ω", field 0 is the range address for the common parameter, field 1 the
            ' last column letter and field 2 extra script.
            mapFunction = functionStr(ID)
            appFunction = functionStr(ID & "APP")
            ' A non-empty strcommonParamter takes the place of the text in the configured cell.
            If strcommonParamter = "" Then
                commonPara = sheet.Range(mapFunction.Split("Ω")(0)).Text
            Else
                commonPara = strcommonParamter
            End If

            '获取横向最大数
            Dim columnCount As Integer
            Dim lastColumn As String
            lastColumn = mapFunction.Split("Ω")(1)
            ' A blank or "Z" letter means counting non-empty header cells in row 4, so 5 headers
            ' give columnCount 5 and column "E". Otherwise "C" gives 67 - 64 = 3. Letters come
            ' from Chr(64 + n), so only single-letter columns A to Z work.
            If lastColumn = "" Or lastColumn.ToUpper = "Z" Then
                columnCount = ExcelApp.WorksheetFunction.CountA(sheet.Range("4:4"))
                lastColumn = Chr(64 + columnCount)
            Else
                columnCount = Asc(lastColumn.ToUpper) - 64
            End If

            ' Field 2 of each configuration string is script that gets appended after the viewer
            ' call.
            xymapPara = mapFunction.Split("Ω")(2)
            xyappPara = appFunction.Split("Ω")(2)
            '获取信息点
            dataPara = sheet.Range("A5:" & lastColumn & DataNum).Value

            mapPara = ""
            ' Data starts at row 5, so DataNum 10 gives rows 5 to 10, which is six records, or
            ' DataNum - 4. The Range.Value array is 1-based, which matches i and j.
            processWin = New processWin
            processWin.Show()
            processWin.ProgressBar.Minimum = 0
            processWin.ProgressBar.Maximum = DataNum - 4
            For i = 1 To DataNum - 4
                recordPara = ""
                For j = 1 To columnCount
                    ' Each record is an object keyed by the row 4 header text. A header Name with
                    ' the value A'B becomes 'Name':'A\'B'.
                    recordPara &= ",'" & JsText(sheet.Range(Chr(64 + j) & "4").Text & "") & "':'" & JsText(dataPara(i, j) & "") & "'"
                Next
                ' Drops the leading comma. This needs columnCount of at least 1; otherwise Right gets a
                ' negative length and throws.
                mapPara &= ",{" & Right(recordPara, Len(recordPara) - 1) & "}"
                processWin.ProgressBar.Value = i
                ' Lets the progress window repaint while the loop holds the UI thread.
                System.Windows.Forms.Application.DoEvents()
            Next
            Dim themeScript As String
            If Type_Base = "aMap" Then
                themeScript = "var themeListEx ={'MapStyle1':'" & MapStyle1 _
                    & "','MapStyle2':'" & MapStyle2 _
                    & "','MapStyle3':'" & MapStyle3 _
                    & "'};"
            Else
                themeScript = ""
            End If
            ' Drops the leading comma. With no data rows, mapPara is empty, Right gets length -1
            ' and throws, and the Catch reports the error.
            mapPara = Right(mapPara, Len(mapPara) - 1)
            mapPara = "var datas = [" & mapPara & "];"
            ' Order matters: filePath and the theme variables come first, then datas, then the
            ' viewer call that uses it, and then the extra map and app scripts.
            AddInfo = "filePath = '" & FilePath.Replace("\", "/") & "';" & themeScript
            AddInfo = AddInfo & vbCrLf & mapPara & "viewer(datas,'" & JsText(commonPara) & "');" & vbCrLf
            ' The stored script writes "dqMakr" where it needs a double quote, and the placeholder
            ' is restored here.
            AddInfo = AddInfo & xymapPara.Replace("dqMakr", ControlChars.Quote) & vbCrLf & xyappPara
            WebBrowser.EvalScript(AddInfo)
            processWin.Close()
        Catch ex As Exception
            ' The null-conditional close avoids a second error when no progress window is
            ' assigned.
            processWin?.Close()
            MsgBox(ex.Message, , "DataMap For Excel")
        End Try
    End Sub

    ''' <summary>
    ''' Chart path: builds the same datas array, then adds optional font, symbol and color
    ''' definitions, and for NM002 an embedded image.
    ''' </summary>
    Private Sub Type_CHART(ByVal ID As String)
        Try
            WebBrowser.RegisterJSExtensionFunction("geoCell", AddressOf WebView_JSgeoCell)
            Dim mapPara As String
            Dim recordPara As String
            Dim commonPara As String
            Dim mapFunction As String
            Dim appFunction As String
            Dim ymapPara As String
            Dim yappPara As String
            Dim dataPara As Object
            Dim AddInfo As String
            Dim fontlist As String
            Dim colorlist As String
            Dim symbolist As String
            Dim tlImage As String
            Dim columnCount As Integer
            Dim lastColumn As String
            mapFunction = functionStr(ID)
            appFunction = functionStr(ID & "APP")
            If strcommonParamter = "" Then
                commonPara = sheet.Range(mapFunction.Split("Ω")(0)).Text
            Else
                commonPara = strcommonParamter
            End If

            '获取横向最大数
            lastColumn = mapFunction.Split("Ω")(1)
            If lastColumn = "" Or lastColumn.ToUpper = "Z" Then
                columnCount = ExcelApp.WorksheetFunction.CountA(sheet.Range("4:4"))
                lastColumn = Chr(64 + columnCount)
            Else
                columnCount = Asc(lastColumn.ToUpper) - 64
            End If

            ymapPara = mapFunction.Split("Ω")(2)
            yappPara = appFunction.Split("Ω")(2)
            dataPara = sheet.Range("A5:" & lastColumn & DataNum).Value

            mapPara = ""
            processWin = New processWin
            processWin.Show()
            processWin.ProgressBar.Minimum = 0
            processWin.ProgressBar.Maximum = DataNum - 4
            For i = 1 To DataNum - 4
                recordPara = ""
                For j = 1 To columnCount
                    recordPara &= ",'" & JsText(sheet.Range(Chr(64 + j) & "4").Text & "") & "':'" & JsText(dataPara(i, j) & "") & "'"
                Next
                mapPara &= ",{" & Right(recordPara, Len(recordPara) - 1) & "}"
                processWin.ProgressBar.Value = i
                System.Windows.Forms.Application.DoEvents()
            Next
            mapPara = Right(mapPara, Len(mapPara) - 1)
            mapPara = "var datas = [" & mapPara & "];"

            fontlist = ""
            tlImage = ""
            symbolist = ""
            colorlist = ""

            ' The ini contents are inserted verbatim as JavaScript expressions. A missing symbols
            ' or colors file leaves its line empty.
            If My.Computer.FileSystem.FileExists(FilePath & "\symbols.ini") Then
                symbolist = My.Computer.FileSystem.ReadAllText(FilePath & "\symbols.ini")
                symbolist = "symbolEx = " & symbolist & ";"
            End If

            If My.Computer.FileSystem.FileExists(FilePath & "\colors.ini") Then
                colorlist = My.Computer.FileSystem.ReadAllText(FilePath & "\colors.ini")
                colorlist = "colorEx = " & colorlist & ";"
            End If

            If My.Computer.FileSystem.FileExists(FilePath & "\fontList.ini") Then
                fontlist = My.Computer.FileSystem.ReadAllText(FilePath & "\fontList.ini")
                fontlist = "var fontList = [" & fontlist & "];"
            Else
                ' Without fontList.ini, a fixed five-font list is used.
                fontlist = "var fontList =['serif' , 'monospace', 'Arial', 'Courier New', 'Microsoft YaHei'];"
            End If

            If ID = "NM002" Then
                ' Embeds images\<commonPara>.png as a base64 data URL. If the file is missing,
                ' ReadAllBytes throws and the Catch reports it.
                tlImage = "var url64Str = 'data:image/png;base64," & Convert.ToBase64String(My.Computer.FileSystem.ReadAllBytes(FilePath & "\images\" & commonPara & ".png")) & "';"
            Else
                tlImage = ""
            End If

            AddInfo = "filePath = '" & FilePath.Replace("\", "/") & "';" & tlImage
            AddInfo = AddInfo & vbCrLf & fontlist
            AddInfo = AddInfo & vbCrLf & symbolist
            AddInfo = AddInfo & vbCrLf & colorlist
            AddInfo = AddInfo & vbCrLf & mapPara & "viewer(datas,'" & JsText(commonPara) & "');" & vbCrLf
            ' appgui(seriesNum) runs after the ymapPara script and before the yappPara script.
            AddInfo = AddInfo & ymapPara.Replace("dqMakr", ControlChars.Quote) & vbCrLf & "appgui(seriesNum);" & vbCrLf & yappPara

            WebBrowser.EvalScript(AddInfo)
            processWin.Close()
        Catch ex As Exception
            processWin?.Close()
            MsgBox(ex.Message, , "DataMap For Excel")
        End Try
    End Sub

    ''' <summary>
    ''' Escapes text so it can sit inside a single-quoted JavaScript literal, so "a\b" becomes
    ''' "a\\b". Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function JsText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder(value.Length)
        For Each c As Char In value
            Select Case c
                Case "\"c : sb.Append("\\")
                Case "'"c : sb.Append("\'")
                Case """"c : sb.Append("\""")
                ' Angle brackets become hex escapes, so no raw < or > reaches the script.
                Case "<"c : sb.Append("\x3C")
                Case ">"c : sb.Append("\x3E")
                Case ControlChars.Cr : sb.Append("\r")
                Case ControlChars.Lf : sb.Append("\n")
                Case Else
                    If AscW(c) < 32 OrElse c = ChrW(&H2028) OrElse c = ChrW(&H2029) Then
                        sb.Append("\u" & AscW(c).ToString("X4"))
                    Else
                        sb.Append(c)
                    End If
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Callback from the page's geoCell call. The first argument is the record position.
    ''' </summary>
    Private Sub WebView_JSgeoCell(ByVal sender As Object, ByVal e As JSExtInvokeArgs)
        Dim row As Integer
        ' The page passes the record position. An argument of 3 highlights A8 and scrolls row 4 to
        ' the top.
        row = e.Arguments(0) + 4
        Try
            ' Highlighting happens only while the Tracert button is pressed.
            If Btn_Tracert.Pressed Then
                ' Recounts column A so the fill is cleared on every current data row before the
                ' single target cell gets its fill.
                DataNum = ExcelApp.WorksheetFunction.CountA(sheet.Range("A:A"))
                sheet.Range("A5:A" & DataNum).Interior.Pattern = Excel.XlPattern.xlPatternNone
                sheet.Range("A" & row + 1).Interior.Color = 16764672
                ExcelApp.ActiveWindow.ScrollRow = row - 3
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "DataMap For Excel")
        End Try
    End Sub

End Class
