Imports AddinExpress.MSO
Imports EO.WebBrowser
Imports Microsoft.Office.Interop.Excel
Imports Newtonsoft.Json.Linq

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    Private WithEvents AdxExcelAppEvents_Map As AddinExpress.MSO.ADXExcelAppEvents

    Private Sub Btn_Tracert_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles Btn_Tracert.OnClick
        ' Tracking needs an open map panel or map window; otherwise un-press the toggle so it
        ' doesn't appear on while no selection handler is attached.
        If Not (Btn_ShowMap.Pressed Or Btn_MapWin.Pressed) Then
            Btn_Tracert.Pressed = False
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

End Class
