Imports System.IO
Imports System.Reflection

' The Login form (Btn_Profile), driven as the host does, with the replacement services
' running (the account service refuses); and the rules they rest on.
Public Class AccountTests
    ''' <summary>
    ''' The same text as the message inside the replacement services' refusal; tests compare
    ''' TBox_Info against it.
    ''' </summary>
    Friend Const Refusal As String = "本地替代服务不受理账户与授权请求，一律拒绝"

    ' Opens Login as Btn_Profile does (modally) once per step, runs the step on it and closes it;
    ' returns the message boxes shown. Settings written under "DataMap" are removed afterwards.
    Friend Shared Function OnLogin(addinModule As DataMap.DataMapAddin, ParamArray steps As Action(Of DataMap.Login)()) As List(Of String)
        ' Try/Finally makes sure the DataMap settings are removed even when a step or a click
        ' throws.
        Try
            Using user As New User()
                ' Steps run in order, each on a newly opened Login. A later step therefore sees
                ' what an earlier one saved, since settings are only removed once all steps are
                ' done.
                For Each stepOnLogin In steps
                    ' The step runs on a timer of its own, so that the user's timer, which Mono
                    ' does not re-enter, can answer the message boxes the step opens.
                    user.OnForm("Login", Sub(f)
                                             ' The timer is disposed on its first Tick, so the
                                             ' step runs once per opened form.
                                             Dim later As New Timer With {.Interval = 1, .Enabled = True}
                                             AddHandler later.Tick, Sub()
                                                                        later.Dispose()
                                                                        Try
                                                                            stepOnLogin(f)
                                                                        Finally
                                                                            ' Closing the form in Finally ends the modal
                                                                            ' showing, so the Btn_Profile click below returns
                                                                            ' even when the step fails.
                                                                            f.Close()
                                                                        End Try
                                                                    End Sub
                                         End Sub)
                    addinModule.Btn_Profile.Click()
                Next
                ' The messages of all steps together, in the order shown.
                Return user.Messages
            End Using
        Finally
            ForgetSettings()
        End Try
    End Function

    Friend Shared Sub ForgetSettings()
        ' DeleteSetting raises an error for a section that does not exist, so each section is
        ' checked with GetAllSettings first.
        For Each section In {"default", "myProfile"}
            If GetAllSettings("DataMap", section) IsNot Nothing Then DeleteSetting("DataMap", section)
        Next
    End Sub

    ' A press (OnClick; PerformClick does nothing on a tab page not shown), or another On... event.
    Friend Shared Sub Raise(c As Control, Optional onEvent As String = "OnClick")
        ' Finds the non-public instance method named by onEvent that takes one EventArgs, and
        ' calls it with EventArgs.Empty. The same helper serves OnClick and OnScroll.
        c.GetType().GetMethod(onEvent, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(EventArgs)}, Nothing).Invoke(c, {EventArgs.Empty})
    End Sub

    ' Mono shows FolderBrowserDialog as a form without a name: answer it with OK on folder.
    Private Shared Sub ChooseFolder(login As DataMap.Login, folder As String)
        ' The timer polls every 20 ms for the visible dialog form. It is started before the button
        ' is raised, because that raise shows the dialog and does not return until it is closed.
        Dim t As New Timer With {.Interval = 20}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(g) g.GetType().Name = "DialogForm" AndAlso g.Visible)
                               If d Is Nothing Then Return
                               t.Dispose()
                               ' The path goes onto the form's own dialog component before OK is
                               ' pressed, so the form reads this folder as the choice.
                               login.folderBD_Setting.SelectedPath = folder
                               d.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                           End Sub
        t.Start()
        Raise(login.Btn_defaultPath)
    End Sub

    <Fact>
    Public Sub SignIn_ShowsTheRefusal()
        Dim info = ""
        OnLogin(Addin.Start(), Sub(f)
                                   ' An 11-digit number and a 6-digit password pass the input
                                   ' checks, so the request reaches the service and its refusal
                                   ' lands in TBox_Info.
                                   f.TBox_MobileNumLogIn.Text = "13800138000"
                                   f.TBox_PWDLogIn.Text = "123456"
                                   Raise(f.Btn_LogIn)
                                   info = f.TBox_Info.Text
                               End Sub)
        Assert.Equal(Refusal, info)
        Assert.False(DataMap.moduleMap.loginStatus)
        ' GetSetting gives "" for a missing key, so this shows that no name was saved after the
        ' refusal.
        Assert.Equal("", GetSetting("DataMap", "myProfile", "name"))
    End Sub

    <Fact>
    Public Sub SignOut_DoesNothingWhileSignedOut()
        ' A saved password before the form opens; signing out while signed out must leave it and
        ' keep Btn_LogIn enabled.
        SaveSetting("DataMap", "myProfile", "pwd", "123456")
        Dim saved = "", loginEnabled = False
        OnLogin(Addin.Start(), Sub(f)
                                   Raise(f.Btn_LogOut)
                                   saved = GetSetting("DataMap", "myProfile", "pwd")
                                   loginEnabled = f.Btn_LogIn.Enabled
                               End Sub)
        Assert.Equal("123456", saved)
        Assert.True(loginEnabled)
    End Sub

    <Fact>
    Public Sub SignOut_UnlocksTheFormWhenNoPasswordWasSaved()
        Dim addinModule = Addin.Start()
        DataMap.moduleMap.loginStatus = True ' behind the check: signed in without automatic sign-in
        DataMap.moduleMap.UserID = "13800138000"
        ' The glyph is emptied so the NotNull check below can only pass if the sign-out sets it.
        addinModule.Btn_Profile.Glyph = Nothing ' the guest glyph is put back by the sign-out
        Dim state = ""
        OnLogin(addinModule, Sub(f)
                                 Raise(f.Btn_LogOut)
                                 state = f.TBox_MobileNumLogIn.Text & "|" & f.TBox_MobileNumLogIn.Enabled & "|" & f.Btn_LogIn.Enabled & "|" & f.TBox_Info.Text
                             End Sub)
        ' The number stays in the box, the box and Btn_LogIn are enabled again, and TBox_Info
        ' holds the signed-in text with remainderDays.
        Assert.Equal("13800138000|True|True|已经登陆！可用天数： " & DataMap.moduleMap.remainderDays, state)
        Assert.NotNull(addinModule.Btn_Profile.Glyph)
    End Sub

    <Fact>
    Public Sub UncheckingAutoSignIn_RemovesTheSavedNameAndPassword()
        ' Starts as "?" so the assert fails if the step never ran.
        Dim saved = "?"
        OnLogin(Addin.Start(), Sub(f)
                                   ' Going to False and then True before anything is saved makes
                                   ' the last uncheck a real change of state, so its handler runs.
                                   f.CBox_AutoLogIn.Checked = False ' nothing saved yet
                                   f.CBox_AutoLogIn.Checked = True
                                   SaveSetting("DataMap", "myProfile", "name", "13800138000")
                                   SaveSetting("DataMap", "myProfile", "pwd", "123456")
                                   f.CBox_AutoLogIn.Checked = False
                                   saved = GetSetting("DataMap", "myProfile", "name") & GetSetting("DataMap", "myProfile", "pwd")
                               End Sub)
        Assert.Equal("", saved)
    End Sub

    <Fact>
    Public Sub Recharge_ShowsTheServiceAnswer()
        Dim info = ""
        OnLogin(Addin.Start(), Sub(f)
                                   f.TBox_MobileNumMoney.Text = "13800138000"
                                   ' Four groups of five, the form the SN check accepts.
                                   ' LoginInputChecks shows two groups being rejected.
                                   f.TBox_SN.Text = "ABCDE-FGHIJ-KLMNO-PQRST"
                                   Raise(f.Btn_ExtendDate)
                                   info = f.TBox_Info.Text
                               End Sub)
        Assert.Equal(Refusal, info)
    End Sub

    ' The folder chosen, then its files released again; "release again" without a folder refuses first.
    <Fact>
    Public Sub ResourceFolder_ChosenThenReleasedAgain()
        ' A fresh folder per run, named with a GUID in the "N" form, so no earlier files are
        ' counted.
        Dim folder = Path.Combine(Path.GetTempPath(), "datamap-res-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim chosen = "", saved = "", infos As New List(Of String)
        Dim messages = OnLogin(Addin.Start(), Sub(f)
                                                  ' The first press comes before any folder is set. It
                                                  ' is the source of the one message box expected
                                                  ' below; the later results go to TBox_Info.
                                                  Raise(f.Btn_PushFiles)
                                                  ChooseFolder(f, folder)
                                                  chosen = f.TBox_defaultPath.Text
                                                  saved = GetSetting("DataMap", "default", "defaultPath")
                                                  infos.Add(f.TBox_Info.Text)
                                                  ' Two released files are deleted so the second press
                                                  ' has something to write again. The checks below
                                                  ' find the emf count and fontList.ini complete once
                                                  ' more.
                                                  File.Delete(Path.Combine(folder, "emf", "China.emf"))
                                                  File.Delete(Path.Combine(folder, "fontList.ini"))
                                                  Raise(f.Btn_PushFiles)
                                                  infos.Add(f.TBox_Info.Text)
                                              End Sub)
        Try
            Assert.Equal({"DataMap For Excel: 未设置本地资源文件路径！"}, messages)
            Assert.Equal({folder, folder, folder}, {chosen, saved, DataMap.moduleMap.FilePath})
            Assert.Equal({"本地资源文件夹及资源文件创建完毕！", "本地资源文件重新释放完毕！"}, infos)
            ' Counts of what the release writes: 34 EMF maps, 18 PNG and 4 SVG images.
            Assert.Equal(34, Directory.GetFiles(Path.Combine(folder, "emf"), "*.emf").Length)
            Assert.Equal(18, Directory.GetFiles(Path.Combine(folder, "images"), "*.png").Length)
            Assert.Equal(4, Directory.GetFiles(Path.Combine(folder, "images"), "*.svg").Length)
            Assert.Equal(DataMap.My.Resources.regeions, File.ReadAllText(Path.Combine(folder, "regeions.ini")))
            Dim font = New Text.InstalledFontCollection().Families(0).Name
            ' fontList.ini holds the installed font names quoted; the first installed family is
            ' taken as a sample.
            Assert.Contains("'" & font & "'", File.ReadAllText(Path.Combine(folder, "fontList.ini")))
            Assert.True(File.Exists(Path.Combine(folder, "symbols.ini")))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    ' The speeds and picture size saved, and the form showing the saved settings when it opens again.
    <Fact>
    Public Sub SpeedsAndPictureSize_SavedAndShownOnOpening()
        Dim shown = "", saved = ""
        OnLogin(Addin.Start(),
                Sub(f)
                    ' Setting Value raises no Scroll event, so OnScroll is raised after each
                    ' change for the form's handler to pick up the new value.
                    f.TBar_SpeedGeo.Value = 1000 : Raise(f.TBar_SpeedGeo, "OnScroll")
                    f.TBar_SpeedGeoPath.Value = 2500 : Raise(f.TBar_SpeedGeoPath, "OnScroll")
                    f.TBar_ExportPhotoSize.Value = 4 : Raise(f.TBar_ExportPhotoSize, "OnScroll")
                    ' Pressing the box turns the warning setting off; the expected saved value is
                    ' False.
                    Raise(f.CBox_ShowWarning)
                    Raise(f.Btn_SaveSetting)
                    shown = f.TBox_Info.Text
                    saved = String.Join(",", {"SpeedGeo", "SpeedGeoPath", "ExportPhotoSize", "WarningStatus"}.Select(Function(k) GetSetting("DataMap", "default", k)))
                End Sub,
                Sub(f)
                    ' The second opening shows what was saved: each track bar and its text box,
                    ' then the check box. With the first step's text in front, this gives the full
                    ' expected string.
                    shown &= String.Join(",", f.TBar_SpeedGeo.Value, f.TBox_SpeedGeo.Text, f.TBar_SpeedGeoPath.Value,
                                         f.TBox_SpeedGeoPath.Text, f.TBar_ExportPhotoSize.Value, f.TBox_ExportPhotoSize.Text, f.CBox_ShowWarning.Checked)
                End Sub)
        Assert.Equal("1000,2500,4,False", saved)
        Assert.Equal("参数保存完成！1000,1000,2500,2500,4,4,False", shown)
    End Sub

    <Fact>
    Public Sub SvgSupport_SavedAtOnceSwitchesButtonsAndReloadsTheChart()
        Dim addinModule = Addin.Start()
        ' The eCharts type is selected first, so each SVG press can switch the browser between the
        ' two chart pages.
        addinModule.Type_eCharts.Click()
        Dim seen As New List(Of String)
        OnLogin(addinModule, Sub(f)
                                 ' Two presses: the first saves True, hides Btn_SavePic, shows
                                 ' Btn_SaveSVG and loads eCharts.html; the second reverses each of
                                 ' these and loads eChartsc.html.
                                 For i = 1 To 2
                                     Raise(f.CBox_SVGsup)
                                     seen.Add(String.Join(",", GetSetting("DataMap", "default", "SVGsup"), addinModule.Btn_SavePic.Visible,
                                                          addinModule.Btn_SaveSVG.Visible, addinModule.WebBrowser.Url))
                                 Next
                             End Sub)
        Assert.Equal({"True,False,True," & DataMap.moduleMap.urlPath & "eCharts.html",
                      "False,True,False," & DataMap.moduleMap.urlPath & "eChartsc.html"}, seen)
    End Sub

    <Fact>
    Public Sub CustomMapStyles_SavedAndShownOnOpening()
        Dim shown = "", saved = ""
        OnLogin(Addin.Start(),
                Sub(f)
                    f.TBox_MapStyle1.Text = "style-a"
                    f.TBox_MapStyle2.Text = "style-b"
                    f.TBox_MapStyle3.Text = "style-c"
                    Raise(f.Btn_SaveCusMap)
                    shown = f.TBox_Info.Text
                    saved = GetSetting("DataMap", "default", "MapStyle3")
                End Sub,
                Sub(f) shown &= "|" & f.TBox_MapStyle1.Text & f.TBox_MapStyle2.Text & f.TBox_MapStyle3.Text)
        Assert.Equal("自定义地图ID保存完成！style-a|style-astyle-bstyle-c", shown)
        ' Saving updates the module's three style fields as well as the settings.
        Assert.Equal({"style-a", "style-b", "style-c", "style-c"}, {DataMap.moduleMap.MapStyle1, DataMap.moduleMap.MapStyle2, DataMap.moduleMap.MapStyle3, saved})
    End Sub

    <Fact>
    Public Sub ClearCache_SavedForNextTime()
        Dim saved = ""
        OnLogin(Addin.Start(), Sub(f)
                                   ' One press turns the box on; the module flag follows it and is
                                   ' reset below, because it is shared.
                                   Raise(f.CBox_ClearCache)
                                   saved = GetSetting("DataMap", "default", "ClearCache")
                               End Sub)
        Assert.Equal("True", saved)
        Assert.True(DataMap.moduleMap.ClearCache)
        DataMap.moduleMap.ClearCache = False
    End Sub

    <Fact>
    Public Sub LoginInputChecks()
        Dim infos As New List(Of String)
        OnLogin(Addin.Start(), Sub(f)
                                   ' Each entry is "mobile|password". Ten digits and a letter
                                   ' among digits fail the number check; an empty password fails
                                   ' the required-field check.
                                   For Each entry In {"1380013800|123456", "1380013800a|123456", "13800138000|"}
                                       f.TBox_MobileNumLogIn.Text = entry.Split("|"c)(0)
                                       f.TBox_PWDLogIn.Text = entry.Split("|"c)(1)
                                       Raise(f.Btn_LogIn)
                                       infos.Add(f.TBox_Info.Text)
                                   Next
                                   f.TBox_SN.Text = "ABCDE-FGHIJ"
                                   Raise(f.Btn_ExtendDate)
                                   infos.Add(f.TBox_Info.Text)
                               End Sub)
        Assert.Equal({"请填写11位手机号码！", "请填写11位手机号码！", "各项信息均为必填项，不能为空！",
                      "SN码位数不正确，SN形式如XXXXX-XXXXX-XXXXX-XXXXX！"}, infos)
    End Sub

    ' symbols.ini: each SVG with a class="st0" path gives name:'path://<d>', the others are skipped.
    <Fact>
    Public Sub SymbolsList_TakesThePathOfEachSvg()
        ' The resource folder from Addin.ResourceFolder is where SymbolsList looks for images, so
        ' FilePath and the folder are both cleaned up in Finally.
        Dim folder = Addin.ResourceFolder()
        Directory.CreateDirectory(Path.Combine(folder, "images"))
        File.WriteAllText(Path.Combine(folder, "images", "arrow.svg"), "<svg><path class=""st0"" d=""M0 0L10 5L0 10z""/></svg>")
        File.WriteAllText(Path.Combine(folder, "images", "blank.svg"), "<svg/>")
        Try
            Addin.Run(New DataMap.Login(), "SymbolsList")
            ' blank.svg has no st0 path and is skipped. arrow.svg gives one entry, and the comma
            ' after it stays before the closing brace.
            Assert.Equal("{arrow:'path://M0 0L10 5L0 10z',}", File.ReadAllText(Path.Combine(folder, "symbols.ini")))
        Finally
            DataMap.moduleMap.FilePath = ""
            Directory.Delete(folder, True)
        End Try
    End Sub
End Class

' register and ResetPWD, opened from Login; the service refuses.
Public Class RegisterAndResetTests

    ' Opens Login through Btn_Profile and presses the button that opens the form (modeless).
    Private Shared Function Open(opener As Func(Of DataMap.Login, Control), name As String) As Form
        ' Login is closed after the step, but the form it opened is modeless and stays open, so it
        ' is found by name in OpenForms.
        AccountTests.OnLogin(Addin.Start(), Sub(f) AccountTests.Raise(opener(f)))
        Return Application.OpenForms(name)
    End Function

    ' Types the four fields, presses the button and gives what TBox_Info then shows.
    Private Shared Function Fill(f As Form, mobile As String, code As String, pwd As String, confirm As String, press As Control) As String
        ' Find searches child controls too, and the first match for each name is used.
        Dim field = Function(name As String) f.Controls.Find(name, True)(0)
        field("TBox_MobileNum").Text = mobile
        field("TBox_SMSCode").Text = code
        field("TBox_PWD").Text = pwd
        field("TBox_PWDConfirm").Text = confirm
        AccountTests.Raise(press)
        Return field("TBox_Info").Text
    End Function

    <Fact>
    Public Sub Register_SmsCodeAndRegistrationRefused()
        Dim f As DataMap.register = Open(Function(l) l.Btn_Registor, "register")
        Try
            Dim sms = Fill(f, "13800138000", "", "", "", f.Btn_GetSMSCode)
            ' After the refused SMS request, Btn_GetSMSCode is still enabled.
            Assert.Equal({AccountTests.Refusal, "True"}, {sms, CStr(f.Btn_GetSMSCode.Enabled)})
            Assert.Equal(AccountTests.Refusal, Fill(f, "13800138000", "123456", "123456", "123456", f.Btn_Registor))
            Assert.False(DataMap.moduleMap.loginStatus)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ResetPWD_SmsCodeAndResetRefused()
        Dim f As DataMap.ResetPWD = Open(Function(l) l.Btn_ResetPWD, "ResetPWD")
        Try
            Assert.Equal(AccountTests.Refusal, Fill(f, "13800138000", "", "", "", f.Btn_GetSMSCode))
            Assert.Equal(AccountTests.Refusal, Fill(f, "13800138000", "123456", "123456", "123456", f.Btn_Registor))
            Assert.True(f.Btn_Registor.Enabled)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RegisterInputChecks()
        Dim f As DataMap.register = Open(Function(l) l.Btn_Registor, "register")
        Using user As New User()
            Try
                ' The failures in order: ten digits, a letter in the number, a 3-digit SMS code,
                ' passwords that differ, and a 4-digit password. Only TBox_Info changes here; the
                ' message boxes below come from typing alone.
                Assert.Equal({"请填写11位手机号码！", "请填写11位手机号码！", "请填写短信验证码！", "两次填写密码不同，请重新填写！", "请填写6位数字！"},
                             {Fill(f, "1380013800", "123456", "123456", "123456", f.Btn_Registor),
                              Fill(f, "1380013800a", "123456", "123456", "123456", f.Btn_Registor),
                              Fill(f, "13800138000", "123", "123456", "123456", f.Btn_Registor),
                              Fill(f, "13800138000", "123456", "123456", "123457", f.Btn_Registor),
                              Fill(f, "13800138000", "123456", "1234", "1234", f.Btn_Registor)})
                ' Typing a password that starts with 0, then one with a letter, each brings its
                ' own message box, and the field is left empty.
                f.TBox_PWD.Text = "012345"
                f.TBox_PWD.Text = "12345a"
                Assert.Equal("", f.TBox_PWD.Text)
                Assert.Equal({"DataMap For Excel: 密码首位不可为0！", "DataMap For Excel: 密码仅支持6位数字！"}, user.Messages)
            Finally
                f.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ResetPWDInputChecks()
        Dim f As DataMap.ResetPWD = Open(Function(l) l.Btn_ResetPWD, "ResetPWD")
        Using user As New User()
            Try
                ' As for register, except that the first check comes from the SMS button. The code
                ' message asks for six digits, and empty passwords fail the required-field check.
                Assert.Equal({"请填写11位手机号码！", "请填写11位手机号码！", "请填写6位短信验证码！", "两次填写密码不同，请重新填写！", "各项信息均为必填项，不能为空！"},
                             {Fill(f, "1380013800", "", "", "", f.Btn_GetSMSCode),
                              Fill(f, "1380013800", "123456", "123456", "123456", f.Btn_Registor),
                              Fill(f, "13800138000", "123", "123456", "123456", f.Btn_Registor),
                              Fill(f, "13800138000", "123456", "123456", "123457", f.Btn_Registor),
                              Fill(f, "13800138000", "123456", "", "", f.Btn_Registor)})
                f.TBox_PWD.Text = "012345"
                f.TBox_PWD.Text = "12345a"
                Assert.Equal("", f.TBox_PWD.Text)
                Assert.Equal({"DataMap For Excel: 密码首位不可为0！", "DataMap For Excel: 密码仅支持6位数字！"}, user.Messages)
            Finally
                f.Close()
            End Try
        End Using
    End Sub
End Class
