' gisFormula's worksheet functions STR_SPLIT and STR_SPLITNUM, as Excel calls them through
' the XLL module; behind the sign-in check the test sets loginStatus itself.
Public Class WorksheetFunctionTests

    <Fact>
    Public Sub StrSplit_GivesPieceNOrTheExceptionText()
        Assert.Equal("未登录", DataMap.gisFormula.XLLContainer.STR_SPLIT("a,b,c", ",", 1))
        DataMap.moduleMap.loginStatus = True
        Try
            Assert.Equal("b", DataMap.gisFormula.XLLContainer.STR_SPLIT("a,b,c", ",", 1))
            Assert.Equal(New IndexOutOfRangeException().Message, DataMap.gisFormula.XLLContainer.STR_SPLIT("a,b,c", ",", 3))
        Finally
            DataMap.moduleMap.loginStatus = False
        End Try
    End Sub

    <Fact>
    Public Sub StrSplitNum_CountsTheDelimiters()
        Assert.Equal(0, DataMap.gisFormula.XLLContainer.STR_SPLITNUM("a,b,c", ","))
        DataMap.moduleMap.loginStatus = True
        Try
            Assert.Equal(2, DataMap.gisFormula.XLLContainer.STR_SPLITNUM("a,b,c", ","))
        Finally
            DataMap.moduleMap.loginStatus = False
        End Try
    End Sub
End Class
