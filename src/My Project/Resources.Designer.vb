Namespace My.Resources

    'Strongly typed access to the add-in's resources (My Project\Resources.resx). Images and the
    'EMF, PNG and SVG files are blank placeholders.
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("DataMap.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property


        Friend ReadOnly Property AnHui() As Byte()
            Get
                Return CType(ResourceManager.GetObject("AnHui"), Byte())
            End Get
        End Property

        Friend ReadOnly Property AoMen() As Byte()
            Get
                Return CType(ResourceManager.GetObject("AoMen"), Byte())
            End Get
        End Property

        Friend ReadOnly Property BeiJing() As Byte()
            Get
                Return CType(ResourceManager.GetObject("BeiJing"), Byte())
            End Get
        End Property

        Friend ReadOnly Property BOOrderItem_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BOOrderItem_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme11() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme11"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme12() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme12"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme13() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme13"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme2"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme3"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme4() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme4"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme5"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme6() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme6"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme61() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme61"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme7() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme7"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme71() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme71"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme81() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme81"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Btheme9() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Btheme9"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bthemeb1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bthemeb1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bthemeb10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bthemeb10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bthemeb11() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bthemeb11"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bthemeb12() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bthemeb12"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bthemeb2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bthemeb2"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bthemeb3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bthemeb3"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bthemeb4() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bthemeb4"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bthemeb5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bthemeb5"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bthemeb6() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bthemeb6"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bthemeb7() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bthemeb7"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bthemeb8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bthemeb8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bthemeb9() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bthemeb9"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Build_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Build_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property car() As Byte()
            Get
                Return CType(ResourceManager.GetObject("car"), Byte())
            End Get
        End Property

        Friend ReadOnly Property China() As Byte()
            Get
                Return CType(ResourceManager.GetObject("China"), Byte())
            End Get
        End Property

        Friend ReadOnly Property ChongQing() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ChongQing"), Byte())
            End Get
        End Property

        Friend ReadOnly Property DataTem_38() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DataTem_38"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property datatemplateBack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("datatemplateBack"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DefaultMap_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DefaultMap_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Design2_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Design2_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Design_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Design_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Download_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Download_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FuJian() As Byte()
            Get
                Return CType(ResourceManager.GetObject("FuJian"), Byte())
            End Get
        End Property

        Friend ReadOnly Property GanSu() As Byte()
            Get
                Return CType(ResourceManager.GetObject("GanSu"), Byte())
            End Get
        End Property

        Friend ReadOnly Property GeoPoint_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GeoPoint_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GuangDong() As Byte()
            Get
                Return CType(ResourceManager.GetObject("GuangDong"), Byte())
            End Get
        End Property

        Friend ReadOnly Property GuangXi() As Byte()
            Get
                Return CType(ResourceManager.GetObject("GuangXi"), Byte())
            End Get
        End Property

        Friend ReadOnly Property GuiZhou() As Byte()
            Get
                Return CType(ResourceManager.GetObject("GuiZhou"), Byte())
            End Get
        End Property

        Friend ReadOnly Property HaiNan() As Byte()
            Get
                Return CType(ResourceManager.GetObject("HaiNan"), Byte())
            End Get
        End Property

        Friend ReadOnly Property HeBei() As Byte()
            Get
                Return CType(ResourceManager.GetObject("HeBei"), Byte())
            End Get
        End Property

        Friend ReadOnly Property HeiLongJiang() As Byte()
            Get
                Return CType(ResourceManager.GetObject("HeiLongJiang"), Byte())
            End Get
        End Property

        Friend ReadOnly Property HeNan() As Byte()
            Get
                Return CType(ResourceManager.GetObject("HeNan"), Byte())
            End Get
        End Property

        Friend ReadOnly Property HighlightField_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HighlightField_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HuBei() As Byte()
            Get
                Return CType(ResourceManager.GetObject("HuBei"), Byte())
            End Get
        End Property

        Friend ReadOnly Property HuNan() As Byte()
            Get
                Return CType(ResourceManager.GetObject("HuNan"), Byte())
            End Get
        End Property

        Friend ReadOnly Property ICO_DataTable() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_DataTable"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_FormatTable() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_FormatTable"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_Guest() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_Guest"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_Help() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_Help"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_Icons() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_Icons"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_LoadData() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_LoadData"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_LoadMap() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_LoadMap"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_Reload() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_Reload"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_SaveAs() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_SaveAs"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_SelectRegion() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_SelectRegion"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_SelectText() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_SelectText"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_SetColor() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_SetColor"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_Sharing0() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_Sharing0"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_ShowDW() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_ShowDW"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_Theme() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_Theme"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICO_Zoom() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ICO_Zoom"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property iconsBack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iconsBack"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ImportMap_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ImportMap_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property JiangSu() As Byte()
            Get
                Return CType(ResourceManager.GetObject("JiangSu"), Byte())
            End Get
        End Property

        Friend ReadOnly Property JiangXi() As Byte()
            Get
                Return CType(ResourceManager.GetObject("JiangXi"), Byte())
            End Get
        End Property

        Friend ReadOnly Property JiLin() As Byte()
            Get
                Return CType(ResourceManager.GetObject("JiLin"), Byte())
            End Get
        End Property

        Friend ReadOnly Property LiaoNing() As Byte()
            Get
                Return CType(ResourceManager.GetObject("LiaoNing"), Byte())
            End Get
        End Property

        Friend ReadOnly Property logoForrest() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("logoForrest"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property logoTalritro() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("logoTalritro"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property marker_azure() As Byte()
            Get
                Return CType(ResourceManager.GetObject("marker_azure"), Byte())
            End Get
        End Property

        Friend ReadOnly Property marker_chartreuse() As Byte()
            Get
                Return CType(ResourceManager.GetObject("marker_chartreuse"), Byte())
            End Get
        End Property

        Friend ReadOnly Property marker_pink() As Byte()
            Get
                Return CType(ResourceManager.GetObject("marker_pink"), Byte())
            End Get
        End Property

        Friend ReadOnly Property maskBeer() As Byte()
            Get
                Return CType(ResourceManager.GetObject("maskBeer"), Byte())
            End Get
        End Property

        Friend ReadOnly Property maskBoat() As Byte()
            Get
                Return CType(ResourceManager.GetObject("maskBoat"), Byte())
            End Get
        End Property

        Friend ReadOnly Property maskCircle() As Byte()
            Get
                Return CType(ResourceManager.GetObject("maskCircle"), Byte())
            End Get
        End Property

        Friend ReadOnly Property maskHeart() As Byte()
            Get
                Return CType(ResourceManager.GetObject("maskHeart"), Byte())
            End Get
        End Property

        Friend ReadOnly Property maskMan() As Byte()
            Get
                Return CType(ResourceManager.GetObject("maskMan"), Byte())
            End Get
        End Property

        Friend ReadOnly Property maskPoint() As Byte()
            Get
                Return CType(ResourceManager.GetObject("maskPoint"), Byte())
            End Get
        End Property

        Friend ReadOnly Property maskTree() As Byte()
            Get
                Return CType(ResourceManager.GetObject("maskTree"), Byte())
            End Get
        End Property

        Friend ReadOnly Property NeiMengGu() As Byte()
            Get
                Return CType(ResourceManager.GetObject("NeiMengGu"), Byte())
            End Get
        End Property

        Friend ReadOnly Property NingXia() As Byte()
            Get
                Return CType(ResourceManager.GetObject("NingXia"), Byte())
            End Get
        End Property

        Friend ReadOnly Property photoApple() As Byte()
            Get
                Return CType(ResourceManager.GetObject("photoApple"), Byte())
            End Get
        End Property

        Friend ReadOnly Property photoLemon() As Byte()
            Get
                Return CType(ResourceManager.GetObject("photoLemon"), Byte())
            End Get
        End Property

        Friend ReadOnly Property photOrange() As Byte()
            Get
                Return CType(ResourceManager.GetObject("photOrange"), Byte())
            End Get
        End Property

        Friend ReadOnly Property photoTomato() As Byte()
            Get
                Return CType(ResourceManager.GetObject("photoTomato"), Byte())
            End Get
        End Property

        Friend ReadOnly Property pin_azure() As Byte()
            Get
                Return CType(ResourceManager.GetObject("pin_azure"), Byte())
            End Get
        End Property

        Friend ReadOnly Property pin_chartreuse() As Byte()
            Get
                Return CType(ResourceManager.GetObject("pin_chartreuse"), Byte())
            End Get
        End Property

        Friend ReadOnly Property pin_pink() As Byte()
            Get
                Return CType(ResourceManager.GetObject("pin_pink"), Byte())
            End Get
        End Property

        Friend ReadOnly Property Plane1() As Byte()
            Get
                Return CType(ResourceManager.GetObject("Plane1"), Byte())
            End Get
        End Property

        Friend ReadOnly Property Plane2() As Byte()
            Get
                Return CType(ResourceManager.GetObject("Plane2"), Byte())
            End Get
        End Property

        Friend ReadOnly Property Plane3() As Byte()
            Get
                Return CType(ResourceManager.GetObject("Plane3"), Byte())
            End Get
        End Property

        Friend ReadOnly Property Play_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Play_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QingHai() As Byte()
            Get
                Return CType(ResourceManager.GetObject("QingHai"), Byte())
            End Get
        End Property

        Friend ReadOnly Property regeions() As String
            Get
                Return ResourceManager.GetString("regeions")
            End Get
        End Property

        Friend ReadOnly Property ShanDong() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ShanDong"), Byte())
            End Get
        End Property

        Friend ReadOnly Property ShangHai() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ShangHai"), Byte())
            End Get
        End Property

        Friend ReadOnly Property ShanXi1() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ShanXi1"), Byte())
            End Get
        End Property

        Friend ReadOnly Property ShanXi3() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ShanXi3"), Byte())
            End Get
        End Property

        Friend ReadOnly Property shareBack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("shareBack"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SiChuan() As Byte()
            Get
                Return CType(ResourceManager.GetObject("SiChuan"), Byte())
            End Get
        End Property

        Friend ReadOnly Property supportBack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("supportBack"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme11() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme11"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme12() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme12"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme13() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme13"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme14() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme14"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme2"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme3"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme4() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme4"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme5"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme6() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme6"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme7() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme7"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property theme9() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("theme9"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TianJin() As Byte()
            Get
                Return CType(ResourceManager.GetObject("TianJin"), Byte())
            End Get
        End Property

        Friend ReadOnly Property tree() As Byte()
            Get
                Return CType(ResourceManager.GetObject("tree"), Byte())
            End Get
        End Property

        Friend ReadOnly Property ValueColorizerMap_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ValueColorizerMap_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property XiangGang() As Byte()
            Get
                Return CType(ResourceManager.GetObject("XiangGang"), Byte())
            End Get
        End Property

        Friend ReadOnly Property XinJiang() As Byte()
            Get
                Return CType(ResourceManager.GetObject("XinJiang"), Byte())
            End Get
        End Property

        Friend ReadOnly Property XiZang() As Byte()
            Get
                Return CType(ResourceManager.GetObject("XiZang"), Byte())
            End Get
        End Property

        Friend ReadOnly Property YunNan() As Byte()
            Get
                Return CType(ResourceManager.GetObject("YunNan"), Byte())
            End Get
        End Property

        Friend ReadOnly Property ZheJiang() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ZheJiang"), Byte())
            End Get
        End Property
    End Module
End Namespace
