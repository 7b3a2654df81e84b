Imports System.Reflection
Imports Excel = Microsoft.Office.Interop.Excel

' Starts the add-in the way the host does (stubs/Host): the replacement services with the setting
' that points the code's remote hosts at them, an Excel application with one sheet, and the module
' made from its ProgId, handed the application and initialised.
Public Module Addin
    Public Function Start() As DataMap.DataMapAddin
        DataMap.Services.ReplacementServices.Start()
        ' A fresh load of the add-in: moduleMap's globals back to their initial values.
        Dim globals = GetType(DataMap.DataMapAddin).Assembly.GetType("DataMap.moduleMap")
        For Each field In globals.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
            If Not field.IsLiteral AndAlso Not field.IsInitOnly Then field.SetValue(Nothing, Nothing)
        Next
        globals.TypeInitializer.Invoke(Nothing, Nothing)
        Dim addinModule As DataMap.DataMapAddin = CreateObject("DataMap.AddinModule")
        addinModule.ConnectHost(New Excel.Application())
        addinModule.RaiseAddinInitialize()
        Return addinModule
    End Function

    ' The active sheet, filled from rows of cells starting at A1 (Nothing leaves a cell empty).
    Public Function Sheet(addinModule As DataMap.DataMapAddin, ParamArray rows As Object()()) As Excel.Worksheet
        Dim ws As Excel.Worksheet = addinModule.ExcelApp.ActiveSheet
        For r = 0 To rows.Length - 1
            For c = 0 To rows(r).Length - 1
                If rows(r)(c) IsNot Nothing Then ws.Cells(r + 1, c + 1).Value = rows(r)(c)
            Next
        Next
        Return ws
    End Function

    ' A fresh resource folder, set as the add-in's FilePath (as Login's folder button leaves it).
    Public Function ResourceFolder() As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "datamap-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        DataMap.moduleMap.FilePath = folder
        Return folder
    End Function

    ' An EMF file: EMR_HEADER (88 bytes); per member in order an EMR_POLYGON16 triangle (Nothing) or an
    ' EMR_EXTTEXTOUTW record with the text; EMR_EOF.
    Public Function Emf(ParamArray members As String()) As Byte()
        Using stream As New IO.MemoryStream(), w As New IO.BinaryWriter(stream)
            For Each v In {Imaging.EmfPlusRecordType.EmfHeader, 88, 0, 0, 30, 30, 0, 0, 800, 800, &H464D4520, &H10000, 0, members.Length + 2, 1, 0, 0, 0, 1024, 768, 320, 240}
                w.Write(v)
            Next
            For Each label In members
                If label Is Nothing Then
                    w.Write(Imaging.EmfPlusRecordType.EmfPolygon16) : w.Write(40) : w.Write(0) : w.Write(0) : w.Write(30) : w.Write(30) : w.Write(3)
                    For Each v As Short In {0, 0, 30, 0, 10, 30}
                        w.Write(v)
                    Next
                Else
                    Dim chars = Text.Encoding.Unicode.GetBytes(label), size = 76 + ((chars.Length + 3) \ 4) * 4
                    For Each v In {Imaging.EmfPlusRecordType.EmfExtTextOutW, size, 0, 0, 30, 30, 1, 0, 0, 10, 10, label.Length, 76, 0, 0, 0, 30, 30, 0}
                        w.Write(v)
                    Next
                    w.Write(chars)
                    w.Write(New Byte(size - 77 - chars.Length) {})
                End If
            Next
            For Each v In {Imaging.EmfPlusRecordType.EmfEof, 20, 0, 16, 20}
                w.Write(v)
            Next
            stream.Position = 48
            w.Write(CInt(stream.Length))
            Return stream.ToArray()
        End Using
    End Function

    ' Calls one of the add-in's own (private) members by name, as the code inside it does.
    Public Function Run(target As Object, name As String, ParamArray args As Object()) As Object
        Try
            Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function
End Module

' The user's part while the code under test shows message boxes or modal forms: a WinForms timer
' on the test's thread keeps ticking inside their modal loops. Each message box is recorded as
' "caption: text" and answered with Answer; each queued step runs once its form is open.
Public Class User
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    Private ReadOnly steps As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private WithEvents ticker As New Timer With {.Interval = 20, .Enabled = True}

    ' Runs the step on the open form named formName, after the steps queued before it.
    Public Sub OnForm(formName As String, stepOnForm As Action(Of Form))
        steps.Enqueue(New KeyValuePair(Of String, Action(Of Form))(formName, stepOnForm))
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs) Handles ticker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" AndAlso f.Visible Then
                Dim text = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
                Messages.Add(f.Text & ": " & text)
                f.DialogResult = Answer
                f.Close()
                Return
            End If
        Next
        If steps.Count = 0 Then Return
        Dim target = Application.OpenForms(steps.Peek().Key)
        If target IsNot Nothing AndAlso target.Visible Then steps.Dequeue().Value.Invoke(target)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Dispose()
    End Sub
End Class
