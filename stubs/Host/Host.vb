' The host example: does Excel's part for the DataMap add-in. It fills the Excel stand-in's worksheet
' from a CSV file, starts the replacement services, loads the add-in by its ProgId as Excel does, and
' runs the commands typed on standard input (see README.md) on the UI thread.
Imports System.Collections.Concurrent
Imports System.Globalization
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports Microsoft.VisualBasic.FileIO
Imports Newtonsoft.Json.Linq
Imports AddinExpress.MSO
Imports EO.WebBrowser
Imports Excel = Microsoft.Office.Interop.Excel

Module Host
    Private Const AnyMember As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance
    Private ReadOnly typed As New ConcurrentQueue(Of String)
    ' The page's answers given with "answer": text in the script, and the value returned.
    Private ReadOnly answers As New List(Of KeyValuePair(Of String, Object))
    Private ReadOnly printedBoxes As New HashSet(Of Form)
    Private app As Excel.Application
    Private sheet As Excel.Worksheet
    Private addin As DataMap.DataMapAddin
    Private xll As ADXXLLModule
    Private csvFile As String
    Private ui As Control

    Sub Main(args As String())
        Console.InputEncoding = New UTF8Encoding(False)
        Console.OutputEncoding = New UTF8Encoding(False)
        csvFile = args(0)
        app = New Excel.Application()
        sheet = app.ActiveSheet
        LoadCsv()
        DataMap.Services.ReplacementServices.Start()
        WebView.PageHook = AddressOf PageAnswer

        ' Commands are posted to this control's thread: a command that opens a modal form or a MsgBox
        ' then runs in its nested message loop, where the timer still ticks and posts the next line.
        ui = New Control()
        Dim handle As IntPtr = ui.Handle ' creates the window that BeginInvoke posts to
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
        Dim reader As New Thread(AddressOf ReadInput) With {.IsBackground = True}
        reader.Start()
        ui.BeginInvoke(New MethodInvoker(AddressOf LoadAddin))
        Application.Run(New ApplicationContext())
    End Sub

    ' Row 1 of the CSV is sheet row 1; fields that read as numbers become Double.
    Private Sub LoadCsv()
        Using parser As New TextFieldParser(csvFile, Encoding.UTF8)
            parser.SetDelimiters(",")
            parser.HasFieldsEnclosedInQuotes = True
            Dim r As Integer = 0
            While Not parser.EndOfData
                Dim fields As String() = parser.ReadFields()
                r += 1
                For c As Integer = 1 To fields.Length
                    If fields(c - 1) <> "" Then sheet.Cells(r, c).Value = CellValue(fields(c - 1))
                Next
            End While
        End Using
    End Sub

    Private Function CellValue(text As String) As Object
        Dim d As Double
        If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
        Return If(text = "", Nothing, text)
    End Function

    ' As Excel loads it: by ProgId, then the Application, then AddinInitialize (ThisAddIn_Startup);
    ' then the XLL module, whose class has no ProgId, by its full name. Mono's CreateObject finds a
    ' class by its ProgIdAttribute or name among the loaded assemblies, so DataMap.dll is loaded first.
    Private Sub LoadAddin()
        Try
            Dim unused As Assembly = GetType(DataMap.DataMapAddin).Assembly
            addin = CreateObject("DataMap.AddinModule")
            addin.ConnectHost(app)
            addin.RaiseAddinInitialize()
            xll = CreateObject("DataMap.gisFormula")
            Console.WriteLine("ready")
        Catch ex As Exception
            Console.WriteLine("error: " & Innermost(ex).Message)
        End Try
    End Sub

    Private Sub ReadInput()
        Dim line As String
        Do
            line = Console.ReadLine()
            If line Is Nothing Then line = "quit"
            typed.Enqueue(line)
        Loop Until line = "quit"
    End Sub

    ' Prints each MsgBox once when it opens, and posts one typed line per tick.
    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In OpenForms()
            If IsMsgBox(f) AndAlso printedBoxes.Add(f) Then Console.WriteLine("msgbox " & BoxText(f))
        Next
        Dim line As String = Nothing
        If addin IsNot Nothing AndAlso typed.TryDequeue(line) Then ui.BeginInvoke(New Action(Of String)(AddressOf RunCommand), line)
    End Sub

    Private Sub RunCommand(line As String)
        Dim words As String() = line.Trim().Split(New Char() {" "c}, 2)
        Dim cmd As String = words(0)
        Dim rest As String = If(words.Length > 1, words(1).Trim(), "")
        Dim parts As String() = rest.Split(New Char() {" "c}, 2)
        Dim first As String = parts(0)
        Dim tail As String = If(parts.Length > 1, parts(1).Trim(), "")
        Try
            Select Case cmd
                Case ""
                    Return
                Case "click"
                    Member(addin, rest).Click()
                Case "gallery"
                    Member(addin, first).SelectItem(CInt(tail))
                Case "state"
                    Dim c As Object = Member(addin, rest)
                    Dim shown = From n In {"Caption", "Visible", "Enabled", "Pressed", "SelectedItemIndex"}
                                Let p = c.GetType().GetProperty(n) Where p IsNot Nothing Select n & "=" & CStr(p.GetValue(c))
                    Console.WriteLine(rest & ": " & String.Join(", ", shown))
                    Return
                Case "select"
                    ' A shape's name selects that shape (such as an inserted map); anything else is a range.
                    Dim shape As Excel.Shape = sheet.Shapes.Cast(Of Excel.Shape)().FirstOrDefault(Function(sh) sh.Name = rest)
                    If shape IsNot Nothing Then
                        shape.Select()
                        Exit Select
                    End If
                    Dim target As Excel.Range = sheet.Range(rest)
                    target.Select()
                    For Each comp As Object In addin.GetContainer().Components
                        If TypeOf comp Is ADXExcelAppEvents Then CType(comp, ADXExcelAppEvents).RaiseSheetSelectionChange(sheet, target)
                    Next
                Case "type"
                    sheet.Range(first).Value = CellValue(tail)
                Case "formula"
                    ' As Excel calls a worksheet function typed into a cell, =NAME(arguments): the function
                    ' a descriptor of the XLL module registers, in its XLLContainer, with the arguments as
                    ' JSON values; the result is the cell's value.
                    Dim open As Integer = tail.IndexOf("("c)
                    If Not tail.StartsWith("=") OrElse open < 0 OrElse Not tail.EndsWith(")") Then Throw New Exception("expected =NAME(arguments)")
                    Dim name As String = tail.Substring(1, open - 1).Trim()
                    Dim descriptor As ADXExcelFunctionDescriptor = xll.GetContainer().Components.OfType(Of ADXExcelFunctionDescriptor)().FirstOrDefault(Function(d) String.Equals(d.FunctionName, name, StringComparison.OrdinalIgnoreCase))
                    If descriptor Is Nothing Then Throw New Exception("no registered function " & name)
                    Dim fn As MethodInfo = xll.GetType().GetNestedType("XLLContainer", BindingFlags.Public Or BindingFlags.NonPublic).GetMethod(descriptor.FunctionName)
                    Dim args As Object() = FromJson(JToken.Parse("[" & tail.Substring(open + 1, tail.Length - open - 2) & "]"))
                    Dim parameters As ParameterInfo() = fn.GetParameters()
                    For i As Integer = 0 To args.Length - 1
                        args(i) = Convert.ChangeType(args(i), parameters(i).ParameterType, CultureInfo.InvariantCulture)
                    Next
                    sheet.Range(first).Value = fn.Invoke(Nothing, args)
                Case "call"
                    Dim args As Object() = FromJson(JToken.Parse(If(tail = "", "[]", tail)))
                    Dim view As WebView = Views().FirstOrDefault(Function(v) v.InvokeJSFunction(first, args))
                    If view Is Nothing Then Throw New Exception("no web view has the function " & first)
                Case "answer"
                    answers.RemoveAll(Function(a) a.Key = first)
                    answers.Add(New KeyValuePair(Of String, Object)(first, AnswerValue(tail)))
                Case "scripts"
                    Dim view As WebView = Views().FirstOrDefault()
                    If view Is Nothing Then Throw New Exception("no web view")
                    Console.WriteLine("url: " & view.Url)
                    For i As Integer = 0 To view.Scripts.Count - 1
                        Console.WriteLine("script " & (i + 1) & ": " & view.Scripts(i))
                    Next
                    Return
                Case "forms"
                    For Each f As Form In OpenForms()
                        Console.WriteLine(If(IsMsgBox(f), "msgbox " & BoxText(f), "form " & f.Name & " [" & f.Text & "]" & If(f.Visible, "", " hidden")))
                    Next
                    Return
                Case "set"
                    SetControl(FindControl(first), tail)
                Case "get"
                    Dim c As Control = FindControl(rest)
                    Dim p As PropertyInfo = If(c.GetType().GetProperty("Value"), If(c.GetType().GetProperty("Checked"), c.GetType().GetProperty("Text")))
                    Console.WriteLine(rest & ": " & CStr(p.GetValue(c)))
                    Return
                Case "press"
                    ' OnClick as a press does; PerformClick would do nothing for a button on a tab page not shown.
                    Dim c As Control = FindControl(rest)
                    c.GetType().GetMethod("OnClick", AnyMember, Nothing, {GetType(EventArgs)}, Nothing).Invoke(c, {EventArgs.Empty})
                Case "msgbox"
                    Dim box As Form = OpenForms().LastOrDefault(AddressOf IsMsgBox)
                    If box Is Nothing Then Throw New Exception("no message box is open")
                    box.DialogResult = [Enum].Parse(GetType(DialogResult), rest, True)
                    box.Close()
                Case "close"
                    FindForm(rest).Close()
                Case "file"
                    ' Mono shows a file or folder dialog as an unnamed form whose owner is the dialog: the
                    ' name is typed into its file name box and its Save/Open button pressed, or the
                    ' folder chosen and OK pressed.
                    Dim box As Form = OpenForms().LastOrDefault(Function(f) TypeOf DialogOf(f) Is FileDialog OrElse TypeOf DialogOf(f) Is FolderBrowserDialog)
                    If box Is Nothing Then Throw New Exception("no file dialog is open")
                    If TypeOf DialogOf(box) Is FolderBrowserDialog Then
                        CType(DialogOf(box), FolderBrowserDialog).SelectedPath = rest
                        box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                        Exit Select
                    End If
                    Dim dialog As FileDialog = DialogOf(box)
                    CType(GetType(FileDialog).GetField("fileNameComboBox", AnyMember).GetValue(dialog), ComboBox).Text = rest
                    Dim save As Button = GetType(FileDialog).GetField("openSaveButton", AnyMember).GetValue(dialog)
                    save.GetType().GetMethod("OnClick", AnyMember, Nothing, {GetType(EventArgs)}, Nothing).Invoke(save, {EventArgs.Empty})
                Case "shapes"
                    ' The sheet's shapes as the user sees them: each name and fill colour, a group's members
                    ' indented, with a text box's text; then the selected shapes.
                    For Each shape As Excel.Shape In sheet.Shapes
                        Console.WriteLine(shape.Name & " " & shape.Fill.ForeColor.RGB)
                        Dim members As IEnumerable = New Excel.Shape() {}
                        Try
                            members = shape.GroupItems
                        Catch ex As InvalidOperationException
                        End Try
                        For Each member As Excel.Shape In members
                            Dim label As String = member.TextFrame.Characters().Text
                            Console.WriteLine("  " & member.Name & " " & member.Fill.ForeColor.RGB & If(label Is Nothing, "", " " & label))
                        Next
                    Next
                    If TypeOf app.Selection Is Excel.DrawingObjects Then Console.WriteLine("selected: " & String.Join(", ", From sh As Excel.Shape In CType(app.Selection, Excel.DrawingObjects).ShapeRange Select sh.Name))
                    Return
                Case "print"
                    Dim r As Excel.Range = sheet.Range(rest)
                    For i As Integer = 1 To r.Rows.Count
                        Console.WriteLine(String.Join(vbTab, From j In Enumerable.Range(1, r.Columns.Count) Select CStr(r(i, j).Text)))
                    Next
                    Return
                Case "save"
                    Dim used As Excel.Range = sheet.UsedRange
                    Dim file As String = If(rest = "", csvFile, rest)
                    Dim lines As New List(Of String)
                    For i As Integer = 1 To used.Rows.Count
                        lines.Add(String.Join(",", From j In Enumerable.Range(1, used.Columns.Count) Select CsvField(used(i, j).Value)))
                    Next
                    IO.File.WriteAllLines(file, lines, New UTF8Encoding(False))
                Case "quit"
                    Environment.Exit(0)
                Case Else
                    Throw New Exception("unknown command " & cmd)
            End Select
            Console.WriteLine("ok: " & line)
        Catch ex As Exception
            Console.WriteLine("error: " & Innermost(ex).Message)
        End Try
    End Sub

    ' A ribbon control (or other member) of the module by its field or WithEvents property name.
    Private Function Member(obj As Object, name As String) As Object
        Dim p As PropertyInfo = obj.GetType().GetProperty(name, AnyMember)
        If p IsNot Nothing Then Return p.GetValue(obj)
        Dim f As FieldInfo = obj.GetType().GetField(name, AnyMember)
        If f IsNot Nothing Then Return f.GetValue(obj)
        Throw New Exception("no member " & name)
    End Function

    ' The module's WebBrowser, then every web view held by an open form.
    Private Function Views() As List(Of WebView)
        Dim list As New List(Of WebView)
        If addin.WebBrowser IsNot Nothing Then list.Add(addin.WebBrowser)
        For Each f As Form In OpenForms()
            For Each fi As FieldInfo In f.GetType().GetFields(AnyMember)
                Dim v As WebView = If(fi.FieldType Is GetType(WebView), fi.GetValue(f), Nothing)
                If v IsNot Nothing AndAlso Not list.Contains(v) Then list.Add(v)
            Next
        Next
        Return list
    End Function

    Private Function PageAnswer(view As WebView, script As String) As Object
        For i As Integer = answers.Count - 1 To 0 Step -1
            If script.Contains(answers(i).Key) Then Return answers(i).Value
        Next
        Return Nothing
    End Function

    Private Function AnswerValue(text As String) As Object
        Try
            Return FromJson(JToken.Parse(text))
        Catch ex As Exception
            Return text
        End Try
    End Function

    ' JSON as the page passes it: an array becomes a nested Object().
    Private Function FromJson(t As JToken) As Object
        Select Case t.Type
            Case JTokenType.Array : Return t.Select(AddressOf FromJson).ToArray()
            Case JTokenType.Integer : Return t.ToObject(Of Integer)()
            Case JTokenType.Float : Return t.ToObject(Of Double)()
            Case JTokenType.Boolean : Return t.ToObject(Of Boolean)()
            Case JTokenType.String : Return t.ToObject(Of String)()
            Case JTokenType.Null, JTokenType.Undefined : Return Nothing
            Case Else : Return t.ToString(Newtonsoft.Json.Formatting.None)
        End Select
    End Function

    Private Function OpenForms() As Form()
        Return Application.OpenForms.Cast(Of Form)().ToArray()
    End Function

    Private Function DialogOf(f As Form) As Object
        Dim owner As FieldInfo = f.GetType().GetField("owner", AnyMember)
        Return If(owner Is Nothing, Nothing, owner.GetValue(f))
    End Function

    Private Function IsMsgBox(f As Form) As Boolean
        Return f.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm"
    End Function

    Private Function BoxText(f As Form) As String
        Return "[" & f.Text & "] " & CStr(f.GetType().GetField("msgbox_text", AnyMember).GetValue(f))
    End Function

    Private Function FindForm(name As String) As Form
        Dim f As Form = OpenForms().FirstOrDefault(Function(x) x.Name = name)
        If f Is Nothing Then Throw New Exception("no open form " & name)
        Return f
    End Function

    ' "Form.Control"
    Private Function FindControl(path As String) As Control
        Dim dot As Integer = path.IndexOf("."c)
        If dot < 0 Then Throw New Exception("expected Form.Control")
        Dim c As Control = FindForm(path.Substring(0, dot)).Controls.Find(path.Substring(dot + 1), True).FirstOrDefault()
        If c Is Nothing Then Throw New Exception("no control " & path)
        Return c
    End Function

    Private Sub SetControl(c As Control, value As String)
        If TypeOf c Is CheckBox Then
            CType(c, CheckBox).Checked = CBool(value)
        ElseIf TypeOf c Is RadioButton Then
            CType(c, RadioButton).Checked = CBool(value)
        ElseIf TypeOf c Is DevExpress.XtraEditors.ColorPickEdit Then
            ' #RRGGBB, or #AARRGGBB with the alpha first, picked as in the picker's dialog.
            Dim argb As Integer = Convert.ToInt32(value.TrimStart("#"c), 16)
            CType(c, DevExpress.XtraEditors.ColorPickEdit).Color = Color.FromArgb(If(value.Length = 7, argb Or &HFF000000, argb))
        ElseIf c.GetType().GetProperty("Value") IsNot Nothing Then
            Dim p As PropertyInfo = c.GetType().GetProperty("Value")
            p.SetValue(c, Convert.ChangeType(value, p.PropertyType, CultureInfo.InvariantCulture))
            ' A slider moved by the user also raises Scroll.
            If TypeOf c Is TrackBar Then c.GetType().GetMethod("OnScroll", AnyMember, Nothing, {GetType(EventArgs)}, Nothing).Invoke(c, {EventArgs.Empty})
        Else
            c.Text = value
        End If
    End Sub

    Private Function CsvField(v As Object) As String
        Dim s As String = Convert.ToString(v, CultureInfo.InvariantCulture)
        If s.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return s
        Return """" & s.Replace("""", """""") & """"
    End Function

    Private Function Innermost(ex As Exception) As Exception
        While TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing
            ex = ex.InnerException
        End While
        Return ex
    End Function
End Module
