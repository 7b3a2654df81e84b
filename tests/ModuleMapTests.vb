' Rules of moduleMap that the jobs rest on.
Public Class ModuleMapTests

    <Fact>
    Public Sub ResolveAreaType_GivesNationalProvinceAndCityLevel()
        DataMap.moduleMap.MapType = "中国"
        ' A - in MapTypeQ and MapTypeC means no province or city is chosen, leaving Typen and
        ' Typem empty.
        DataMap.moduleMap.MapTypeQ = "-"
        DataMap.moduleMap.MapTypeC = "-"
        DataMap.moduleMap.ResolveAreaType()
        Assert.Equal(New String() {"", "", "中国"}, {DataMap.moduleMap.Typen, DataMap.moduleMap.Typem, DataMap.moduleMap.Typel})

        ' MapTypeC still holds - from the step above, so this resolves to the province level with
        ' code 010.
        DataMap.moduleMap.MapTypeQ = "北京市"
        DataMap.moduleMap.ResolveAreaType()
        Assert.Equal(New String() {"province", "010", "北京市"}, {DataMap.moduleMap.Typen, DataMap.moduleMap.Typem, DataMap.moduleMap.Typel})

        DataMap.moduleMap.MapTypeQ = "广东省"
        ' With both set the city level wins: city, code 0755, name 深圳市.
        DataMap.moduleMap.MapTypeC = "深圳市"
        DataMap.moduleMap.ResolveAreaType()
        Assert.Equal(New String() {"city", "0755", "深圳市"}, {DataMap.moduleMap.Typen, DataMap.moduleMap.Typem, DataMap.moduleMap.Typel})
    End Sub
End Class
