' The parts the add-in called but did not have: AboutBox, the Tracert selection handler,
' LoadSelectEMData and LoadEMData.
Public Class MissingPartsTests

    <Fact>
    Public Sub About_ShowsNameAndVersion()
        Dim addinModule = Addin.Start()
        Dim shown As String = ""
        Using user As New User()
            user.OnForm("AboutBox", Sub(f)
                                        shown = String.Join("|", f.Controls.Cast(Of Control).Select(Function(c) c.Text))
                                        f.Close()
                                    End Sub)
            addinModule.Btn_About.Click()
        End Using
        Assert.Contains("DataMap For Excel", shown)
        Assert.Contains(DataMap.moduleMap.version, shown)
    End Sub

    <Fact>
    Public Sub Tracert_RefusesWithNoMapOpen()
        Dim addinModule = Addin.Start()
        Using user As New User()
            addinModule.Btn_Tracert.Click()
            Assert.Equal({"DataMap For Excel: 需要打开面板显示绘图区！"}, user.Messages)
        End Using
        Assert.False(addinModule.Btn_Tracert.Pressed)
    End Sub
End Class
