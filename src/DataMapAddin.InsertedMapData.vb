#Region "Interop Namespaces"
Imports Excel = Microsoft.Office.Interop.Excel
Imports ADXExcel = AddinExpress.XL
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
#End Region

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    Private Sub Btn_selectGegion_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles Btn_selectGegion.OnClick
        Try
            Me.sheet = ExcelApp.ActiveSheet
            ' The resource folder must be set before either button does anything.
            If moduleMap.FilePath = "" Then
                VB.MsgBox("本地资源文件夹未设置，请到转到【账户】】菜单中【用户参数】页面，设置本地资源文件夹路径！", vbOKOnly, "DataMap For Excel")
                Exit Sub
            End If
            ' Only the displayed text "EA001" in B3 triggers any action; other values do nothing.
            moduleMap.Type_ID = sheet.Range("B3").Text
            Select Case moduleMap.Type_ID
                Case "EA001"
                    Dim str_emid() As String  '将区域内EMID放到这个数组内
                    Dim ShapeX As Excel.Shape
                    ' GroupItems only works when the selection is one grouped shape; any other
                    ' selection throws, and the Catch below shows the message.
                    Dim length As Integer = ExcelApp.Selection.ShapeRange.GroupItems.Count
                    ReDim str_emid(length)
                    Dim n As Integer = 0
                    ' The names with an underscore fill the array from slot 0 with no gaps, and the
                    ' array is then cut to their number, so no empty name reaches the lookup.
                    For i = 1 To length
                        ShapeX = ExcelApp.Selection.ShapeRange.GroupItems(i)
                        If InStr(ShapeX.Name, "_") > 0 Then
                            str_emid(n) = ShapeX.Name
                            n = n + 1
                        End If
                        Application.DoEvents()
                    Next
                    ReDim Preserve str_emid(n - 1)
                    sheet.Shapes.Range(str_emid).Select()
            End Select
        Catch ex As Exception
            VB.MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
        End Try
    End Sub
    Private Sub Btn_d2emp_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles Btn_d2emp.OnClick
        Try
            Me.sheet = ExcelApp.ActiveSheet
            If moduleMap.FilePath = "" Then
                VB.MsgBox("本地资源文件夹未设置，请到转到【账户】】菜单中【用户参数】页面，设置本地资源文件夹路径！", vbOKOnly, "DataMap For Excel")
                Exit Sub
            End If
            moduleMap.Type_ID = sheet.Range("B3").Text
            Select Case moduleMap.Type_ID
                Case "EA001"
                    Dim groupCount As Integer
                    groupCount = ExcelApp.Selection.ShapeRange.GroupItems.Count
                    ' An empty group exits silently without loading data.
                    If groupCount = 0 Then Exit Sub
                    LoadSelectEMData(ExcelApp.Selection.name)
            End Select
        Catch ex As Exception
            VB.MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
        End Try
    End Sub

    ''' <summary>
    ''' Colours an inserted EMF map from the data rows: row r fills freeform <name>_<r-1> of the
    ''' group named name (Btn_InsertMap numbers the freeforms from 4) with the colour number in
    ''' column D.
    ''' </summary>
    Private Sub LoadSelectEMData(ByVal name As String)
        DataNum = ExcelApp.WorksheetFunction.CountA(sheet.Range("A:A"))
        Dim group As Excel.Shape = sheet.Shapes.Item(name)
        For i = 5 To DataNum
            group.GroupItems.Item(name & "_" & (i - 1)).Fill.ForeColor.RGB = sheet.Range("D" & i).Value
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Embed mode's Btn_CarryOut: colours the map that Btn_InsertMap inserted for the D3 region.
    ''' </summary>
    Private Sub LoadEMData(ByVal region As String)
        Dim Pro_Name As String = EmfMapName(region)
        If Pro_Name = "" Then Exit Sub
        Try
            LoadSelectEMData(Pro_Name)
        Catch ex As Exception
            VB.MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
        End Try
    End Sub
End Class
