Imports System.Xml
Public Class ResetPWD
    ''' <summary>
    ''' Seconds left before another SMS code may be requested. It is set to 600 after a successful
    ''' send and counted down by TimerSMS_Tick.
    ''' </summary>
    Private tCount As Integer
    Private Sub Btn_GetSMSCode_Click(sender As Object, e As EventArgs) Handles Btn_GetSMSCode.Click
        If My.Computer.Network.IsAvailable = True Then

            ' Only the length is checked here, so any 11 characters pass.
            If Len(TBox_MobileNum.Text) <> 11 Then
                TBox_Info.Text = "请填写11位手机号码！"
                Exit Sub
            End If

            Try
                Dim reader As XmlReader = XmlReader.Create("http://api.sample-host.example/datamap/sms/sendAcode?phone=" & TBox_MobileNum.Text)
                Dim moreInfo As String = ""
                ' Every text node in the reply is joined with a trailing "_". A reply whose texts
                ' are 1 and a message becomes "1_message_", so part 0 is the status and part 1 is
                ' the message shown to the user.
                While reader.Read()
                    If reader.NodeType = XmlNodeType.Text Then
                        moreInfo += reader.Value + "_"
                    End If
                End While
                reader.Close()
                ' 判断抓回结果
                Dim tResult As String
                Dim tInfo As String
                tResult = Split(moreInfo, "_")(0)
                ' If the reply has no text nodes, moreInfo stays empty, index 1 raises, and the
                ' catch below shows that exception's message.
                tInfo = Split(moreInfo, "_")(1)
                If tResult = 1 Then
                    TBox_Info.Text = tInfo
                    ' The number stays read-only from here on; nothing in this class makes it
                    ' editable again.
                    TBox_MobileNum.ReadOnly = True
                    tCount = 600
                    Btn_GetSMSCode.Enabled = False
                    TimerSMS.Enabled = True
                Else
                    TBox_Info.Text = tInfo
                End If

            Catch ex As Exception
                TBox_Info.Text = ex.Message
            End Try
        Else
            MsgBox("计算机未能连接网络，DataMap For Excel 无法工作！", MsgBoxStyle.OkOnly, "DataMap For Excel")
        End If
    End Sub

    ''' <summary>
    ''' Each tick shows the count and then decrements it. Starting from 600, the caption runs from
    ''' 600 down to 0, and on 0 the plain caption, the button and the stopped timer are restored.
    ''' </summary>
    Private Sub TimerSMS_Tick(sender As Object, e As EventArgs) Handles TimerSMS.Tick
        Btn_GetSMSCode.Text = "获取短信验证码(" & tCount & ")"
        If tCount = 0 Then
            Btn_GetSMSCode.Text = "获取短信验证码"
            Btn_GetSMSCode.Enabled = True
            TimerSMS.Enabled = False
        End If
        tCount = tCount - 1
    End Sub

    Private Sub Btn_Registor_Click(sender As Object, e As EventArgs) Handles Btn_Registor.Click

        Try

            If Len(TBox_MobileNum.Text) <> 11 Then
                TBox_Info.Text = "请填写11位手机号码！"
                Exit Sub
            End If

            If Len(TBox_SMSCode.Text) <> 6 Then
                TBox_Info.Text = "请填写6位短信验证码！"
                Exit Sub
            End If

            If TBox_PWD.Text <> TBox_PWDConfirm.Text Then
                TBox_Info.Text = "两次填写密码不同，请重新填写！"
                Exit Sub
            End If

            ' The length and match checks run first, so an empty number is already caught above.
            ' This test can only trip on empty password fields that are equal to each other.
            If TBox_MobileNum.Text = "" Or TBox_PWD.Text = "" Or TBox_PWDConfirm.Text = "" Then
                TBox_Info.Text = "各项信息均为必填项，不能为空！"
                Exit Sub
            End If

            ' Sends the phone number, the new password and the SMS code as query parameters, then
            ' reads the reply the same way Btn_GetSMSCode_Click does.
            Dim reader As XmlReader = XmlReader.Create("http://api.sample-host.example/datamap/user/retrievePWD?userName=" & TBox_MobileNum.Text & "&password=" & TBox_PWD.Text & "&aCode=" & TBox_SMSCode.Text)
            Dim moreInfo As String = ""
            While reader.Read()
                If reader.NodeType = XmlNodeType.Text Then
                    moreInfo += reader.Value + "_"
                End If
            End While
            reader.Close()
            ' 判断抓回结果
            Dim tResult As Integer
            Dim tInfo As String
            tResult = Split(moreInfo, "_")(0)
            tInfo = Split(moreInfo, "_")(1)
            ' On success, every input and both buttons are disabled, so the form cannot be
            ' submitted again.
            If tResult = 1 Then
                TBox_Info.Text = tInfo & "，请重新登录！"
                TBox_MobileNum.Enabled = False
                TBox_SMSCode.Enabled = False
                TBox_PWD.Enabled = False
                TBox_PWDConfirm.Enabled = False
                Btn_Registor.Enabled = False
                Btn_GetSMSCode.Enabled = False
            Else
                TBox_Info.Text = tInfo
            End If

        Catch ex As Exception
            TBox_Info.Text = ex.Message
        End Try
    End Sub

    Private Sub TBox_PWD_TextChanged(sender As Object, e As EventArgs) Handles TBox_PWD.TextChanged
        If TBox_PWD.Text = "" Then Exit Sub
        Try
            ' CDbl rejects a leading zero. CInt on the last character throws on a non-digit, and
            ' the catch warns and clears the field. Because this runs on every change, typed text
            ' is checked one character at a time.
            If CDbl(Strings.Left(TBox_PWD.Text, 1)) = 0 Then
                MsgBox("密码首位不可为0！", MsgBoxStyle.OkOnly, "DataMap For Excel")
                TBox_PWD.Text = ""
                Exit Sub
            End If
            Dim stmp As Integer
            stmp = CInt(Strings.Right(TBox_PWD.Text, 1))
        Catch ex As Exception
            MsgBox("密码仅支持6位数字！", MsgBoxStyle.OkOnly, "DataMap For Excel")
            TBox_PWD.Text = ""
        End Try
    End Sub
End Class
