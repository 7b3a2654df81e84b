Imports System
Imports System.Xml
Public Class register
    ''' <summary>
    ''' Countdown value shared by the two handlers: the SMS button handler sets it to 600, and each
    ''' timer tick shows it and then decrements it.
    ''' </summary>
    Dim tCount As Integer
    ''' <summary>
    ''' Runs all checks before any network call: network, an 11-digit phone number, a 6-character
    ''' SMS code, matching passwords, then a 6-digit password. Only the first failed check is
    ''' reported.
    ''' </summary>
    Private Sub Btn_Registor_Click(sender As Object, e As EventArgs) Handles Btn_Registor.Click
        Try
            If My.Computer.Network.IsAvailable = False Then
                MsgBox("计算机未能连接网络，DataMap For Excel 无法工作！", , "DataMap For Excel")
            Else
                If Len(TBox_MobileNum.Text) <> 11 Then
                    TBox_Info.Text = "请填写11位手机号码！"
                Else
                    If Len(TBox_MobileNum.Text) = 11 Then
                        ' Assigning a one-character string to an Integer throws for any non-digit,
                        ' so this loop checks that every character is a digit.
                        For i = 1 To Len(TBox_MobileNum.Text)
                            Dim acode As Integer
                            Try
                                acode = Mid(TBox_MobileNum.Text, i, 1)
                            Catch ex As Exception
                                TBox_Info.Text = "请填写11位手机号码！"
                                Exit Sub
                            End Try
                        Next

                    End If
                    If Len(TBox_SMSCode.Text) <> 6 Then
                        TBox_Info.Text = "请填写短信验证码！"
                    ElseIf TBox_PWD.Text <> TBox_PWDConfirm.Text Then
                        TBox_Info.Text = "两次填写密码不同，请重新填写！"
                    ElseIf Len(TBox_PWD.Text) = 6 Then
                        ' Uses the same per-character Integer conversion to reject a password that
                        ' is not all digits.
                        For i = 1 To Len(TBox_PWD.Text)
                            Dim acode As Integer
                            Try
                                acode = Mid(TBox_PWD.Text, i, 1)
                            Catch ex As Exception
                                MsgBox("密码仅支持6位数字！", , "DataMap For Excel")
                                TBox_PWD.Text = ""
                                Exit Sub
                            End Try
                        Next
                        If TBox_MobileNum.Text = "" Or TBox_PWD.Text = "" Or TBox_PWDConfirm.Text = "" Then
                            TBox_Info.Text = "各项信息均为必填项，不能为空！"
                            Exit Sub
                        End If
                        ' The register service returns XML, which is read directly from this URL
                        ' built with query parameters.
                        Dim reader = Xml.XmlReader.Create("http://service.example/datamap/user/register?userName=" & TBox_MobileNum.Text & "&password=" & TBox_PWD.Text & "&needAcode=1&aCode=" & TBox_SMSCode.Text)
                        Dim strXML As String = ""

                        ' Every text node is appended with a trailing "_", so a reply whose text
                        ' nodes are 1, ok and 30 becomes "1_ok_30_".
                        While reader.Read()
                            If (reader.NodeType = XmlNodeType.Text) Then
                                strXML = strXML + reader.Value + "_"
                            End If
                        End While
                        reader.Close()

                        Dim msgstate, timeleft, client As Integer
                        Dim msginfo As String
                        ' Fields are read by position: state, then message, then remaining days.
                        ' Splitting "1_ok_30_" gives state 1, message "ok" and 30 days. A reply
                        ' with fewer than three text nodes makes indexing throw, which the outer
                        ' Catch shows.
                        msgstate = CInt(Split(strXML, "_")(0))
                        msginfo = Split(strXML, "_")(1)
                        timeleft = CInt(Split(strXML, "_")(2))
                        ' A state of 0 means the registration failed, and only the server's
                        ' message is shown.
                        If msgstate = 0 Then
                            TBox_Info.Text = msginfo
                        Else
                            loginStatus = True
                            ' Changes the profile button's icon on the running add-in instance to
                            ' show that the user is logged in.
                            DataMapAddin.CurrentInstance.Btn_Profile.Glyph = My.Resources.Build_32x32
                            If CBox_AutoReg.Checked = True Then
                                SaveSetting("Datamap", "myProfile", "name", TBox_MobileNum.Text)
                                ' Prefixing "&H" makes the digits parse as hexadecimal, so
                                ' "123456" becomes 1193046, and that decimal text is what gets
                                ' saved.
                                SaveSetting("Datamap", "myProfile", "pwd", CStr(CType("&H" & TBox_PWD.Text, Long)))
                            End If
                            UserID = TBox_MobileNum.Text
                            TBox_Info.Text = msginfo & " 剩余使用天数： " & CStr(timeleft) & " 天,请关闭全部Excel再重新打开！"
                            ' Disables the button after a successful registration so it cannot be
                            ' submitted again from this form.
                            Me.Btn_Registor.Enabled = False
                        End If
                    Else
                        TBox_Info.Text = "请填写6位数字！"
                    End If
                End If
            End If
        Catch ex As Exception
            TBox_Info.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Validates the phone number the same way as registration, then asks the service to send a
    ''' code. On success, it locks the number field and starts the resend countdown.
    ''' </summary>
    Private Sub Btn_GetSMSCode_Click(sender As Object, e As EventArgs) Handles Btn_GetSMSCode.Click
        If My.Computer.Network.IsAvailable = False Then
            MsgBox("计算机未能连接网络，DataMap For Excel 无法工作！", , "DataMap For Excel")
        Else
            If Len(TBox_MobileNum.Text) <> 11 Then
                TBox_Info.Text = "请填写11位手机号码！"
            Else
                If Len(TBox_MobileNum.Text) = 11 Then
                    For i = 1 To Len(TBox_MobileNum.Text)
                        Dim acode As Integer
                        Try
                            acode = Mid(TBox_MobileNum.Text, i, 1)
                        Catch ex As Exception
                            TBox_Info.Text = "请填写11位手机号码！"
                            Exit Sub
                        End Try
                    Next

                End If
                Try
                    Dim reader = Xml.XmlReader.Create("http://service.example/datamap/sms/sendAcode?phone=" & TBox_MobileNum.Text)
                    Dim strXML As String = ""

                    While reader.Read()
                        If (reader.NodeType = XmlNodeType.Text) Then
                            strXML = strXML + reader.Value + "_"
                        End If
                    End While
                    reader.Close()

                    Dim timeleft, client As Integer
                    Dim msgstate, msginfo As String
                    ' The state is kept as a string here; comparing it with 1 converts it to a
                    ' number.
                    msgstate = Split(strXML, "_")(0)
                    msginfo = Split(strXML, "_")(1)
                    If msgstate = 1 Then
                        TBox_Info.Text = msginfo
                        ' The number is locked so the code that was sent matches the number
                        ' registered.
                        TBox_MobileNum.ReadOnly = True
                        tCount = 600
                        Me.Btn_GetSMSCode.Enabled = False
                        Me.TimerSMS.Enabled = True
                    Else
                        TBox_Info.Text = msginfo
                    End If
                Catch ex As Exception
                    TBox_Info.Text = ex.Message
                End Try
            End If


        End If
    End Sub

    ''' <summary>
    ''' Shows the current count before checking for zero. The button therefore shows 600 down
    ''' through 0 (601 ticks) before it is re-enabled and the timer stops.
    ''' </summary>
    Private Sub TimerSMS_Tick(sender As Object, e As EventArgs) Handles TimerSMS.Tick
        Btn_GetSMSCode.Text = "获取短信验证码(" & CStr(tCount) & ")"
        If tCount = 0 Then
            Btn_GetSMSCode.Text = "获取短信验证码"
            Me.Btn_GetSMSCode.Enabled = True
            Me.TimerSMS.Enabled = False
        End If
        ' The decrement also runs on the final tick, leaving tCount at -1 while the timer is off.
        tCount = tCount - 1
    End Sub

    ''' <summary>
    ''' Runs on every edit, checking each new character as it is typed.
    ''' </summary>
    Private Sub TBox_PWD_TextChanged(sender As Object, e As EventArgs) Handles TBox_PWD.TextChanged
        ' Clearing the box inside this handler raises the event again, so an empty value must
        ' return at once.
        If TBox_PWD.Text = "" Then Return
        Try
            ' Comparing the first character with 0 converts it to a number. A leading "0" is
            ' rejected here, and a non-digit throws into the Catch.
            If Strings.Left(TBox_PWD.Text, 1) = 0 Then MsgBox("密码首位不可为0！", , "DataMap For Excel") : TBox_PWD.Text = "" : Return
            ' Converting the last character to Integer throws on a non-digit, which rejects the
            ' newly typed character.
            Dim test As Integer = Strings.Right(TBox_PWD.Text, 1)
        Catch ex As Exception
            MsgBox("密码仅支持6位数字！", , "DataMap For Excel")
            TBox_PWD.Text = ""
            Return
        End Try
    End Sub
End Class
