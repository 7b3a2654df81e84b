Imports System.IO
Imports System.Xml

''' <summary>
''' Form for account login, logout and recharge against a remote account service, and for editing
''' the add-in's stored options. It works through module-level values shared with the rest of the
''' add-in (loginStatus, purchaseStatus, UserID, token, FilePath and the option flags) and through
''' registry values under the "DataMap" application name. Other code sees a login or a changed
''' option as soon as these handlers assign them.
''' </summary>
Public Class Login

    ''' <summary>
    ''' Validates the phone number and password, sends both to the login endpoint and reads the
    ''' reply as a flat list of XML text values. On success it sets the shared login state, may
    ''' store the credentials for auto-login, and locks the input controls. Exceptions thrown here,
    ''' such as network, XML or conversion errors, reach the outer Catch, and their message is shown
    ''' in TBox_Info.
    ''' </summary>
    Private Sub Btn_LogIn_Click(sender As Object, e As EventArgs) Handles Btn_LogIn.Click
        Try
            ' Without a network the handler stops before any validation and tells the user through
            ' a message box rather than TBox_Info.
            If My.Computer.Network.IsAvailable = False Then
                MsgBox("计算机未能连接网络，DataMap For Excel 无法工作！", vbOKOnly, "DataMap For Excel")
                Exit Sub
            Else
                ' Len counts characters, so a 10-character or 12-character entry stops here. The
                ' loop below then requires each of the 11 characters to be a digit.
                If Len(TBox_MobileNumLogIn.Text) <> 11 Then
                    TBox_Info.Text = "请填写11位手机号码！"
                    Exit Sub
                Else

                    If Len(TBox_MobileNumLogIn.Text) = 11 Then
                        For j As Integer = 1 To Len(TBox_MobileNumLogIn.Text)
                            Dim foo As Integer
                            Try
                                ' Mid returns one character and CType to Integer throws for
                                ' anything that is not a digit. For example, "1381234567a" reaches
                                ' the Catch at j = 11 and the handler exits with the same message.
                                ' foo only serves as the conversion target.
                                foo = CType(Mid(TBox_MobileNumLogIn.Text, j, 1), Integer)
                            Catch ex As Exception
                                TBox_Info.Text = "请填写11位手机号码！"
                                Exit Sub
                            End Try
                        Next
                    End If
                End If

                ' By this point the number already holds 11 digits, so in practice this test stops
                ' an empty password.
                If TBox_MobileNumLogIn.Text = "" Or TBox_PWDLogIn.Text = "" Then
                    TBox_Info.Text = "各项信息均为必填项，不能为空！"
                    Exit Sub
                Else
                    Dim LoginInfo As String
                    Dim LogOK As Integer

                    Dim MyFile As XmlReader
                    ' Uri.EscapeDataString percent-escapes the password so characters such as & or
                    ' = stay inside its own query parameter. The number is digits only and is
                    ' passed as is. XmlReader.Create with a URI string downloads the reply.
                    MyFile = XmlReader.Create("http://account.example/datamap/user/loginNew?userName=" & TBox_MobileNumLogIn.Text & "&password=" & Uri.EscapeDataString(TBox_PWDLogIn.Text) & "&productType=amap")

                    Dim Content As String = ""
                    ' Each text node, at any depth, is appended followed by "|". The parsing below
                    ' depends only on the position of each value in this joined string.
                    While MyFile.Read()
                        If MyFile.NodeType = XmlNodeType.Text Then
                            Content = Content & MyFile.Value & "|"
                        End If
                    End While
                    '解析
                    LogOK = CType(Split(Content, "|")(0), Integer)
                    LoginInfo = Split(Content, "|")(1) '登陆信息
                    ' Field 0 is the status and field 1 the message. For text values "1", "OK",
                    ' "30", "x", "abc", Content is "1|OK|30|x|abc|", so LogOK = 1 and LoginInfo =
                    ' "OK". A status of 0 means rejected, and any other number counts as logged
                    ' in. A non-numeric field 0 makes CType throw into the outer Catch.
                    If LogOK = 0 Then
                        '登陆失败
                        TBox_Info.Text = LoginInfo '登陆信息
                        ' On a rejected login, only the message and loginStatus change, so the
                        ' inputs stay editable for another try.
                        loginStatus = False
                    Else
                        '登陆成功
                        remainderDays = Split(Content, "|")(2)
                        ' Field 2 has gone into remainderDays and field 4 gives the token; field 3
                        ' is not read. A reply with fewer than five text values throws on these
                        ' indexes before loginStatus is set.
                        token = Split(Content, "|")(4)
                        loginStatus = True   '设置登陆状态为true
                        ' The add-in's CarryOut ribbon button is enabled here, after the reply has
                        ' been accepted.
                        DataMapAddin.CurrentInstance.Btn_CarryOut.Enabled = True
                        ' purchaseStatus keeps the nonzero status code from field 0.
                        ' Btn_LogOut_Click later overwrites it with 2.
                        purchaseStatus = LogOK
                        ' Credentials are written only while auto-login is ticked.
                        ' CBox_AutoLogIn_CheckedChanged removes them again when the box is
                        ' unticked.
                        If CBox_AutoLogIn.Checked = True Then
                            SaveSetting("DataMap", "myProfile", "name", TBox_MobileNumLogIn.Text)
                            ' The password is stored as the Long that results from reading "&H"
                            ' followed by its text as a hexadecimal literal.
                            SaveSetting("DataMap", "myProfile", "pwd", CType(("&H" & TBox_PWDLogIn.Text), Long))
                        End If
                        ' UserID keeps the number so that Btn_LogOut_Click can put it back into
                        ' the number field.
                        UserID = TBox_MobileNumLogIn.Text
                        TBox_Info.Text = LoginInfo
                        Btn_Registor.Enabled = False
                        TBox_MobileNumLogIn.Enabled = False '登陆成功后，关闭信息录入，防止用户修改！
                        TBox_PWDLogIn.Enabled = False '登陆成功后，关闭信息录入，防止用户修改！
                        Btn_LogIn.Enabled = False
                        Btn_LogOut.Enabled = True
                        ' The ribbon profile button switches to this glyph while logged in; logout
                        ' sets it back to ICO_Guest.
                        DataMapAddin.CurrentInstance.Btn_Profile.Glyph = My.Resources.Build_32x32
                    End If
                End If
            End If
        Catch ex As Exception
            TBox_Info.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Undoes the login state locally; no request is sent to the account service. Nothing happens
    ''' when not logged in.
    ''' </summary>
    Private Sub Btn_LogOut_Click(sender As Object, e As EventArgs) Handles Btn_LogOut.Click
        Try
            If loginStatus = False Then
                Exit Sub
            Else
                Dim LogINFO As String = ""
                purchaseStatus = 2
                loginStatus = False
                ' DeleteSetting raises an error for a key that does not exist, hence the
                ' GetSetting test first. Only the stored password is removed; the stored number
                ' remains.
                If GetSetting("DataMap", "myProfile", "pwd") <> "" Then DeleteSetting("DataMap", "myProfile", "pwd") '删除密码设置
                ' Refilling the field from UserID leaves the number ready for the next login.
                TBox_MobileNumLogIn.Text = UserID
                Btn_Registor.Enabled = True
                TBox_MobileNumLogIn.Enabled = True
                TBox_PWDLogIn.Enabled = True
                Btn_LogIn.Enabled = True
                DataMapAddin.CurrentInstance.Btn_Profile.Glyph = My.Resources.ICO_Guest
            End If
        Catch ex As Exception
            TBox_Info.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Opens the registration form and closes this one.
    ''' </summary>
    Private Sub Btn_Registor_Click(sender As Object, e As EventArgs) Handles Btn_Registor.Click
        Dim registerForm As New register
        registerForm.Show()
        Close()
    End Sub

    Private Sub Registor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '页面加载自动检查状态，是否登陆的已经
        If loginStatus = True Then
            ' When already logged in, the form opens in the same locked state as after a
            ' successful login. Registration is hidden rather than disabled, and auto-login cannot
            ' be changed.
            Btn_Registor.Visible = False
            TBox_MobileNumLogIn.Enabled = False '登陆成功后，关闭信息录入，防止用户修改！
            TBox_PWDLogIn.Enabled = False '登陆成功后，关闭信息录入，防止用户修改！
            Btn_LogIn.Enabled = False
            CBox_AutoLogIn.Enabled = False '登陆成功后，关闭自动登陆！
            Btn_LogOut.Enabled = True
            TBox_Info.Text = "已经登陆！可用天数： " & remainderDays

        End If
        ' Each GetSetting passes "" as its default, so a missing key reads as empty text. If a
        ' stored value cannot be converted for a flag or a track bar, the exception skips the
        ' remaining lines of this block and the form still opens.
        Try
            TBox_MapStyle1.Text = GetSetting("DataMap", "default", "MapStyle1", "")
            TBox_MapStyle2.Text = GetSetting("DataMap", "default", "MapStyle2", "")
            TBox_MapStyle3.Text = GetSetting("DataMap", "default", "MapStyle3", "")

            ' A missing WarningStatus counts as True and a missing SVGsup as False. Otherwise, the
            ' stored text written by SaveSetting (for example "True") is converted back to
            ' Boolean.
            If GetSetting("DataMap", "default", "WarningStatus", "") = "" Then
                ShowWarningStatus = True
            Else
                ShowWarningStatus = GetSetting("DataMap", "default", "WarningStatus", "")
            End If
            If GetSetting("DataMap", "default", "SVGsup", "") = "" Then
                SVGsup = False
            Else
                SVGsup = GetSetting("DataMap", "default", "SVGsup", "")
            End If
            CBox_SVGsup.Checked = SVGsup
            CBox_ShowWarning.Checked = ShowWarningStatus
            ' Unlike the two flags, these three values get no fallback. They come from
            ' Btn_SaveSetting_Click, and the track bars and text boxes are filled from them.
            ExportPhotoSize = GetSetting("DataMap", "default", "ExportPhotoSize", "")
            SpeedGeo = GetSetting("DataMap", "default", "SpeedGeo", "")    '地理编码速度
            SpeedGeoPath = GetSetting("DataMap", "default", "SpeedGeoPath", "") '路径规划速度
            TBar_SpeedGeo.Value = SpeedGeo
            TBar_SpeedGeoPath.Value = SpeedGeoPath
            TBox_SpeedGeo.Text = SpeedGeo
            TBox_SpeedGeoPath.Text = SpeedGeoPath
            TBar_ExportPhotoSize.Value = ExportPhotoSize
            TBox_ExportPhotoSize.Text = ExportPhotoSize
        Catch ex As Exception

        End Try
        ' Shows the current shared FilePath, which Btn_defaultPath_Click sets and saves.
        Lbl_defaultPath.Text = FilePath
    End Sub

    Private Sub Btn_ExtendDate_Click(sender As Object, e As EventArgs) Handles Btn_ExtendDate.Click
        ' The recharge targets the number typed in TBox_MobileNumMoney, and that number replaces
        ' the shared UserID before any check.
        UserID = TBox_MobileNumMoney.Text
        '检查是否联网，注册的时候只能联网状态注册
        Btn_ExtendDate.Enabled = False
        If My.Computer.Network.IsAvailable = False Then
            MsgBox("计算机未能连接网络，DataMap For Excel 无法工作！", vbOKOnly, "DataMap For Excel")
            Btn_ExtendDate.Enabled = True
            Exit Sub
        Else
            ' Only the length is checked. 23 is four groups of five characters plus three hyphens,
            ' as in the format shown in the message.
            If Len(TBox_SN.Text) <> 23 Then
                TBox_Info.Text = "SN码位数不正确，SN形式如XXXXX-XXXXX-XXXXX-XXXXX！"
                Btn_ExtendDate.Enabled = True
                Exit Sub
            Else
                Try
                    Dim MyFile As XmlReader

                    ' The number and SN go into the query string as typed.
                    MyFile = XmlReader.Create("http://account.example/datamap/user/recharge?userName=" & UserID & "&sn=" & TBox_SN.Text)

                    Dim Content As String = ""
                    While MyFile.Read()
                        If MyFile.NodeType = XmlNodeType.Text Then
                            ' Reply text values are joined with "_" and field 1 is shown. For text
                            ' values "1" and "done", Content is "1_done_" and "done" is displayed.
                            ' Errors are swallowed, leaving TBox_Info unchanged.
                            Content = Content & MyFile.Value & "_"
                        End If

                    End While

                    '解析
                    Dim regeisterInfo As String

                    regeisterInfo = Split(Content, "_")(1)
                    TBox_Info.Text = regeisterInfo
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unticking removes any stored name and password. Ticking stores nothing by itself; storing
    ''' happens on the next successful login.
    ''' </summary>
    Private Sub CBox_AutoLogIn_CheckedChanged(sender As Object, e As EventArgs) Handles CBox_AutoLogIn.CheckedChanged
        If CBox_AutoLogIn.Checked = False Then
            ' Each key is tested first because DeleteSetting raises an error when the key is
            ' absent.
            If GetSetting("DataMap", "myProfile", "name") <> "" Then DeleteSetting("DataMap", "myProfile", "name")
            If GetSetting("DataMap", "myProfile", "pwd") <> "" Then DeleteSetting("DataMap", "myProfile", "pwd")
        End If
    End Sub

    Private Sub Btn_ResetPWD_Click(sender As Object, e As EventArgs) Handles Btn_ResetPWD.Click
        ' Opens the password reset form and closes this one.
        Dim resetForm As New ResetPWD
        resetForm.Show()
        Me.Close()
    End Sub

    Private Sub Btn_defaultPath_Click(sender As Object, e As EventArgs) Handles Btn_defaultPath.Click
        ' The user picks the resource folder. Cancelling leaves FilePath and the stored setting as
        ' they were.
        folderBD_Setting.Description = "为 DataMap For Excel 选择新的资源文件夹"
        If folderBD_Setting.ShowDialog = DialogResult.OK Then
            FilePath = folderBD_Setting.SelectedPath
            TBox_defaultPath.Text = FilePath
            ' The path is saved before extraction starts. The info text is set even when
            ' Initialize_File hit an error, since that method catches and reports its own
            ' exceptions.
            SaveSetting("DataMap", "default", "defaultPath", FilePath)
            Initialize_File()
            TBox_Info.Text = "本地资源文件夹及资源文件创建完毕！"
        Else

        End If
    End Sub

    ''' <summary>
    ''' Prepares the resource folder under FilePath. The images and emf subfolders must exist before
    ''' the push methods write into them, and SymbolsList reads the SVG files that pushEmfiles
    ''' places in images, so this order matters.
    ''' </summary>
    Private Sub Initialize_File()
        Try
            Dim rtn As Boolean
            rtn = My.Computer.FileSystem.DirectoryExists(FilePath & "\images")
            If rtn = False Then
                My.Computer.FileSystem.CreateDirectory(FilePath & "\images")
            End If
            rtn = My.Computer.FileSystem.DirectoryExists(FilePath & "\emf")
            If rtn = False Then
                My.Computer.FileSystem.CreateDirectory(FilePath & "\emf")
            End If

            ' An exception in pushEmfiles or pushPngfiles ends this sequence at the Catch.
            ' pushFontsList and SymbolsList catch their own errors, so a failure there does not
            ' stop the later steps.
            pushEmfiles()
            pushPngfiles()
            pushFontsList()
            SymbolsList()

        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try
    End Sub

    Private Sub TBar_ExportPhotoSize_Scroll(sender As Object, e As EventArgs) Handles TBar_ExportPhotoSize.Scroll
        ' The value only takes effect in the shared ExportPhotoSize. It reaches the registry when
        ' Btn_SaveSetting_Click runs; the two speed bars below behave the same way.
        TBox_ExportPhotoSize.Text = TBar_ExportPhotoSize.Value
        ExportPhotoSize = TBar_ExportPhotoSize.Value
    End Sub

    Private Sub TBar_SpeedGeo_Scroll(sender As Object, e As EventArgs) Handles TBar_SpeedGeo.Scroll
        TBox_SpeedGeo.Text = TBar_SpeedGeo.Value
        SpeedGeo = TBar_SpeedGeo.Value
    End Sub

    Private Sub TBar_SpeedGeoPath_Scroll(sender As Object, e As EventArgs) Handles TBar_SpeedGeoPath.Scroll
        TBox_SpeedGeoPath.Text = TBar_SpeedGeoPath.Value
        SpeedGeoPath = TBar_SpeedGeoPath.Value
    End Sub

    ''' <summary>
    ''' Writes each bundled map file only when it is missing. A rerun restores deleted files without
    ''' overwriting existing ones. A missing emf or images folder makes WriteAllBytes throw, which
    ''' stops the remaining writes.
    ''' </summary>
    Private Sub pushEmfiles()
        Dim rtn As Boolean
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\China.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\China.emf", My.Resources.China, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\BeiJing.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\BeiJing.emf", My.Resources.BeiJing, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\TianJin.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\TianJin.emf", My.Resources.TianJin, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\AnHui.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\AnHui.emf", My.Resources.AnHui, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\AoMen.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\AoMen.emf", My.Resources.AoMen, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\FuJian.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\FuJian.emf", My.Resources.FuJian, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\GanSu.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\GanSu.emf", My.Resources.GanSu, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\GuangDong.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\GuangDong.emf", My.Resources.GuangDong, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\GuangXi.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\GuangXi.emf", My.Resources.GuangXi, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\GuiZhou.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\GuiZhou.emf", My.Resources.GuiZhou, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\HaiNan.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\HaiNan.emf", My.Resources.HaiNan, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\HeBei.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\HeBei.emf", My.Resources.HeBei, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\HeNan.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\HeNan.emf", My.Resources.HeNan, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\HeiLongJiang.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\HeiLongJiang.emf", My.Resources.HeiLongJiang, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\HuBei.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\HuBei.emf", My.Resources.HuBei, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\HuNan.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\HuNan.emf", My.Resources.HuNan, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\JiLin.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\JiLin.emf", My.Resources.JiLin, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\JiangSu.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\JiangSu.emf", My.Resources.JiangSu, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\JiangXi.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\JiangXi.emf", My.Resources.JiangXi, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\LiaoNing.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\LiaoNing.emf", My.Resources.LiaoNing, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\NeiMengGu.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\NeiMengGu.emf", My.Resources.NeiMengGu, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\NingXia.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\NingXia.emf", My.Resources.NingXia, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\QingHai.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\QingHai.emf", My.Resources.QingHai, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\ShanDong.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\ShanDong.emf", My.Resources.ShanDong, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\ShanXi1.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\ShanXi1.emf", My.Resources.ShanXi1, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\ShanXi3.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\ShanXi3.emf", My.Resources.ShanXi3, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\ShangHai.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\ShangHai.emf", My.Resources.ShangHai, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\SiChuan.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\SiChuan.emf", My.Resources.SiChuan, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\XiZang.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\XiZang.emf", My.Resources.XiZang, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\XiangGang.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\XiangGang.emf", My.Resources.XiangGang, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\XinJiang.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\XinJiang.emf", My.Resources.XinJiang, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\YunNan.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\YunNan.emf", My.Resources.YunNan, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\ZheJiang.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\ZheJiang.emf", My.Resources.ZheJiang, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\emf\ChongQing.emf")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\emf\ChongQing.emf", My.Resources.ChongQing, False)
        End If
        ' The region list resource is written as text, unlike the byte resources around it.
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\regeions.ini")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllText(FilePath & "\regeions.ini", My.Resources.regeions, False)
        End If

        ' These SVG files go into the images folder, where SymbolsList later turns them into path
        ' symbols.
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\Plane1.svg")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\Plane1.svg", My.Resources.Plane1, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\Plane2.svg")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\Plane2.svg", My.Resources.Plane2, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\Plane3.svg")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\Plane3.svg", My.Resources.Plane3, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\tree.svg")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\tree.svg", My.Resources.tree, False)
        End If

    End Sub

    ''' <summary>
    ''' Same write-if-missing pattern as pushEmfiles, for the PNG marker, pin, mask and photo
    ''' images.
    ''' </summary>
    Private Sub pushPngfiles()

        Dim rtn As Boolean
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\marker_azure.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\marker_azure.png", My.Resources.marker_azure, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\marker_chartreuse.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\marker_chartreuse.png", My.Resources.marker_chartreuse, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\marker_pink.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\marker_pink.png", My.Resources.marker_pink, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\maskBeer.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\maskBeer.png", My.Resources.maskBeer, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\maskBoat.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\maskBoat.png", My.Resources.maskBoat, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\maskCircle.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\maskCircle.png", My.Resources.maskCircle, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\maskHeart.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\maskHeart.png", My.Resources.maskHeart, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\maskMan.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\maskMan.png", My.Resources.maskMan, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\maskPoint.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\maskPoint.png", My.Resources.maskPoint, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\maskTree.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\maskTree.png", My.Resources.maskTree, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\photoApple.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\photoApple.png", My.Resources.photoApple, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\photoLemon.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\photoLemon.png", My.Resources.photoLemon, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\photOrange.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\photOrange.png", My.Resources.photOrange, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\photoTomato.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\photoTomato.png", My.Resources.photoTomato, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\pin_azure.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\pin_azure.png", My.Resources.pin_azure, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\pin_chartreuse.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\pin_chartreuse.png", My.Resources.pin_chartreuse, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\pin_pink.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\pin_pink.png", My.Resources.pin_pink, False)
        End If
        rtn = My.Computer.FileSystem.FileExists(FilePath & "\images\car.png")
        If rtn = False Then
            My.Computer.FileSystem.WriteAllBytes(FilePath & "\images\car.png", My.Resources.car, False)
        End If
    End Sub

    ''' <summary>
    ''' Re-extracts the resources and rebuilds the font and symbol lists without creating folders,
    ''' so it relies on the subfolders made by Initialize_File. An empty FilePath stops here.
    ''' </summary>
    Private Sub PushFiles_Click(sender As Object, e As EventArgs) Handles Btn_PushFiles.Click
        Try
            If FilePath = "" Then
                MsgBox("未设置本地资源文件路径！", vbOKOnly, "DataMap For Excel")
                Exit Sub
            Else
                pushEmfiles()
                pushPngfiles()
                pushFontsList()
                SymbolsList()
                TBox_Info.Text = "本地资源文件重新释放完毕！"

            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Builds a list of installed font names, each in single quotes, and overwrites fontList.ini
    ''' with it.
    ''' </summary>
    Private Sub pushFontsList()
        Dim fontList As String = ""
        Try
            Dim fonts As New System.Drawing.Text.InstalledFontCollection
            For Each f As FontFamily In fonts.Families
                ' Each name is prefixed with a comma, so two fonts A and B give ",'A','B'".
                fontList = fontList & ",'" & f.Name & "'"
            Next
            ' Right drops the leading comma, giving "'A','B'". With no fonts, the length would be
            ' -1, Right throws, and the Catch shows the message without writing the file.
            fontList = Microsoft.VisualBasic.Right(fontList, Len(fontList) - 1)
            My.Computer.FileSystem.WriteAllText(FilePath & "\fontList.ini", fontList, False)

        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try
    End Sub

    Private Sub SymbolsList()
        Dim Dir_I As New IO.DirectoryInfo(FilePath & "\images")
        Dim fi As IO.FileInfo
        Dim symbolsList As String = ""
        Dim symbolsdata As String = ""
        Try
            For Each fi In Dir_I.GetFiles("*.svg")
                ' Files are read by name from FilePath, so the folder must exist. If it does not,
                ' GetFiles throws and the Catch reports it.
                symbolsdata = My.Computer.FileSystem.ReadAllText(FilePath & "\images\" & fi.Name)

                ' Files without this marker are skipped silently and add no entry.
                If InStr(symbolsdata, "st0"" d=") > 0 Then
                    symbolsdata = "path://" & Split(Split(symbolsdata, "st0"" d=")(1), "/")(0).Replace("""", "").Replace(vbTab, "").Replace(vbCrLf, "")
                    symbolsList = symbolsList & Microsoft.VisualBasic.Left(fi.Name, Len(fi.Name) - 4) & ":'" & symbolsdata & "',"
                    ' DoEvents lets the form repaint between files.
                    System.Windows.Forms.Application.DoEvents()
                End If
            Next
            ' Wraps the entries in braces, keeping the trailing comma of the last entry. With no
            ' matching files, "{}" is written.
            symbolsList = "{" & symbolsList & "}"
            My.Computer.FileSystem.WriteAllText(FilePath & "\symbols.ini", symbolsList, False)
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try
    End Sub

    Private Sub CBox_ShowWarning_Click(sender As Object, e As EventArgs) Handles CBox_ShowWarning.Click
        ' Only the in-memory flag changes here; Btn_SaveSetting_Click writes it to the registry.
        ShowWarningStatus = CBox_ShowWarning.Checked
    End Sub

    Private Sub CBox_SVGsup_Click(sender As Object, e As EventArgs) Handles CBox_SVGsup.Click
        Try
            ' Unlike the warning flag, this option is saved at once. The add-in then shows either
            ' the SVG or the picture save button.
            SVGsup = CBox_SVGsup.Checked
            SaveSetting("DataMap", "default", "SVGsup", SVGsup)
            If SVGsup = True Then
                DataMapAddin.CurrentInstance.Btn_SavePic.Visible = False
                DataMapAddin.CurrentInstance.Btn_SaveSVG.Visible = True
                ' When the eCharts type is active, the browser reloads the page variant that
                ' matches the new setting.
                If DataMapAddin.CurrentInstance.Type_eCharts.Pressed = True Then
                    DataMapAddin.CurrentInstance.WebBrowser.Url = urlPath & "eCharts.html"
                End If
            Else
                DataMapAddin.CurrentInstance.Btn_SavePic.Visible = True
                DataMapAddin.CurrentInstance.Btn_SaveSVG.Visible = False
                If DataMapAddin.CurrentInstance.Type_eCharts.Pressed = True Then
                    DataMapAddin.CurrentInstance.WebBrowser.Url = urlPath & "eChartsc.html"
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Btn_SaveSetting_Click(sender As Object, e As EventArgs) Handles Btn_SaveSetting.Click
        Try
            ' Writes the in-memory values changed by the check box and track bars, plus FilePath.
            ' The map style IDs and SVGsup are saved by their own handlers.
            SaveSetting("DataMap", "default", "WarningStatus", ShowWarningStatus)
            SaveSetting("DataMap", "default", "defaultPath", FilePath)
            SaveSetting("DataMap", "default", "ExportPhotoSize", ExportPhotoSize)
            SaveSetting("DataMap", "default", "SpeedGeo", SpeedGeo)    '地理编码速度
            SaveSetting("DataMap", "default", "SpeedGeoPath", SpeedGeoPath) '路径规划速度
            TBox_Info.Text = "参数保存完成！"
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try
    End Sub

    Private Sub Btn_SaveCusMap_Click(sender As Object, e As EventArgs) Handles Btn_SaveCusMap.Click
        Try
            ' Copies the three map ID text boxes into the shared values before saving them. The
            ' info text echoes MapStyle1 as confirmation.
            MapStyle1 = TBox_MapStyle1.Text
            MapStyle2 = TBox_MapStyle2.Text
            MapStyle3 = TBox_MapStyle3.Text
            SaveSetting("DataMap", "default", "MapStyle1", MapStyle1)
            SaveSetting("DataMap", "default", "MapStyle2", MapStyle2)
            SaveSetting("DataMap", "default", "MapStyle3", MapStyle3)
            TBox_Info.Text = "自定义地图ID保存完成！" & MapStyle1
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "DataMap For Excel")
            Exit Sub
        End Try
    End Sub

    Private Sub CBox_ClearCache_Click(sender As Object, e As EventArgs) Handles CBox_ClearCache.Click
        Try
            ' The option is stored immediately on each click, and any error is ignored.
            ClearCache = CBox_ClearCache.Checked
            SaveSetting("DataMap", "default", "ClearCache", ClearCache)
        Catch ex As Exception
        End Try
    End Sub
End Class
