' tbl_Purchase (Btn_Purchase) and tbl_updateInfo (Btn_NewVersion), opened modally as the
' ribbon does, with the replacement update service running.
Public Class UpdateAndPurchaseTests

    <Fact>
    Public Sub Purchase_LoadsTheSupportPageAndUsesClearCacheOnce()
        Dim addinModule = Addin.Start()
        ' ClearCache is preset to "True" so the test can check that opening the purchase form
        ' reads it once and writes "False" back.
        SaveSetting("DataMap", "default", "ClearCache", "True")
        ' The defaults are the opposite of the expected values, so the assertions pass only if the
        ' form handler actually ran.
        Dim url = "", coverShown = True
        Using user As New User()
            ' The handler runs once the modal form is open. Closing the form inside it lets the
            ' Click call below return.
            user.OnForm("tbl_Purchase", Sub(f)
                                            Dim purchase As DataMap.tbl_Purchase = f
                                            url = purchase.WebView.Url
                                            coverShown = purchase.pBox_Front.Visible
                                            f.Close()
                                        End Sub)
            addinModule.Btn_Purchase.Click()
        End Using
        ' The value is read before DeleteSetting removes the whole "default" section, so later
        ' tests do not inherit it.
        Dim saved = GetSetting("DataMap", "default", "ClearCache")
        DeleteSetting("DataMap", "default")
        Assert.Equal(DataMap.moduleMap.urlPath & "/support/support.html", url)
        Assert.False(coverShown)
        Assert.Equal("False", saved)
        Assert.False(DataMap.moduleMap.ClearCache)
    End Sub

    <Fact>
    Public Sub UpdateInfo_ShowsTheLatestVersionAndItsNotes()
        Dim addinModule = Addin.Start()
        ' This stays Nothing if the form never opens, and then the final comparison fails.
        Dim shown As String() = Nothing
        Using user As New User()
            user.OnForm("tbl_updateInfo", Sub(f)
                                              Dim info As DataMap.tbl_updateInfo = f
                                              shown = {info.Lbl_Version.Text, info.Lbl_VersionOld.Text, info.TBox_DownloadUrl.Text}
                                              f.Close()
                                          End Sub)
            addinModule.Btn_NewVersion.Click()
            ' An empty list means no message box was shown while the update form was opened.
            Assert.Empty(user.Messages)
        End Using
        Assert.Equal({"6.4.0", DataMap.moduleMap.version, "新增区域着色地图模板" & vbCrLf & "修正批量地理编码的状态写入" & vbCrLf & "改进图表图片导出" & vbCrLf}, shown)
    End Sub
End Class
