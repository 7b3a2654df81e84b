Option Explicit On
Imports AddinExpress.MSO

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms
Imports ADXAddinRibbon
Imports Microsoft.VisualBasic.FileIO
Imports VB = Microsoft.VisualBasic
Imports DataMap.GlobalVar
Imports DataMap.MenuItems
Imports AddinExpress.XL
Imports Microsoft.Win32
Imports System.Windows.Forms.Form

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Container
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraEditors.Drawing
Imports DevExpress.XtraGrid.Views.Grid

Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid

Imports DevExpress.Utils
Imports DevExpress.XtraTreeList
Imports System.ComponentModel

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.OleDb

Imports EO.WebBrowser
Imports EO.WebEngine
Imports EO.WebBrowser.DOM
Imports DevExpress.Data

Imports EO.Base

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule


#Region " AddinExpress Belt Designer Generated Code "

#Region " Designer generated code "

#End Region

#End Region


End Class
