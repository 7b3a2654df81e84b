' R01: ThisAddIn_Startup, run as the host loads the add-in.
Public Class StartupTests

    <Fact>
    Public Sub Startup_ReadsSettingsAndShowsNewVersion()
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
End Class
