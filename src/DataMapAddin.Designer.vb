Partial Class DataMapAddin
    Inherits AddinExpress.MSO.ADXAddinModule

    '''<summary>
    '''必需的设计器变量。
    '''</summary>
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Add-in Express 插件模块设计器所必需的
    '可以使用 Add-in Express 插件模块设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ribMap = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.grpMap = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.Type_aMap = New AddinExpress.MSO.ADXRibbonCheckBox(Me.components)
        Me.Type_bMap = New AddinExpress.MSO.ADXRibbonCheckBox(Me.components)
        Me.Type_eCharts = New AddinExpress.MSO.ADXRibbonCheckBox(Me.components)
        Me.Type_eMbed = New AddinExpress.MSO.ADXRibbonCheckBox(Me.components)
        Me.AdxRibbonSeparator1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.Btn_ShowMap = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_DataTemplate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.glydtEmbed = New AddinExpress.MSO.ADXRibbonGallery(Me.components)
        Me.EmbedActionItem = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.Btn_DataSample = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_Stop = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_ClearData = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_Format = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_CarryOut = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.grpmapTools = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.Gly_aTheme = New AddinExpress.MSO.ADXRibbonGallery(Me.components)
        Me.AdxRibbonItem15 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem16 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem17 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem18 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem19 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem20 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem21 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem22 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem23 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem24 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem25 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem26 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem27 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem40 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem41 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem42 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.Gly_bTheme = New AddinExpress.MSO.ADXRibbonGallery(Me.components)
        Me.AdxRibbonItem28 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem29 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem30 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem31 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem32 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem33 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem34 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem35 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem36 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem37 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem38 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem39 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.Btn_Zoom = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_Distance = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_Area = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_MLngLat = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_Reglimited = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_CtrlShow = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_MapClear = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_3D = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.grpchrTools = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.Btn_selectRegion = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.glyTheme = New AddinExpress.MSO.ADXRibbonGallery(Me.components)
        Me.AdxRibbonItem1 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem2 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem3 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem4 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem5 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem6 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem7 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem8 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem9 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem10 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem11 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem12 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem13 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItem14 = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.Btn_SaveSVG = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_SavePic = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.grpemTools = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.Btn_InsertMap = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_d2emp = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_selectGegion = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_selectText = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.grpTools = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.Btn_FreezePanes = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.gly_ConditionalFormattingColorScalesGallery = New AddinExpress.MSO.ADXRibbonGallery(Me.components)
        Me.Btn_Tracert = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_SetColor = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_GlyMarkers = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_MapWin = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_Reload = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_Sharing = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.grpProfile = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.Btn_ComAddInsDialog = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_Purchase = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_Profile = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_About = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.Btn_NewVersion = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.MPManager = New AddinExpress.XL.ADXExcelTaskPanesManager(Me.components)
        Me.MPCollectionItem = New AddinExpress.XL.ADXExcelTaskPanesCollectionItem(Me.components)
        Me.savefiledialogPic = New System.Windows.Forms.SaveFileDialog()
        Me.AdxExcelAppEvents_Map = New AddinExpress.MSO.ADXExcelAppEvents(Me.components)
        '
        'ribMap
        '
        Me.ribMap.Caption = "数据地图"
        Me.ribMap.Controls.Add(Me.grpMap)
        Me.ribMap.Controls.Add(Me.grpmapTools)
        Me.ribMap.Controls.Add(Me.grpchrTools)
        Me.ribMap.Controls.Add(Me.grpemTools)
        Me.ribMap.Controls.Add(Me.grpTools)
        Me.ribMap.Controls.Add(Me.grpProfile)
        Me.ribMap.Id = "adxRibbonTab_ae68ab6e54f547e091ca19855ba8d50e"
        Me.ribMap.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'grpMap
        '
        Me.grpMap.Caption = "数据地图"
        Me.grpMap.Controls.Add(Me.Type_aMap)
        Me.grpMap.Controls.Add(Me.Type_bMap)
        Me.grpMap.Controls.Add(Me.Type_eCharts)
        Me.grpMap.Controls.Add(Me.Type_eMbed)
        Me.grpMap.Controls.Add(Me.AdxRibbonSeparator1)
        Me.grpMap.Controls.Add(Me.Btn_ShowMap)
        Me.grpMap.Controls.Add(Me.Btn_DataTemplate)
        Me.grpMap.Controls.Add(Me.glydtEmbed)
        Me.grpMap.Controls.Add(Me.Btn_DataSample)
        Me.grpMap.Controls.Add(Me.Btn_Stop)
        Me.grpMap.Controls.Add(Me.Btn_ClearData)
        Me.grpMap.Controls.Add(Me.Btn_Format)
        Me.grpMap.Controls.Add(Me.Btn_CarryOut)
        Me.grpMap.Id = "adxRibbonGroup_d730965128ef476689c2a537d6b389a4"
        Me.grpMap.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.grpMap.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Type_aMap
        '
        Me.Type_aMap.Caption = "高德"
        Me.Type_aMap.Id = "adxRibbonCheckBox_e57e4bb5f7224606bb848171076c9c3f"
        Me.Type_aMap.Pressed = true
        Me.Type_aMap.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Type_bMap
        '
        Me.Type_bMap.Caption = "百度"
        Me.Type_bMap.Id = "adxRibbonCheckBox_f31dd2b7016a44288dcbf53e1fb3c5e2"
        Me.Type_bMap.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Type_eCharts
        '
        Me.Type_eCharts.Caption = "eCharts"
        Me.Type_eCharts.Id = "adxRibbonCheckBox_855c4da5386d4e65906b16db12e53bbe"
        Me.Type_eCharts.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Type_eMbed
        '
        Me.Type_eMbed.Caption = "内嵌"
        Me.Type_eMbed.Id = "adxRibbonCheckBox_0f307da3d41a4d529c7c442b8bf572fb"
        Me.Type_eMbed.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonSeparator1
        '
        Me.AdxRibbonSeparator1.Id = "adxRibbonSeparator_412529134606432785cd8a5a867d367e"
        Me.AdxRibbonSeparator1.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Btn_ShowMap
        '
        Me.Btn_ShowMap.Caption = "显示面板"
        Me.Btn_ShowMap.Glyph = My.Resources.Resources.DefaultMap_32x32
        Me.Btn_ShowMap.Id = "adxRibbonButton_e4c6825fdf1f420eae541813d1c83f95"
        Me.Btn_ShowMap.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_ShowMap.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_ShowMap.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        Me.Btn_ShowMap.ToggleButton = true
        '
        'Btn_DataTemplate
        '
        Me.Btn_DataTemplate.Caption = "数据模板"
        Me.Btn_DataTemplate.Glyph = My.Resources.Resources.ICO_DataTable
        Me.Btn_DataTemplate.Id = "adxRibbonButton_da09c36720954e14a67cd71aecd23a6b"
        Me.Btn_DataTemplate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_DataTemplate.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_DataTemplate.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'glydtEmbed
        '
        Me.glydtEmbed.Caption = "数据模板"
        Me.glydtEmbed.Glyph = My.Resources.Resources.ICO_DataTable
        Me.glydtEmbed.Id = "adxRibbonGallery_facb38a2f81543a697a29b141f6f4982"
        Me.glydtEmbed.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.glydtEmbed.Items.Add(Me.EmbedActionItem)
        Me.glydtEmbed.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.glydtEmbed.ShowItemCaption = false
        Me.glydtEmbed.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        Me.glydtEmbed.Visible = false
        '
        'EmbedActionItem
        '
        Me.EmbedActionItem.Caption = "AdxRibbonItem15"
        Me.EmbedActionItem.Glyph = My.Resources.Resources.DataTem_38
        Me.EmbedActionItem.Id = "adxRibbonItem_d0878be79bc043659a48bb601054b118"
        Me.EmbedActionItem.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'Btn_DataSample
        '
        Me.Btn_DataSample.Caption = "样本"
        Me.Btn_DataSample.Id = "adxRibbonButton_ef4e82fa7a6f4b10b04dc400dbcc03d7"
        Me.Btn_DataSample.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_DataSample.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Btn_Stop
        '
        Me.Btn_Stop.Caption = "停止"
        Me.Btn_Stop.Id = "adxRibbonButton_28b10b68ab6545fe82145c0d755f174a"
        Me.Btn_Stop.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_Stop.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_Stop.ToggleButton = true
        '
        'Btn_ClearData
        '
        Me.Btn_ClearData.Caption = "清除"
        Me.Btn_ClearData.Id = "adxRibbonButton_9141c2858363487b91ac3a43f828e8db"
        Me.Btn_ClearData.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_ClearData.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Btn_Format
        '
        Me.Btn_Format.Caption = "格式化"
        Me.Btn_Format.Glyph = My.Resources.Resources.ICO_FormatTable
        Me.Btn_Format.Id = "adxRibbonButton_35287f72d4f047e5ac77485a462b6c4f"
        Me.Btn_Format.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_Format.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_Format.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'Btn_CarryOut
        '
        Me.Btn_CarryOut.Caption = "执行"
        Me.Btn_CarryOut.Glyph = My.Resources.Resources.Play_32x32
        Me.Btn_CarryOut.Id = "adxRibbonButton_84b1110cdeb243cdb361a494cb422370"
        Me.Btn_CarryOut.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_CarryOut.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_CarryOut.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'grpmapTools
        '
        Me.grpmapTools.Caption = "地图工具"
        Me.grpmapTools.Controls.Add(Me.Gly_aTheme)
        Me.grpmapTools.Controls.Add(Me.Gly_bTheme)
        Me.grpmapTools.Controls.Add(Me.Btn_Zoom)
        Me.grpmapTools.Controls.Add(Me.Btn_Distance)
        Me.grpmapTools.Controls.Add(Me.Btn_Area)
        Me.grpmapTools.Controls.Add(Me.Btn_MLngLat)
        Me.grpmapTools.Controls.Add(Me.Btn_Reglimited)
        Me.grpmapTools.Controls.Add(Me.Btn_CtrlShow)
        Me.grpmapTools.Controls.Add(Me.Btn_MapClear)
        Me.grpmapTools.Controls.Add(Me.Btn_3D)
        Me.grpmapTools.Id = "adxRibbonGroup_3b6482e2e5744cc1bad94fc7c7b9367c"
        Me.grpmapTools.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.grpmapTools.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Gly_aTheme
        '
        Me.Gly_aTheme.Caption = "地图背景"
        Me.Gly_aTheme.Columns = 6
        Me.Gly_aTheme.Glyph = My.Resources.Resources.ValueColorizerMap_32x32
        Me.Gly_aTheme.Id = "adxRibbonGallery_a32bdf27e77340c49a210cd2c1538f19"
        Me.Gly_aTheme.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem15)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem16)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem17)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem18)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem19)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem20)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem21)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem22)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem23)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem24)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem25)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem26)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem27)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem40)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem41)
        Me.Gly_aTheme.Items.Add(Me.AdxRibbonItem42)
        Me.Gly_aTheme.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Gly_aTheme.Rows = 3
        Me.Gly_aTheme.ShowItemCaption = false
        Me.Gly_aTheme.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'AdxRibbonItem15
        '
        Me.AdxRibbonItem15.Caption = "AdxRibbonItem15"
        Me.AdxRibbonItem15.Glyph = My.Resources.Resources.Btheme1
        Me.AdxRibbonItem15.Id = "adxRibbonItem_b8d5315ce42c4663bd41203e6ad43fc0"
        Me.AdxRibbonItem15.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem16
        '
        Me.AdxRibbonItem16.Caption = "AdxRibbonItem16"
        Me.AdxRibbonItem16.Glyph = My.Resources.Resources.Btheme2
        Me.AdxRibbonItem16.Id = "adxRibbonItem_8488690a0b584ca8be29a62718edde5e"
        Me.AdxRibbonItem16.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem17
        '
        Me.AdxRibbonItem17.Caption = "AdxRibbonItem17"
        Me.AdxRibbonItem17.Glyph = My.Resources.Resources.Btheme3
        Me.AdxRibbonItem17.Id = "adxRibbonItem_8a5e9e742c0943ab900fc27ff6061d78"
        Me.AdxRibbonItem17.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem18
        '
        Me.AdxRibbonItem18.Caption = "AdxRibbonItem18"
        Me.AdxRibbonItem18.Glyph = My.Resources.Resources.Btheme4
        Me.AdxRibbonItem18.Id = "adxRibbonItem_77e90120637c471184a47a54834766d7"
        Me.AdxRibbonItem18.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem19
        '
        Me.AdxRibbonItem19.Caption = "AdxRibbonItem19"
        Me.AdxRibbonItem19.Glyph = My.Resources.Resources.Btheme5
        Me.AdxRibbonItem19.Id = "adxRibbonItem_6afbfd1d1b2b404a92a34974d1252f3a"
        Me.AdxRibbonItem19.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem20
        '
        Me.AdxRibbonItem20.Caption = "AdxRibbonItem20"
        Me.AdxRibbonItem20.Glyph = My.Resources.Resources.Btheme6
        Me.AdxRibbonItem20.Id = "adxRibbonItem_588fcdbb86b14983b34aa412e1b8962f"
        Me.AdxRibbonItem20.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem21
        '
        Me.AdxRibbonItem21.Caption = "AdxRibbonItem21"
        Me.AdxRibbonItem21.Glyph = My.Resources.Resources.Btheme7
        Me.AdxRibbonItem21.Id = "adxRibbonItem_c583da3826f8477281813f5e2829b3a7"
        Me.AdxRibbonItem21.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem22
        '
        Me.AdxRibbonItem22.Caption = "AdxRibbonItem22"
        Me.AdxRibbonItem22.Glyph = My.Resources.Resources.Btheme8
        Me.AdxRibbonItem22.Id = "adxRibbonItem_56d1b5575b9a475588acdc6441ddeaa5"
        Me.AdxRibbonItem22.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem23
        '
        Me.AdxRibbonItem23.Caption = "AdxRibbonItem23"
        Me.AdxRibbonItem23.Glyph = My.Resources.Resources.Btheme9
        Me.AdxRibbonItem23.Id = "adxRibbonItem_b2bb7eb96a384d17a9ed42805a732a83"
        Me.AdxRibbonItem23.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem24
        '
        Me.AdxRibbonItem24.Caption = "AdxRibbonItem24"
        Me.AdxRibbonItem24.Glyph = My.Resources.Resources.Btheme10
        Me.AdxRibbonItem24.Id = "adxRibbonItem_2c1817f2caab45cb935e297f66ecb3ed"
        Me.AdxRibbonItem24.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem25
        '
        Me.AdxRibbonItem25.Caption = "AdxRibbonItem25"
        Me.AdxRibbonItem25.Glyph = My.Resources.Resources.Btheme11
        Me.AdxRibbonItem25.Id = "adxRibbonItem_494c1bc9ccc34f46a2b2b88740d3478c"
        Me.AdxRibbonItem25.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem26
        '
        Me.AdxRibbonItem26.Caption = "AdxRibbonItem26"
        Me.AdxRibbonItem26.Glyph = My.Resources.Resources.Btheme12
        Me.AdxRibbonItem26.Id = "adxRibbonItem_1535ec47e8184124a6ad3e99bd4f534d"
        Me.AdxRibbonItem26.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem27
        '
        Me.AdxRibbonItem27.Caption = "AdxRibbonItem27"
        Me.AdxRibbonItem27.Glyph = My.Resources.Resources.Btheme13
        Me.AdxRibbonItem27.Id = "adxRibbonItem_ea1c282f418a442e964ee3b284b22be4"
        Me.AdxRibbonItem27.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem40
        '
        Me.AdxRibbonItem40.Caption = "AdxRibbonItem40"
        Me.AdxRibbonItem40.Glyph = My.Resources.Resources.Btheme61
        Me.AdxRibbonItem40.Id = "adxRibbonItem_88839e1f693b4d50aaa85cecaa1b2b00"
        Me.AdxRibbonItem40.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem41
        '
        Me.AdxRibbonItem41.Caption = "AdxRibbonItem41"
        Me.AdxRibbonItem41.Glyph = My.Resources.Resources.Btheme71
        Me.AdxRibbonItem41.Id = "adxRibbonItem_9643ba4331674219bd87b9fee09ac47e"
        Me.AdxRibbonItem41.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem42
        '
        Me.AdxRibbonItem42.Caption = "AdxRibbonItem42"
        Me.AdxRibbonItem42.Glyph = My.Resources.Resources.Btheme81
        Me.AdxRibbonItem42.Id = "adxRibbonItem_e14b29c45fc548199bb46c30ce0a5af5"
        Me.AdxRibbonItem42.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'Gly_bTheme
        '
        Me.Gly_bTheme.Caption = "地图背景"
        Me.Gly_bTheme.Columns = 5
        Me.Gly_bTheme.Glyph = My.Resources.Resources.ValueColorizerMap_32x32
        Me.Gly_bTheme.Id = "adxRibbonGallery_f1f2c0ea0fa94306b8569fc3aa64944c"
        Me.Gly_bTheme.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Gly_bTheme.Items.Add(Me.AdxRibbonItem28)
        Me.Gly_bTheme.Items.Add(Me.AdxRibbonItem29)
        Me.Gly_bTheme.Items.Add(Me.AdxRibbonItem30)
        Me.Gly_bTheme.Items.Add(Me.AdxRibbonItem31)
        Me.Gly_bTheme.Items.Add(Me.AdxRibbonItem32)
        Me.Gly_bTheme.Items.Add(Me.AdxRibbonItem33)
        Me.Gly_bTheme.Items.Add(Me.AdxRibbonItem34)
        Me.Gly_bTheme.Items.Add(Me.AdxRibbonItem35)
        Me.Gly_bTheme.Items.Add(Me.AdxRibbonItem36)
        Me.Gly_bTheme.Items.Add(Me.AdxRibbonItem37)
        Me.Gly_bTheme.Items.Add(Me.AdxRibbonItem38)
        Me.Gly_bTheme.Items.Add(Me.AdxRibbonItem39)
        Me.Gly_bTheme.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Gly_bTheme.Rows = 3
        Me.Gly_bTheme.ShowItemCaption = false
        Me.Gly_bTheme.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        Me.Gly_bTheme.Visible = false
        '
        'AdxRibbonItem28
        '
        Me.AdxRibbonItem28.Caption = "AdxRibbonItem28"
        Me.AdxRibbonItem28.Glyph = My.Resources.Resources.Bthemeb1
        Me.AdxRibbonItem28.Id = "adxRibbonItem_ac1ef7e2c2514a61ac0195cae01a5ce1"
        Me.AdxRibbonItem28.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem29
        '
        Me.AdxRibbonItem29.Caption = "AdxRibbonItem29"
        Me.AdxRibbonItem29.Glyph = My.Resources.Resources.Bthemeb2
        Me.AdxRibbonItem29.Id = "adxRibbonItem_a38347d38eed4d4b89a07777e0193481"
        Me.AdxRibbonItem29.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem30
        '
        Me.AdxRibbonItem30.Caption = "AdxRibbonItem30"
        Me.AdxRibbonItem30.Glyph = My.Resources.Resources.Bthemeb3
        Me.AdxRibbonItem30.Id = "adxRibbonItem_0ff444525f54448f9b6542905eaacb2d"
        Me.AdxRibbonItem30.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem31
        '
        Me.AdxRibbonItem31.Caption = "AdxRibbonItem31"
        Me.AdxRibbonItem31.Glyph = My.Resources.Resources.Bthemeb4
        Me.AdxRibbonItem31.Id = "adxRibbonItem_4218b0ceb9b44567a4090c14acfaa08e"
        Me.AdxRibbonItem31.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem32
        '
        Me.AdxRibbonItem32.Caption = "AdxRibbonItem32"
        Me.AdxRibbonItem32.Glyph = My.Resources.Resources.Bthemeb5
        Me.AdxRibbonItem32.Id = "adxRibbonItem_64561331eafe4022b1ece94efe45f87d"
        Me.AdxRibbonItem32.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem33
        '
        Me.AdxRibbonItem33.Caption = "AdxRibbonItem33"
        Me.AdxRibbonItem33.Glyph = My.Resources.Resources.Bthemeb6
        Me.AdxRibbonItem33.Id = "adxRibbonItem_3a87d921df1641f493d4b18ea470edd5"
        Me.AdxRibbonItem33.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem34
        '
        Me.AdxRibbonItem34.Caption = "AdxRibbonItem34"
        Me.AdxRibbonItem34.Glyph = My.Resources.Resources.Bthemeb7
        Me.AdxRibbonItem34.Id = "adxRibbonItem_662bcbd5d14e410c826aa248360c77ca"
        Me.AdxRibbonItem34.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem35
        '
        Me.AdxRibbonItem35.Caption = "AdxRibbonItem35"
        Me.AdxRibbonItem35.Glyph = My.Resources.Resources.Bthemeb8
        Me.AdxRibbonItem35.Id = "adxRibbonItem_259da60600c244d098d3b2addda24493"
        Me.AdxRibbonItem35.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem36
        '
        Me.AdxRibbonItem36.Caption = "AdxRibbonItem36"
        Me.AdxRibbonItem36.Glyph = My.Resources.Resources.Bthemeb9
        Me.AdxRibbonItem36.Id = "adxRibbonItem_61ae8719cb0e42d0b0f2d8ba77956ff4"
        Me.AdxRibbonItem36.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem37
        '
        Me.AdxRibbonItem37.Caption = "AdxRibbonItem37"
        Me.AdxRibbonItem37.Glyph = My.Resources.Resources.Bthemeb10
        Me.AdxRibbonItem37.Id = "adxRibbonItem_5e4df28f3949426f990f67b971acfad6"
        Me.AdxRibbonItem37.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem38
        '
        Me.AdxRibbonItem38.Caption = "AdxRibbonItem38"
        Me.AdxRibbonItem38.Glyph = My.Resources.Resources.Bthemeb11
        Me.AdxRibbonItem38.Id = "adxRibbonItem_2d27ce57ab7844b484cf97ff0cae693c"
        Me.AdxRibbonItem38.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem39
        '
        Me.AdxRibbonItem39.Caption = "AdxRibbonItem39"
        Me.AdxRibbonItem39.Glyph = My.Resources.Resources.Bthemeb12
        Me.AdxRibbonItem39.Id = "adxRibbonItem_b55c6ac6001e48e3916724ddbc576dae"
        Me.AdxRibbonItem39.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'Btn_Zoom
        '
        Me.Btn_Zoom.Caption = "拉框放大"
        Me.Btn_Zoom.Glyph = My.Resources.Resources.ICO_Zoom
        Me.Btn_Zoom.Id = "adxRibbonButton_5e14cc3923ea4df882b0f4b9135a3a2a"
        Me.Btn_Zoom.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_Zoom.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_Zoom.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        Me.Btn_Zoom.ToggleButton = true
        '
        'Btn_Distance
        '
        Me.Btn_Distance.Caption = "测量距离"
        Me.Btn_Distance.Glyph = My.Resources.Resources.Design_32x32
        Me.Btn_Distance.Id = "adxRibbonButton_b44248224f6b4538a915f612a3c7a8c2"
        Me.Btn_Distance.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_Distance.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_Distance.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        Me.Btn_Distance.ToggleButton = true
        '
        'Btn_Area
        '
        Me.Btn_Area.Caption = "测量面积"
        Me.Btn_Area.Glyph = My.Resources.Resources.Design2_32x32
        Me.Btn_Area.Id = "adxRibbonButton_7a5c645a062946d5a00de37185c33755"
        Me.Btn_Area.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_Area.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_Area.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        Me.Btn_Area.ToggleButton = true
        '
        'Btn_MLngLat
        '
        Me.Btn_MLngLat.Caption = "拾取坐标"
        Me.Btn_MLngLat.Glyph = My.Resources.Resources.GeoPoint_32x32
        Me.Btn_MLngLat.Id = "adxRibbonButton_74cf7db95ddd4f359f5ce2b4a5a82b0b"
        Me.Btn_MLngLat.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_MLngLat.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_MLngLat.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        Me.Btn_MLngLat.ToggleButton = true
        '
        'Btn_Reglimited
        '
        Me.Btn_Reglimited.Caption = "局部区域"
        Me.Btn_Reglimited.Id = "adxRibbonButton_887ca8b4729248f3b6851e5ad5e655a2"
        Me.Btn_Reglimited.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_Reglimited.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Btn_CtrlShow
        '
        Me.Btn_CtrlShow.Caption = "隐藏控件"
        Me.Btn_CtrlShow.Id = "adxRibbonButton_835b44189b0f41ddb28df87d53da577c"
        Me.Btn_CtrlShow.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_CtrlShow.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Btn_MapClear
        '
        Me.Btn_MapClear.Caption = "清理地图"
        Me.Btn_MapClear.Id = "adxRibbonButton_da6066b8afb2414791f62475628f3137"
        Me.Btn_MapClear.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_MapClear.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Btn_3D
        '
        Me.Btn_3D.Caption = "三维地图"
        Me.Btn_3D.Id = "adxRibbonButton_33a70067a1634bc186c8adf9de79eb8c"
        Me.Btn_3D.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_3D.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_3D.ToggleButton = true
        Me.Btn_3D.Visible = false
        '
        'grpchrTools
        '
        Me.grpchrTools.Caption = "图表工具"
        Me.grpchrTools.Controls.Add(Me.Btn_selectRegion)
        Me.grpchrTools.Controls.Add(Me.glyTheme)
        Me.grpchrTools.Controls.Add(Me.Btn_SaveSVG)
        Me.grpchrTools.Controls.Add(Me.Btn_SavePic)
        Me.grpchrTools.Id = "adxRibbonGroup_9b3f2b0de7b04e8bad268340eb75f010"
        Me.grpchrTools.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.grpchrTools.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.grpchrTools.Visible = false
        '
        'Btn_selectRegion
        '
        Me.Btn_selectRegion.Caption = "选择地区"
        Me.Btn_selectRegion.Glyph = My.Resources.Resources.ImportMap_32x32
        Me.Btn_selectRegion.Id = "adxRibbonButton_6531c8172c804ae3aed178426d5b67fe"
        Me.Btn_selectRegion.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_selectRegion.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_selectRegion.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'glyTheme
        '
        Me.glyTheme.Caption = "图表主题"
        Me.glyTheme.Columns = 5
        Me.glyTheme.Glyph = My.Resources.Resources.ICO_Theme
        Me.glyTheme.Id = "adxRibbonGallery_6edefef949fe418198453a9b654a3531"
        Me.glyTheme.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.glyTheme.Items.Add(Me.AdxRibbonItem1)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem2)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem3)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem4)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem5)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem6)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem7)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem8)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem9)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem10)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem11)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem12)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem13)
        Me.glyTheme.Items.Add(Me.AdxRibbonItem14)
        Me.glyTheme.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.glyTheme.Rows = 3
        Me.glyTheme.ShowItemCaption = false
        Me.glyTheme.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'AdxRibbonItem1
        '
        Me.AdxRibbonItem1.Caption = "AdxRibbonItem1"
        Me.AdxRibbonItem1.Glyph = My.Resources.Resources.theme1
        Me.AdxRibbonItem1.Id = "adxRibbonItem_31fec5a6a56c42029c01d7f436baee7b"
        Me.AdxRibbonItem1.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem2
        '
        Me.AdxRibbonItem2.Caption = "AdxRibbonItem2"
        Me.AdxRibbonItem2.Glyph = My.Resources.Resources.theme2
        Me.AdxRibbonItem2.Id = "adxRibbonItem_80c07aa9243445beb626b14aa67ae1dd"
        Me.AdxRibbonItem2.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem3
        '
        Me.AdxRibbonItem3.Caption = "AdxRibbonItem3"
        Me.AdxRibbonItem3.Glyph = My.Resources.Resources.theme3
        Me.AdxRibbonItem3.Id = "adxRibbonItem_681bb983a5cd4ca5986f2beffb8e0a90"
        Me.AdxRibbonItem3.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem4
        '
        Me.AdxRibbonItem4.Caption = "AdxRibbonItem4"
        Me.AdxRibbonItem4.Glyph = My.Resources.Resources.theme4
        Me.AdxRibbonItem4.Id = "adxRibbonItem_cf3a99fe235c4cf0b6a424765ac8483b"
        Me.AdxRibbonItem4.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem5
        '
        Me.AdxRibbonItem5.Caption = "AdxRibbonItem5"
        Me.AdxRibbonItem5.Glyph = My.Resources.Resources.theme5
        Me.AdxRibbonItem5.Id = "adxRibbonItem_f1e194cd19bc438185cb9a64802878f9"
        Me.AdxRibbonItem5.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem6
        '
        Me.AdxRibbonItem6.Caption = "AdxRibbonItem6"
        Me.AdxRibbonItem6.Glyph = My.Resources.Resources.theme6
        Me.AdxRibbonItem6.Id = "adxRibbonItem_84a773d4e4574a47bea3ce532a495dd3"
        Me.AdxRibbonItem6.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem7
        '
        Me.AdxRibbonItem7.Caption = "AdxRibbonItem7"
        Me.AdxRibbonItem7.Glyph = My.Resources.Resources.theme7
        Me.AdxRibbonItem7.Id = "adxRibbonItem_7f99bc02c0744461a43f16a67967f759"
        Me.AdxRibbonItem7.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem8
        '
        Me.AdxRibbonItem8.Caption = "AdxRibbonItem8"
        Me.AdxRibbonItem8.Glyph = My.Resources.Resources.theme8
        Me.AdxRibbonItem8.Id = "adxRibbonItem_8294928ed3594eaa837d19b53b37c59a"
        Me.AdxRibbonItem8.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem9
        '
        Me.AdxRibbonItem9.Caption = "AdxRibbonItem9"
        Me.AdxRibbonItem9.Glyph = My.Resources.Resources.theme9
        Me.AdxRibbonItem9.Id = "adxRibbonItem_2737fd32b3d64e31b1cec4612f04a089"
        Me.AdxRibbonItem9.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem10
        '
        Me.AdxRibbonItem10.Caption = "AdxRibbonItem10"
        Me.AdxRibbonItem10.Glyph = My.Resources.Resources.theme10
        Me.AdxRibbonItem10.Id = "adxRibbonItem_312d66f89073492281865ab731db26c0"
        Me.AdxRibbonItem10.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem11
        '
        Me.AdxRibbonItem11.Caption = "AdxRibbonItem11"
        Me.AdxRibbonItem11.Glyph = My.Resources.Resources.theme11
        Me.AdxRibbonItem11.Id = "adxRibbonItem_e9cf48da7f724182ae3f2ea44b0f26aa"
        Me.AdxRibbonItem11.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem12
        '
        Me.AdxRibbonItem12.Caption = "AdxRibbonItem12"
        Me.AdxRibbonItem12.Glyph = My.Resources.Resources.theme12
        Me.AdxRibbonItem12.Id = "adxRibbonItem_0a9ea97fbead4ba7831edbe761882be5"
        Me.AdxRibbonItem12.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem13
        '
        Me.AdxRibbonItem13.Caption = "AdxRibbonItem13"
        Me.AdxRibbonItem13.Glyph = My.Resources.Resources.theme13
        Me.AdxRibbonItem13.Id = "adxRibbonItem_a3a6ecdb4eb640368c3980c467fa0d18"
        Me.AdxRibbonItem13.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItem14
        '
        Me.AdxRibbonItem14.Caption = "AdxRibbonItem14"
        Me.AdxRibbonItem14.Glyph = My.Resources.Resources.theme14
        Me.AdxRibbonItem14.Id = "adxRibbonItem_6229684372644692bf2140392a8e13bd"
        Me.AdxRibbonItem14.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'Btn_SaveSVG
        '
        Me.Btn_SaveSVG.Caption = "SVG导出"
        Me.Btn_SaveSVG.Glyph = My.Resources.Resources.ICO_SaveAs
        Me.Btn_SaveSVG.Id = "adxRibbonButton_b96ca6fe0c8848fcb981912838acf49a"
        Me.Btn_SaveSVG.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_SaveSVG.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_SaveSVG.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        Me.Btn_SaveSVG.Visible = false
        '
        'Btn_SavePic
        '
        Me.Btn_SavePic.Caption = "导出图片"
        Me.Btn_SavePic.Glyph = My.Resources.Resources.ICO_SaveAs
        Me.Btn_SavePic.Id = "adxRibbonButton_26f4aacd581b4ec394f2334562633da7"
        Me.Btn_SavePic.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_SavePic.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_SavePic.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'grpemTools
        '
        Me.grpemTools.Caption = "内嵌工具"
        Me.grpemTools.Controls.Add(Me.Btn_InsertMap)
        Me.grpemTools.Controls.Add(Me.Btn_d2emp)
        Me.grpemTools.Controls.Add(Me.Btn_selectGegion)
        Me.grpemTools.Controls.Add(Me.Btn_selectText)
        Me.grpemTools.Id = "adxRibbonGroup_0c4b7f925aa644deab7cbf7d1b90f16c"
        Me.grpemTools.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.grpemTools.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.grpemTools.Visible = false
        '
        'Btn_InsertMap
        '
        Me.Btn_InsertMap.Caption = "插入地图"
        Me.Btn_InsertMap.Glyph = My.Resources.Resources.ICO_LoadMap
        Me.Btn_InsertMap.Id = "adxRibbonButton_86fec0d561964b0b9ec1f971b85965b4"
        Me.Btn_InsertMap.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_InsertMap.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_InsertMap.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'Btn_d2emp
        '
        Me.Btn_d2emp.Caption = "加载数据"
        Me.Btn_d2emp.Glyph = My.Resources.Resources.ICO_LoadData
        Me.Btn_d2emp.Id = "adxRibbonButton_a64f3402a08f4614acab4b05f9cb7e47"
        Me.Btn_d2emp.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_d2emp.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_d2emp.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'Btn_selectGegion
        '
        Me.Btn_selectGegion.Caption = "选择区域"
        Me.Btn_selectGegion.Glyph = My.Resources.Resources.ICO_SelectRegion
        Me.Btn_selectGegion.Id = "adxRibbonButton_78782df4d6e640fd813e2f3a5a8f9287"
        Me.Btn_selectGegion.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_selectGegion.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_selectGegion.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'Btn_selectText
        '
        Me.Btn_selectText.Caption = "选择文本"
        Me.Btn_selectText.Glyph = My.Resources.Resources.ICO_SelectText
        Me.Btn_selectText.Id = "adxRibbonButton_f1b759c4bfd94aad81f70c6ed8454470"
        Me.Btn_selectText.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_selectText.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_selectText.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'grpTools
        '
        Me.grpTools.Caption = "通用工具"
        Me.grpTools.Controls.Add(Me.Btn_FreezePanes)
        Me.grpTools.Controls.Add(Me.gly_ConditionalFormattingColorScalesGallery)
        Me.grpTools.Controls.Add(Me.Btn_Tracert)
        Me.grpTools.Controls.Add(Me.Btn_SetColor)
        Me.grpTools.Controls.Add(Me.Btn_GlyMarkers)
        Me.grpTools.Controls.Add(Me.Btn_MapWin)
        Me.grpTools.Controls.Add(Me.Btn_Reload)
        Me.grpTools.Controls.Add(Me.Btn_Sharing)
        Me.grpTools.Id = "adxRibbonGroup_33a2bcbc959542079436cce895b57276"
        Me.grpTools.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.grpTools.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Btn_FreezePanes
        '
        Me.Btn_FreezePanes.Caption = "冻结窗格"
        Me.Btn_FreezePanes.Id = "adxRibbonButton_354507d5eeba442792443108f3b19e6e"
        Me.Btn_FreezePanes.IdMso = "FreezePanes"
        Me.Btn_FreezePanes.ImageMso = "FreezePanes"
        Me.Btn_FreezePanes.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_FreezePanes.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_FreezePanes.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'gly_ConditionalFormattingColorScalesGallery
        '
        Me.gly_ConditionalFormattingColorScalesGallery.Caption = "色阶"
        Me.gly_ConditionalFormattingColorScalesGallery.Id = "adxRibbonGallery_e53e578beba740919665ef1d92cc2130"
        Me.gly_ConditionalFormattingColorScalesGallery.IdMso = "ConditionalFormattingColorScalesGallery"
        Me.gly_ConditionalFormattingColorScalesGallery.ImageMso = "ConditionalFormattingColorScalesGallery"
        Me.gly_ConditionalFormattingColorScalesGallery.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.gly_ConditionalFormattingColorScalesGallery.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.gly_ConditionalFormattingColorScalesGallery.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'Btn_Tracert
        '
        Me.Btn_Tracert.Caption = "动态交互"
        Me.Btn_Tracert.Glyph = My.Resources.Resources.HighlightField_32x32
        Me.Btn_Tracert.Id = "adxRibbonButton_fbe0f108e1554355b3da67cbcb09a888"
        Me.Btn_Tracert.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_Tracert.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_Tracert.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        Me.Btn_Tracert.ToggleButton = true
        '
        'Btn_SetColor
        '
        Me.Btn_SetColor.Caption = "设置颜色"
        Me.Btn_SetColor.Glyph = My.Resources.Resources.ICO_SetColor
        Me.Btn_SetColor.Id = "adxRibbonButton_55e469e2be6d4774a307e06b4ac0e2d0"
        Me.Btn_SetColor.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_SetColor.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_SetColor.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'Btn_GlyMarkers
        '
        Me.Btn_GlyMarkers.Caption = "图标库"
        Me.Btn_GlyMarkers.Glyph = My.Resources.Resources.ICO_Icons
        Me.Btn_GlyMarkers.Id = "adxRibbonButton_a043c5f0ded84162aa7f12b89b8eff95"
        Me.Btn_GlyMarkers.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_GlyMarkers.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_GlyMarkers.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'Btn_MapWin
        '
        Me.Btn_MapWin.Caption = "浮动窗口"
        Me.Btn_MapWin.Glyph = My.Resources.Resources.ICO_ShowDW
        Me.Btn_MapWin.Id = "adxRibbonButton_f087a0901edf4b50b2487cc235fd3eca"
        Me.Btn_MapWin.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_MapWin.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_MapWin.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        Me.Btn_MapWin.ToggleButton = true
        '
        'Btn_Reload
        '
        Me.Btn_Reload.Caption = "重载"
        Me.Btn_Reload.Glyph = My.Resources.Resources.ICO_Reload
        Me.Btn_Reload.Id = "adxRibbonButton_d88df8a797a9459ba7f226e10123948a"
        Me.Btn_Reload.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_Reload.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_Reload.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'Btn_Sharing
        '
        Me.Btn_Sharing.Caption = "分享"
        Me.Btn_Sharing.Glyph = My.Resources.Resources.ICO_Sharing0
        Me.Btn_Sharing.Id = "adxRibbonButton_6459275da5cc40eaa08e5eb0babe4e1b"
        Me.Btn_Sharing.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_Sharing.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_Sharing.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'grpProfile
        '
        Me.grpProfile.Caption = "帮助"
        Me.grpProfile.Controls.Add(Me.Btn_ComAddInsDialog)
        Me.grpProfile.Controls.Add(Me.Btn_Purchase)
        Me.grpProfile.Controls.Add(Me.Btn_Profile)
        Me.grpProfile.Controls.Add(Me.Btn_About)
        Me.grpProfile.Controls.Add(Me.Btn_NewVersion)
        Me.grpProfile.Id = "adxRibbonGroup_f82cfec4db4d46c6a24412226a343828"
        Me.grpProfile.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.grpProfile.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        '
        'Btn_ComAddInsDialog
        '
        Me.Btn_ComAddInsDialog.Caption = "COM加载项"
        Me.Btn_ComAddInsDialog.Id = "adxRibbonButton_8e676151993b405186f8318373843045"
        Me.Btn_ComAddInsDialog.IdMso = "ComAddInsDialog"
        Me.Btn_ComAddInsDialog.ImageMso = "ComAddInsDialog"
        Me.Btn_ComAddInsDialog.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_ComAddInsDialog.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_ComAddInsDialog.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'Btn_Purchase
        '
        Me.Btn_Purchase.Caption = "购买及支持"
        Me.Btn_Purchase.Glyph = My.Resources.Resources.BOOrderItem_32x32
        Me.Btn_Purchase.Id = "adxRibbonButton_954b5a90c6af42fcb5d7121acc2200da"
        Me.Btn_Purchase.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_Purchase.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_Purchase.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'Btn_Profile
        '
        Me.Btn_Profile.Caption = "账户"
        Me.Btn_Profile.Glyph = My.Resources.Resources.ICO_Guest
        Me.Btn_Profile.Id = "adxRibbonButton_5981525cc972408db961780f35b5e054"
        Me.Btn_Profile.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_Profile.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_Profile.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'Btn_About
        '
        Me.Btn_About.Caption = "关于"
        Me.Btn_About.Glyph = My.Resources.Resources.ICO_Help
        Me.Btn_About.Id = "adxRibbonButton_cbd8a1fc944b4fa39b116be6ade2a232"
        Me.Btn_About.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_About.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_About.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        '
        'Btn_NewVersion
        '
        Me.Btn_NewVersion.Caption = "新版本"
        Me.Btn_NewVersion.Glyph = My.Resources.Resources.Download_32x32
        Me.Btn_NewVersion.Id = "adxRibbonButton_b94f48a1e0514615870fbe8104c911d5"
        Me.Btn_NewVersion.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.Btn_NewVersion.Ribbons = CType(524288,AddinExpress.MSO.ADXRibbons)
        Me.Btn_NewVersion.Size = CType(1,AddinExpress.MSO.ADXRibbonXControlSize)
        Me.Btn_NewVersion.Visible = false
        '
        'MPManager
        '
        Me.MPManager.Items.Add(Me.MPCollectionItem)
        Me.MPManager.VisualStyle = CType(0,AddinExpress.XL.ADXExcelVisualStyle)
        Me.MPManager.SetOwner(Me)
        '
        'MPCollectionItem
        '
        Me.MPCollectionItem.AllowedDropPositions = CType(15,AddinExpress.XL.ADXExcelAllowedDropPositions)
        Me.MPCollectionItem.AlwaysShowHeader = true
        Me.MPCollectionItem.IsDragDropAllowed = true
        Me.MPCollectionItem.Position = CType(3,AddinExpress.XL.ADXExcelTaskPanePosition)
        Me.MPCollectionItem.TaskPaneClassName = "DataMap.mapPane"
        '
        'DataMapAddin
        '
        Me.AddinName = "Datamap"
        Me.SupportedApps = CType(1,AddinExpress.MSO.ADXOfficeHostApp)

    End Sub

    Friend WithEvents grpMap As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents Btn_ShowMap As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents grpmapTools As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents Gly_aTheme As AddinExpress.MSO.ADXRibbonGallery
    Friend WithEvents AdxRibbonItem15 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem16 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem17 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem18 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem19 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem20 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem21 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem22 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem23 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem24 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem25 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem26 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem27 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem40 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem41 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem42 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents Gly_bTheme As AddinExpress.MSO.ADXRibbonGallery
    Friend WithEvents AdxRibbonItem28 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem29 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem30 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem31 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem32 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem33 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem34 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem35 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem36 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem37 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem38 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem39 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents Btn_Zoom As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_Distance As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_Area As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_MLngLat As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_Reglimited As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_CtrlShow As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_MapClear As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_3D As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents grpchrTools As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents Btn_selectRegion As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents glyTheme As AddinExpress.MSO.ADXRibbonGallery
    Friend WithEvents AdxRibbonItem1 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem2 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem3 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem4 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem5 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem6 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem7 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem8 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem9 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem10 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem11 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem12 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem13 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItem14 As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents Btn_SaveSVG As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_SavePic As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents grpemTools As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents Btn_InsertMap As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_d2emp As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_selectGegion As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_selectText As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents grpTools As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents Btn_FreezePanes As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents gly_ConditionalFormattingColorScalesGallery As AddinExpress.MSO.ADXRibbonGallery
    Friend WithEvents Btn_Tracert As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_SetColor As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_GlyMarkers As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_MapWin As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_Reload As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_Sharing As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents grpProfile As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents Btn_ComAddInsDialog As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_Purchase As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_Profile As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_About As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_NewVersion As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents MPCollectionItem As AddinExpress.XL.ADXExcelTaskPanesCollectionItem
    Friend WithEvents savefiledialogPic As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Type_aMap As AddinExpress.MSO.ADXRibbonCheckBox
    Friend WithEvents Type_bMap As AddinExpress.MSO.ADXRibbonCheckBox
    Friend WithEvents Type_eCharts As AddinExpress.MSO.ADXRibbonCheckBox
    Friend WithEvents Type_eMbed As AddinExpress.MSO.ADXRibbonCheckBox
    Friend WithEvents Btn_CarryOut As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_ClearData As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_DataSample As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_Stop As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_Format As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Btn_DataTemplate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents glydtEmbed As AddinExpress.MSO.ADXRibbonGallery
    Friend WithEvents EmbedActionItem As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonSeparator1 As AddinExpress.MSO.ADXRibbonSeparator
End Class
