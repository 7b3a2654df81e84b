' When the form loads, reads an XML document from the update address, takes its first text value
' as the latest version and its third as semicolon-separated notes, and shows them next to the
' current version.
Imports System.Xml

Public Class tbl_updateInfo

    Private Sub tbl_updateInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try


            Dim reader As Xml.XmlReader
            reader = XmlReader.Create("http://updates.example/datamap/version")


            Dim data As String = ""

            While reader.Read
                If reader.NodeType = XmlNodeType.Text Then
                    ' Each text node gets a trailing "_", so texts "2.1", "x", "a;b" give
                    ' "2.1_x_a;b_".
                    data &= reader.Value & "_"
                End If
            End While
            reader.Close()

            Dim latestVersion As String = Split(data, "_")(0) '最新版本号
            Dim newInfo As String = Split(data, "_")(2) '新版信息

            Dim infoLines() As String = Split(newInfo, ";")

            Dim infoText As String = ""

            ' Prepending while walking backwards keeps the notes in order, each followed by a
            ' newline.
            For i As Integer = infoLines.Length - 1 To 0 Step -1
                infoText = infoLines(i) & vbNewLine & infoText
            Next

            Me.Lbl_Version.Text = latestVersion
            Me.Lbl_VersionOld.Text = moduleMap.version
            Me.TBox_DownloadUrl.Text = infoText
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Datamap For Excel")
        End Try
    End Sub
End Class
