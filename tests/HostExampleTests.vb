Imports System.IO

' The host example (stubs/Host, README's start) run as a user runs it: commands typed on its
' standard input, and what it printed.
Public Class HostExampleTests

    ''' <summary>
    ''' Writes a three-line CSV whose third row holds the template ID GA001. Starts the host under
    ''' mono from the stubs folder that mirrors the test's own bin path. Types the commands plus a
    ''' final quit, and returns the printed lines with empty ones dropped.
    ''' </summary>
    Private Shared Function Session(ParamArray commands As String()) As String()
        Dim csv = Path.GetTempFileName()
        File.WriteAllText(csv, "t" & vbLf & "s" & vbLf & "ID,GA001" & vbLf)
        Dim exe = AppDomain.CurrentDomain.BaseDirectory.Replace(Path.Combine("tests", "bin"), Path.Combine("stubs", "Host", "bin"))
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(exe, "DataMap.Host.exe") & """ """ & csv & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using host = Process.Start(start)
            host.StandardInput.Write(String.Join(vbLf, commands) & vbLf & "quit" & vbLf)
            ' Closing standard input after quit gives the host end of input, so ReadToEnd can
            ' finish.
            host.StandardInput.Close()
            ' Output is read to the end before WaitForExit, so the host never blocks on a full
            ' output pipe.
            Dim printed = host.StandardOutput.ReadToEnd()
            host.WaitForExit()
            Return printed.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    <Fact>
    Public Sub Formula_CallsTheRegisteredFunctionIntoTheCell()
        Dim printed = Session("formula H2 =STR_SPLIT(""a,b,c"","","",1)", "print H2", "formula H3 =NOPE(1)")
        ' The host prints ready first, then one ok: line per accepted command. print H2 shows the
        ' cell's value, here 未登录. The unknown NOPE gets an error line instead of ok.
        Assert.Equal({"ready", "ok: formula H2 =STR_SPLIT(""a,b,c"","","",1)", "未登录", "error: no registered function NOPE"}, printed)
    End Sub

    <Fact>
    Public Sub Set_PicksTheColourOfAColourPicker()
        Dim printed = Session("select H6", "click Btn_SetColor", "set ColorSelect.ColorPick_MapColor #FF8000", "press ColorSelect.Btn_InExcelCol", "print H6:I6",
                              "set ColorSelect.ColorPick_MapColor #80FF8000", "print H6")
        ' #FF8000 goes into H6 as text, and Btn_InExcelCol puts its Excel value 33023 (0x0080FF,
        ' blue-green-red order) into I6. The alpha 0x80 of #80FF8000 turns the text into rgba with
        ' 0.5.
        Assert.Equal({"#FF8000" & vbTab & "33023", "rgba(255,128, 0,0.5)"}, printed.Where(Function(line) Not line.StartsWith("ok: ") And line <> "ready"))
    End Sub
End Class
