' Lets the user pick a map region and saves the choice to the active worksheet. Country names come
' from the top-level keys of a JSON file read from FilePath. For "中国", the province box (Q) fills
' the city box (C), and each change copies the three box texts into the shared MapType fields
' before calling ResolveAreaType. For any other country, cell D3 and strcommonParamter are set
' straight away, and Btn_GetSubNames can then write that country's sub-region list into column A
' from row 5. Load must set Sheet before any selection handler writes D3.
Imports Microsoft.Office.Interop
Imports Newtonsoft.Json.Linq

Public Class tbl_Region

    ''' <summary>
    ''' Bound to the add-in's host when the form is built. Sheet is reassigned to the active sheet
    ''' in Load, Btn_Summit_Click and Btn_GetSubNames_Click.
    ''' </summary>
    Public ExcelApp As Excel.Application = DataMapAddin.CurrentInstance.HostApplication
    Public Sheet As Excel.Worksheet

    ''' <summary>
    ''' Rebuilds the city list for the chosen province, then refreshes the shared selection fields
    ''' and ResolveAreaType.
    ''' </summary>
    Private Sub ComBox_MapTypeQ_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComBox_MapTypeQ.SelectedIndexChanged
        Me.ComBox_MapTypeC.Items.Clear()
        Select Case ComBox_MapTypeQ.Text
            Case "河南省"
                ' Every city list starts with "-", the no-city entry that Load selects.
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "濮阳市", "洛阳市", "三门峡市", "漯河市", "南阳市", "许昌市", "信阳市", "济源市", "驻马店市", "安阳市", "焦作市", "商丘市", "鹤壁市", "新乡市", "周口市", "开封市", "平顶山市", "郑州市"})
            Case "广东省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "汕头市", "佛山市", "肇庆市", "惠州市", "深圳市", "珠海市", "湛江市", "江门市", "阳江市", "茂名市", "汕尾市", "东沙群岛", "潮州市", "云浮市", "河源市", "梅州市", "揭阳市", "东莞市", "广州市", "韶关市", "清远市", "中山市"})
            Case "内蒙古自治区"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "乌海市", "巴彦淖尔市", "包头市", "呼伦贝尔市", "鄂尔多斯市", "阿拉善盟", "赤峰市", "通辽市", "兴安盟", "乌兰察布市", "锡林郭勒盟", "呼和浩特市"})
            Case "黑龙江省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "大兴安岭地区", "七台河市", "鹤岗市", "伊春市", "绥化市", "哈尔滨市", "黑河市", "齐齐哈尔市", "牡丹江市", "鸡西市", "大庆市", "双鸭山市", "佳木斯市"})
            Case "新疆维吾尔自治区"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "双河市", "北屯市", "铁门关市", "博尔塔拉蒙古自治州", "可克达拉市", "塔城地区", "和田地区", "昆玉市", "阿勒泰地区", "克拉玛依市", "石河子市", "昌吉回族自治州", "五家渠市", "巴音郭楞蒙古自治州", "喀什地区", "伊犁哈萨克自治州", "阿克苏地区", "乌鲁木齐市", "阿拉尔市", "图木舒克市", "克孜勒苏柯尔克孜自治州", "哈密市", "吐鲁番市"})
            Case "湖北省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "十堰市", "荆门市", "襄阳市", "黄冈市", "宜昌市", "武汉市", "天门市", "孝感市", "潜江市", "恩施土家族苗族自治州", "仙桃市", "咸宁市", "荆州市", "神农架林区", "随州市", "鄂州市", "黄石市"})
            Case "辽宁省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "葫芦岛市", "大连市", "锦州市", "丹东市", "抚顺市", "沈阳市", "铁岭市", "营口市", "朝阳市", "辽阳市", "鞍山市", "阜新市", "盘锦市", "本溪市"})
            Case "山东省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "烟台市", "威海市", "莱芜市", "青岛市", "淄博市", "聊城市", "日照市", "临沂市", "潍坊市", "济南市", "东营市", "滨州市", "枣庄市", "济宁市", "泰安市", "德州市", "菏泽市"})
                Exit Select
            Case "陕西省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "商洛市", "汉中市", "西安市", "铜川市", "榆林市", "安康市", "延安市", "渭南市", "咸阳市", "宝鸡市"})
            Case "上海市"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "上海城区"})
            Case "贵州省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "遵义市", "铜仁市", "六盘水市", "黔东南苗族侗族自治州", "安顺市", "黔南布依族苗族自治州", "黔西南布依族苗族自治州", "毕节市", "贵阳市"})
            Case "西藏自治区"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "昌都市", "那曲市", "拉萨市", "日喀则市", "山南市", "林芝市", "阿里地区"})
            Case "安徽省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "阜阳市", "淮北市", "池州市", "铜陵市", "马鞍山市", "亳州市", "蚌埠市", "滁州市", "安庆市", "六安市", "芜湖市", "黄山市", "宣城市", "淮南市", "合肥市", "宿州市"})
            Case "福建省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "宁德市", "福州市", "龙岩市", "莆田市", "泉州市", "厦门市", "漳州市", "南平市", "三明市"})
            Case "湖南省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "岳阳市", "益阳市", "衡阳市", "娄底市", "长沙市", "张家界市", "怀化市", "湘西土家族苗族自治州", "常德市", "株洲市", "邵阳市", "湘潭市", "永州市", "郴州市"})
            Case "海南省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "定安县", "屯昌县", "临高县", "昌江黎族自治县", "白沙黎族自治县", "东方市", "琼海市", "琼中黎族苗族自治县", "万宁市", "五指山市", "陵水黎族自治县", "保亭黎族苗族自治县", "乐东黎族自治县", "文昌市", "儋州市", "三沙市", "澄迈县", "三亚市", "海口市"})
            Case "江苏省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "连云港市", "宿迁市", "南京市", "镇江市", "南通市", "无锡市", "淮安市", "徐州市", "常州市", "盐城市", "苏州市", "泰州市", "扬州市"})
            Case "青海省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "海东市", "海南藏族自治州", "海西蒙古族藏族自治州", "玉树藏族自治州", "黄南藏族自治州", "果洛藏族自治州", "西宁市", "海北藏族自治州"})
            Case "广西壮族自治区"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "贵港市", "百色市", "桂林市", "钦州市", "北海市", "柳州市", "河池市", "来宾市", "南宁市", "崇左市", "防城港市", "梧州市", "贺州市", "玉林市"})
            Case "宁夏回族自治区"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "固原市", "中卫市", "银川市", "石嘴山市", "吴忠市"})
            Case "江西省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "景德镇市", "新余市", "鹰潭市", "抚州市", "九江市", "赣州市", "上饶市", "南昌市", "宜春市", "萍乡市", "吉安市"})
            Case "浙江省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "舟山市", "宁波市", "台州市", "嘉兴市", "衢州市", "温州市", "金华市", "丽水市", "杭州市", "绍兴市", "湖州市"})
            Case "河北省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "唐山市", "承德市", "廊坊市", "沧州市", "衡水市", "秦皇岛市", "保定市", "石家庄市", "邯郸市", "邢台市", "张家口市"})
            Case "香港特别行政区"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "北区", "大埔区", "西贡区", "沙田区", "屯门区", "黄大仙区", "九龙城区", "深水埗区", "观塘区", "油尖旺区", "离岛区", "东区", "中西区", "湾仔区", "南区", "元朗区", "荃湾区", "葵青区"})
            ' This province adds no items, so the city box is left empty.
            Case "台湾省"
            Case "澳门特别行政区"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "花王堂区", "望德堂区", "嘉模堂区", "圣方济各堂区", "花地玛堂区", "路凼填海区", "风顺堂区", "大堂区"})
            Case "甘肃省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "嘉峪关市", "酒泉市", "金昌市", "兰州市", "平凉市", "定西市", "白银市", "天水市", "武威市", "陇南市", "庆阳市", "甘南藏族自治州", "临夏回族自治州", "张掖市"})
            Case "四川省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "广元市", "南充市", "巴中市", "德阳市", "绵阳市", "成都市", "广安市", "达州市", "遂宁市", "资阳市", "眉山市", "内江市", "乐山市", "自贡市", "泸州市", "宜宾市", "凉山彝族自治州", "攀枝花市", "阿坝藏族羌族自治州", "雅安市", "甘孜藏族自治州"})
            Case "吉林省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "吉林市", "长春市", "白城市", "松原市", "辽源市", "四平市", "延边朝鲜族自治州", "白山市", "通化市"})
            Case "云南省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "昭通市", "曲靖市", "红河哈尼族彝族自治州", "怒江傈僳族自治州", "西双版纳傣族自治州", "玉溪市", "大理白族自治州", "丽江市", "迪庆藏族自治州", "文山壮族苗族自治州", "保山市", "普洱市", "昆明市", "楚雄彝族自治州", "临沧市", "德宏傣族景颇族自治州"})
            Case "山西省"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "阳泉市", "临汾市", "运城市", "长治市", "太原市", "朔州市", "晋城市", "忻州市", "晋中市", "吕梁市", "大同市"})
            Case "重庆市"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "重庆郊县", "重庆城区"})
            Case "天津市"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "天津城区"})
            Case "北京市"
                Me.ComBox_MapTypeC.Items.AddRange(New Object() {"-", "北京城区"})
        End Select
        ' The same assign-then-ResolveAreaType sequence appears in the city and country handlers.
        ' This keeps the shared fields in step with the boxes whenever the selection changes.
        MapType = ComBox_MapType.Text
        MapTypeC = ComBox_MapTypeC.Text
        MapTypeQ = ComBox_MapTypeQ.Text
        ResolveAreaType()
    End Sub

    ''' <summary>
    ''' "中国" enables province and city choice. Any other entry is treated as a single country whose
    ''' selection is saved at once.
    ''' </summary>
    Private Sub ComBox_MapType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComBox_MapType.SelectedIndexChanged
        If Me.ComBox_MapType.Text = "中国" Then
            Btn_GetSubNames.Visible = False

            Me.ComBox_MapTypeC.Enabled = True
            Me.ComBox_MapTypeQ.Enabled = True

            MapType = ComBox_MapType.Text
            MapTypeC = ComBox_MapTypeC.Text
            MapTypeQ = ComBox_MapTypeQ.Text
            ResolveAreaType()
        Else
            Btn_GetSubNames.Visible = True

            ' For a non-China map, the choice goes to strcommonParamter, the label and D3 without
            ' pressing Btn_Summit. This uses the Sheet field, which Load assigns before it sets
            ' ComBox_MapType.Text.
            strcommonParamter = ComBox_MapType.Text
            Lbl_Selected.Text = ComBox_MapType.Text
            Sheet.Range("D3").Value = ComBox_MapType.Text

            Me.ComBox_MapTypeC.Enabled = False
            Me.ComBox_MapTypeQ.Enabled = False
            ' Province and city only apply to China, so they are reset to "-" and locked.
            Me.ComBox_MapTypeC.Text = "-"
            Me.ComBox_MapTypeQ.Text = "-"

        End If

    End Sub

    ''' <summary>
    ''' Commits the current selection to D3 and strcommonParamter.
    ''' </summary>
    Private Sub Btn_Summit_Click(sender As Object, e As EventArgs) Handles Btn_Summit.Click
        Sheet = ExcelApp.ActiveSheet
        If Me.ComBox_MapType.Text = "中国" Then
            ' For China the parameter joins Typen, Typem and Typel with "$". D3 and the label show
            ' only Typel with every "$" removed.
            strcommonParamter = Typen & "$" & Typem & "$" & Typel

            Sheet.Range("D3").Value = Typel.Replace("$", "")
            Lbl_Selected.Text = Typel.Replace("$", "")
        Else
            Sheet.Range("D3").Value = ComBox_MapType.Text
            ' Reads back D3's displayed text, so the parameter is whatever the cell shows after
            ' Excel formats the value.
            strcommonParamter = CStr(Sheet.Range("D3").Text)
            Lbl_Selected.Text = ComBox_MapType.Text
        End If
    End Sub

    Private Sub ComBox_MapTypeC_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles ComBox_MapTypeC.SelectedIndexChanged
        MapType = ComBox_MapType.Text
        MapTypeC = ComBox_MapTypeC.Text
        MapTypeQ = ComBox_MapTypeQ.Text
        ResolveAreaType()
    End Sub

    Private Sub tbl_Region_Closed(sender As Object, e As FormClosedEventArgs) Handles Me.Closed
        ' Cleared on close and set to True only at the end of a full Load, so it reflects whether
        ' the form is open.
        tblRegionStatus = False
    End Sub

    ''' <summary>
    ''' Adds each top-level key of the JSON object to the country box. On a read or parse failure it
    ''' shows the error and leaves the list as it was.
    ''' </summary>
    Private Sub LoadMapList0()
        Dim Rw As Integer = 5
        Try
            Dim regionsText As String = My.Computer.FileSystem.ReadAllText(FilePath & "\regeions.ini")
            Dim json As JObject = Newtonsoft.Json.JsonConvert.DeserializeObject(regionsText)
            For Each child As KeyValuePair(Of String, JToken) In json
                ComBox_MapType.Items.Add(child.Key.ToString)
                Rw = Rw + 1
            Next
        Catch ex As Exception
            MsgBox("Error: " & vbCrLf & ex.Message, vbOKOnly, "DataMap For Excel")
        End Try
    End Sub

    Private Sub Btn_GetSubNames_Click(sender As Object, e As EventArgs) Handles Btn_GetSubNames.Click
        ' The checks run in order: cell editing blocks the action, and an empty D3 means no region
        ' has been saved yet.
        Sheet = ExcelApp.ActiveSheet
        ' 如果在编辑状态，不能允许操作
        If DataMapAddin.CurrentInstance.IsEditing Then
            MsgBox("当Excel单元格处于编辑状态，无法执行操作！", vbOKOnly, "DataMap For Excel")
            Exit Sub
        End If
        If Sheet.Range("D3").Text = "" Then
            MsgBox("需要先保存选择的区域", vbOKOnly, "DataMap For Excel")
            Exit Sub
        End If
        LoadRegeions()
        ' The form closes even when LoadRegeions returned early or showed an error.
        Close()
    End Sub

    ''' <summary>
    ''' Writes the JSON array stored under strcommonParamter into column A, one element per row
    ''' starting at A5.
    ''' </summary>
    Private Sub LoadRegeions()
        Dim Rw As Integer = 5
        Try
            ' CountA counts every non-blank cell in column A, rows 1–4 included, and the count is
            ' used as the last row to clear. For example, four filled header cells plus names in
            ' A5:A14 give 14, so A5:A14 is cleared.
            Dim Rw0 As Integer = CInt(ExcelApp.WorksheetFunction.CountA(Sheet.Range("A:A")))
            If strcommonParamter = "" Then
                Exit Sub
            End If
            ' A parameter whose first character's code is below "A", such as a digit or "$", ends
            ' the method silently.
            If Asc(Strings.Left(strcommonParamter, 1)) < Asc("A") Then
                Exit Sub
            End If
            ' More than four non-blank cells means data exists beyond the header rows. Cancel
            ' leaves column A untouched and writes nothing.
            If Rw0 > 4 Then
                Dim answer = MsgBox("当前A列（从第5行开始，包含数据，是否清空当前内容？", vbOKCancel, "Datamap For Excel")
                If answer = vbOK Then
                    Sheet.Range("A5:A" & Rw0).ClearContents()
                Else
                    Exit Sub
                End If
            End If
            Dim regionsText As String = My.Computer.FileSystem.ReadAllText(FilePath & "\regeions.ini")
            Dim json As JObject = Newtonsoft.Json.JsonConvert.DeserializeObject(regionsText)
            ' If the key is missing from the JSON, the lookup yields no token and the loop fails
            ' into the error message box.
            For Each child In json(strcommonParamter)
                Sheet.Range("A" & Rw).Value = child.ToString
                Rw = Rw + 1
            Next
        Catch ex As Exception
            MsgBox("Error:  " & vbCrLf & ex.Message, vbOKOnly, "DataMap For Excel")
        End Try
    End Sub

    ''' <summary>
    ''' Validates the active sheet's template, fills the country list and restores the previous
    ''' selection from D3.
    ''' </summary>
    Private Sub tbl_Region_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim iScreenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim iScreenHeight As Integer = Screen.PrimaryScreen.Bounds.Height
        ' Places the form's left edge at the horizontal centre of the primary screen, 240 pixels
        ' from the top.
        Me.Location = New Point(iScreenWidth / 2, 240)
        Sheet = ExcelApp.ActiveSheet
        Dim savedArea As String = Sheet.Range("D3").Text
        '确保当前的工作表是符合要求的
        If Sheet.Range("B3").Text = "" Then
            MsgBox("找不到数据模板ID", vbOKOnly, "Datamap For Excel")
            Me.Close()
            Exit Sub
        End If
        If Strings.Left(ExcelApp.Range("B3").Text, 2) <> "NF" Then
            MsgBox("数据模板类型 " & ExcelApp.Range("B3").Text & " 与当前绘图区内容（eCharts地图）不匹配，无法执行!", vbOKOnly, "Datamap For Excel")
            Me.Close()
            Exit Sub
        End If
        Try
            ' An empty FilePath leaves the sub from inside the Try. ResolveAreaType is skipped and
            ' tblRegionStatus stays unchanged.
            If FilePath = "" Then
                Exit Sub
            End If
            Call LoadMapList0()
            Lbl_Selected.Text = strcommonParamter
            ' An empty D3 leaves the country box unset. A first character at or above "A" is taken
            ' as a saved non-China country and locks the sub-boxes. Anything else selects "中国".
            If savedArea = "" Then
            ElseIf Asc(Strings.Left(savedArea, 1)) >= Asc("A") Then
                Me.ComBox_MapType.Text = savedArea
                Me.ComBox_MapTypeQ.Enabled = False
                Me.ComBox_MapTypeC.Enabled = False
            Else
                Me.ComBox_MapType.Text = "中国"
            End If
            ' Selecting index 0 fires the province handler, which fills the city list for the
            ' first province. The city text is then set to "-". Any exception in this block is
            ' ignored, so ResolveAreaType still runs.
            Me.ComBox_MapTypeQ.SelectedIndex = 0
            Me.ComBox_MapTypeC.SelectedText = "-"
        Catch ex As Exception

        End Try
        Call ResolveAreaType()
        tblRegionStatus = True
    End Sub

End Class
