' Partial Excel add-in module, registered for COM under the GUID and ProgId below, holding public
' references to its panes, windows, tables, worksheet and web view so other code can share them.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel
Imports EO.WebBrowser

<System.Runtime.InteropServices.Guid("772B3351-0B6C-4176-9656-F9674168E33A")>
<System.Runtime.InteropServices.ProgId("DataMap.AddinModule")>
Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    '字义控件变量
    Public MapPane As DataMap.mapPane
    Public MapWin As DataMap.mapWin
    Public processWin As DataMap.processWin
    Public ColorSelect As DataMap.ColorSelect
    Public tbl_DataTemplate As DataMap.tbl_dataTemplate
    Public tbl_Sharing As DataMap.tbl_Sharing
    Public tbl_Icons As DataMap.tbl_Icons

    ''' <summary>
    ''' Holds Nothing until some code assigns a worksheet.
    ''' </summary>
    Public sheet As Excel.Worksheet
    Public WebBrowser As EO.WebBrowser.WebView

    ''' <summary>
    ''' Both integers start at 0 until set.
    ''' </summary>
    Public DataNum, LayerID As Integer

End Class
