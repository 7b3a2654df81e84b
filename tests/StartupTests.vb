' ThisAddIn_Startup, run as the host loads the add-in.
Public Class StartupTests

    <Fact>
    Public Sub Startup_ReadsSettingsAndShowsNewVersion()
        ' The settings are saved before Addin.Start so that startup reads them. The Finally
        ' removes the whole default section, so later tests start without these settings.
        SaveSetting("DataMap", "default", "defaultPath", "resources-folder")
        SaveSetting("DataMap", "default", "SVGsup", "True")
        Try
            Dim addinModule = Addin.Start()
            Assert.Equal("resources-folder", DataMap.moduleMap.FilePath)
            Assert.True(DataMap.moduleMap.SVGsup)
            Assert.True(addinModule.Btn_NewVersion.Visible)
            Assert.False(DataMap.moduleMap.loginStatus)
        Finally
            DeleteSetting("DataMap", "default")
        End Try
    End Sub

    ' The automatic sign-in: not tried with nothing saved; refused, with the message, otherwise.
    <Fact>
    Public Sub Startup_SignsInWithTheSavedNameOnly()
        Using user As New User()
            ' The first start runs with no myProfile section, so it attempts no sign-in and raises
            ' no message.
            Addin.Start()
            Assert.Empty(user.Messages)
            SaveSetting("DataMap", "myProfile", "name", "13800138000")
            SaveSetting("DataMap", "myProfile", "pwd", "123456")
            Try
                Addin.Start()
            Finally
                ' The profile is deleted whether or not Start throws, so later starts find nothing
                ' saved.
                DeleteSetting("DataMap", "myProfile")
            End Try
            Assert.Equal({"Datamap For Excel: 本地替代服务不受理账户与授权请求，一律拒绝"}, user.Messages)
        End Using
        ' The refused sign-in leaves loginStatus False.
        Assert.False(DataMap.moduleMap.loginStatus)
    End Sub
End Class
