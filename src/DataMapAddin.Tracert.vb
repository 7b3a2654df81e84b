Imports AddinExpress.MSO
Imports EO.WebBrowser
Imports Microsoft.Office.Interop.Excel
Imports Newtonsoft.Json.Linq

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    Private WithEvents AdxExcelAppEvents_Map As AddinExpress.MSO.ADXExcelAppEvents

    Private Sub Btn_Tracert_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles Btn_Tracert.OnClick
        ' Tracking needs an open map panel or map window; otherwise un-press the toggle and detach
        ' the selection handler, so the toggle doesn't appear on while no handler is attached.
        If Not (Btn_ShowMap.Pressed Or Btn_MapWin.Pressed) Then
            Btn_Tracert.Pressed = False
            RemoveHandler AdxExcelAppEvents_Map.SheetSelectionChange, AddressOf AdxExcelAppEvents_Map_SheetSelectionChange
            MsgBox("需要打开面板显示绘图区！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        End If

        ' Attach the selection handler on press and detach it on release, so each press is
        ' paired with one removal.
        If Btn_Tracert.Pressed Then
            AddHandler AdxExcelAppEvents_Map.SheetSelectionChange, AddressOf AdxExcelAppEvents_Map_SheetSelectionChange
        Else
            RemoveHandler AdxExcelAppEvents_Map.SheetSelectionChange, AddressOf AdxExcelAppEvents_Map_SheetSelectionChange
        End If
    End Sub

    ''' <summary>
    ''' With Btn_Tracert pressed, selecting a cell in a data row shows that row on the map through
    ''' the routine's single-row branch. Like every drawing job, it needs the user signed in.
    ''' </summary>
    Private Sub AdxExcelAppEvents_Map_SheetSelectionChange(ByVal sender As Object, ByVal sh As Object, ByVal target As Object)
        If loginStatus = False Then Exit Sub
        Try
            Dim rowNum As Integer = target.Row
            If rowNum < 5 Then Exit Sub
            sheet = ExcelApp.ActiveSheet
            Type_ID = sheet.Range("B3").Text
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
            Else
                MapPane = TryCast(MPCollectionItem.TaskPaneInstance, mapPane)
                WebBrowser = MapPane.WebBrowser
            End If
            Select Case Type_Base & Type_ID
                Case "aMapGB001"
                    Call Type_GB001(True, rowNum)
                Case "aMapGB002"
                    Call Type_GB002(True, rowNum)
                Case "aMapGB003"
                    Call Type_GB003(True, rowNum)
                Case "aMapGB004"
                    Call Type_GB004(True, rowNum)
                Case "aMapGB005"
                    Call Type_GB005(True, rowNum)
                Case "aMapGB006"
                    Call Type_GB006(True, rowNum)
                Case "bMapBB001"
                    Call Type_BB001(True, rowNum)
                Case "bMapBB002"
                    Call Type_BB002(True, rowNum)
                Case "bMapBB003"
                    Call Type_BB003(True, rowNum)
                Case "bMapBB004"
                    Call Type_BB004(True, rowNum)
                Case "bMapBB005"
                    Call Type_BB005(True, rowNum)
            End Select
        Catch ex As Exception
        End Try
    End Sub

End Class
