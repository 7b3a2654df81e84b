Public Class AboutBox

    Private Sub AboutBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Lbl_Version.Text = "版本: " & moduleMap.version
        ' The remaining days come from the sign-in, so they are shown only while signed in.
        If loginStatus Then
            Me.Lbl_Days.Text = "剩余天数: " & remainderDays
        End If
    End Sub
End Class
