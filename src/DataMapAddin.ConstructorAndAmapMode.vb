Imports ADXPopupAutomation
Imports System.Drawing

Partial Public Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

#Region " Component Designer generated code "

    ''' <summary>
    ''' Runs the base Dispose in Finally, so the module's own cleanup still happens even if
    ''' disposing the designer components throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Sub New()
        MyBase.New()
        ' Visual styles are turned on before InitializeComponent, so the Windows Forms controls
        ' created there use the themed look.
        System.Windows.Forms.Application.EnableVisualStyles()
        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public ControlShowStatus As Boolean = True

    Private Sub Type_aMap_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Type_aMap.OnClick

        ' Clicking a pressed toggle unpresses it, so pressing it again here keeps aMap selected
        ' and reloads nothing; only the click that newly selects aMap runs the set-up below.
        If Type_aMap.Pressed <> True Then
            Type_aMap.Pressed = True
        Else
            ' The separate window is preferred over the task pane, as in the other handlers; the
            ' chosen container is shown and its browser becomes the shared WebBrowser.
            If Btn_MapWin.Pressed = True Then
                WebBrowser = MapWin.WebBrowser
                MapWin.Show()
            Else
                MapPane = TryCast(Me.MPCollectionItem.TaskPaneInstance, mapPane)
                MapPane.Show()
                WebBrowser = MapPane.WebBrowser
            End If
            ' Type_Base must be set before the URL is built below, and Btn_CarryOut later uses it
            ' to accept only G type codes.
            moduleMap.Type_Base = "aMap"
            Btn_SetColor.Visible = True
            Btn_Sharing.Visible = True
            Btn_MapWin.Visible = True
            Btn_Reload.Visible = True
            Btn_GlyMarkers.Visible = True
            Btn_Area.Visible = True
            Btn_Reglimited.Enabled = True
            Btn_SavePic.Visible = False
            Btn_SaveSVG.Visible = False
            ' The four mode toggles act as one choice: aMap is pressed and the other three are
            ' cleared.
            Type_aMap.Pressed = True
            Type_bMap.Pressed = False
            Type_eCharts.Pressed = False
            Type_eMbed.Pressed = False

            grpmapTools.Visible = True
            grpemTools.Visible = False
            grpchrTools.Visible = False

            Gly_aTheme.Visible = True
            Gly_bTheme.Visible = False
            glydtEmbed.Visible = False
            Btn_DataTemplate.Visible = True
            ' The page name is built from Type_Base, so urlPath followed by "aMap.html" is loaded;
            ' the new page replaces whatever was drawn before.
            WebBrowser.Url = moduleMap.urlPath & moduleMap.Type_Base & ".html"
        End If
    End Sub


    Private Sub Gly_bTheme_OnAction(ByVal sender As System.Object, ByVal Control As AddinExpress.MSO.IRibbonControl, ByVal selectedId As String, ByVal selectedIndex As Integer) Handles Gly_bTheme.OnAction
        ' The panel check comes before the edit-mode check, and WebBrowser is reassigned even when
        ' the edit check then exits.
        If Btn_ShowMap.Pressed = False And Btn_MapWin.Pressed = False Then
            MsgBox("需要打开面板显示绘图区！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        End If
        If Btn_MapWin.Pressed = True Then
            WebBrowser = MapWin.WebBrowser
        Else
            MapPane = TryCast(Me.MPCollectionItem.TaskPaneInstance, mapPane)
            WebBrowser = MapPane.WebBrowser
        End If
        If IsEditing() Then
            MsgBox("当Excel单元格处于编辑状态，无法执行操作！")
            Exit Sub
        End If

        ' Indexes 0 to 11 each map to one style name; any other index leaves the map unchanged.
        Select Case (Gly_bTheme.SelectedItemIndex)
            Case 0
                WebBrowser.EvalScript("map.setMapStyle({style: 'normal'});")
            Case 1
                WebBrowser.EvalScript("map.setMapStyle({style: 'light'});")
            Case 2
                WebBrowser.EvalScript("map.setMapStyle({style: 'dark'});")
            Case 3
                WebBrowser.EvalScript("map.setMapStyle({style: 'redalert'});")
            Case 4
                WebBrowser.EvalScript("map.setMapStyle({style: 'googlelite'});")
            Case 5
                WebBrowser.EvalScript("map.setMapStyle({style: 'grassgreen'});")
            Case 6
                WebBrowser.EvalScript("map.setMapStyle({style: 'midnight'});")
            Case 7
                WebBrowser.EvalScript("map.setMapStyle({style: 'pink'});")
            Case 8
                WebBrowser.EvalScript("map.setMapStyle({style: 'darkgreen'});")
            Case 9
                WebBrowser.EvalScript("map.setMapStyle({style: 'bluish'});")
            Case 10
                WebBrowser.EvalScript("map.setMapStyle({style: 'grayscale'});")
            Case 11
                WebBrowser.EvalScript("map.setMapStyle({style: 'hardedge'});")
        End Select

    End Sub

    Private Sub Btn_SaveSVG_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles Btn_SaveSVG.OnClick
        If Btn_ShowMap.Pressed = False And Btn_MapWin.Pressed = False Then
            MsgBox("需要打开面板显示绘图区！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        End If
        If Btn_MapWin.Pressed = True Then
            WebBrowser = MapWin.WebBrowser
        Else
            MapPane = TryCast(Me.MPCollectionItem.TaskPaneInstance, mapPane)
            WebBrowser = MapPane.WebBrowser
        End If
        If IsEditing() Then
            MsgBox("当Excel单元格处于编辑状态，无法执行操作！")
            Exit Sub
        End If
        ' Saving is done by the page itself: the script clicks its element with id "download".
        WebBrowser.EvalScript("document.getElementById('download').click();")

    End Sub


    ''' <summary>
    ''' Reads the server's XML reply and treats the login as valid only when its first text node
    ''' equals 1.
    ''' </summary>
    Public Function LoginCheckStatus(ByVal UserID As String, ByVal tokenStr As String) As Boolean
        Dim user As System.Xml.XmlReader
        Dim CSHIconUrl As String
        user = System.Xml.XmlReader.Create("http://datamap-service.example/datamap/user/checkOnline?userName=" & UserID & "&token=" & moduleMap.token)

        Dim sb As String = ""
        Dim result As String()
        ' Every node is read, but only text values are kept, each followed by "|"; for example,
        ' text nodes "1" and "ok" give "1|ok|".
        Do While user.Read
            If user.NodeType = Xml.XmlNodeType.Text Then
                sb = sb & user.Value & "|"
            End If

        Loop
        result = Split(sb, "|")
        CSHIconUrl = result(0)
        ' The string is compared to the number 1 after VB converts it, so "1" gives True and "0"
        ' gives False.
        If CSHIconUrl = 1 Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
