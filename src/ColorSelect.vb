' Provides an Excel color-picker form. Picking a color fills the selected cells and writes the
' color as text into them. Two buttons write each selected cell's displayed fill color into the
' cell on its right, either as hex text or as Excel's packed color number. Excel packs colors with
' red in the low byte, so the hex helpers recover each channel with division and modulo by 256.
Imports DevExpress.XtraEditors.Controls

Public Class ColorSelect
    ''' <summary>
    ''' Set from the add-in's host application when the form is created; every handler works on this
    ''' application's current selection.
    ''' </summary>
    Public ExcelApp As Microsoft.Office.Interop.Excel.Application = DataMapAddin.CurrentInstance.HostApplication
    Private Sub ColorPick_MapColor_EditValueChanged(sender As Object, e As EventArgs) Handles ColorPick_MapColor.EditValueChanged
        Dim pickedColor As System.Drawing.Color = ColorPick_MapColor.Color

        ExcelApp.Selection.Interior.Color = RGB(pickedColor.R, pickedColor.G, pickedColor.B)
        ' Opaque colors become #RRGGBB text. Translucent colors become an rgba() string whose
        ' alpha is A/255 rounded to two places, so A=128 gives 0.5.
        If pickedColor.A = 255 Then
            ExcelApp.Selection.value = ExcelColor2HEXE(RGB(pickedColor.R, pickedColor.G, pickedColor.B))
        Else
            ExcelApp.Selection.value = "rgba(" & pickedColor.R & "," & pickedColor.G & ", " & pickedColor.B & "," & ExcelApp.WorksheetFunction.Round(pickedColor.A / 255, 2) & ")"
        End If

    End Sub
    Public Function ExcelColor2HEX(myColor As Long) As String
        Dim red, green, blue
        red = myColor Mod 256
        green = (myColor \ 256) Mod 256
        blue = (myColor \ 256) \ 256
        ExcelColor2HEX = "#" & Hex(red).PadLeft(2, "0"c) & Hex(green).PadLeft(2, "0"c) & Hex(blue).PadLeft(2, "0"c)

    End Function
    ''' <summary>
    ''' Puts alpha ahead of the color channels, giving #AARRGGBB.
    ''' </summary>
    Public Function ExcelColor2HE(R As Integer, G As Integer, B As Integer, A As Integer) As String

        ExcelColor2HE = "#" & Hex(A).PadLeft(2, "0"c) & Hex(R).PadLeft(2, "0"c) & Hex(G).PadLeft(2, "0"c) & Hex(B).PadLeft(2, "0"c)

    End Function
    Private Sub Btn_InCol216_Click(sender As Object, e As EventArgs) Handles Btn_InCol216.Click
        Dim sheet As Microsoft.Office.Interop.Excel.Worksheet = ExcelApp.ActiveSheet
        Dim rwCount, colCount As Integer
        Dim mRange As Microsoft.Office.Interop.Excel.Range = ExcelApp.Selection

        rwCount = mRange.Rows.Count
        colCount = mRange.Columns.Count
        For rw = 0 To rwCount - 1
            For col = 0 To colCount - 1
                ' DisplayFormat returns the fill as it is shown, including conditional formatting,
                ' and each result lands one column to the right of its source cell.
                sheet.Cells(mRange.Row + rw, mRange.Column + col + 1).value = ExcelColor2HEXE(CType(sheet.Cells(mRange.Row + rw, mRange.Column + col).DisplayFormat.Interior.Color, Long))
                Application.DoEvents()
            Next
            Application.DoEvents()
        Next
    End Sub
    Private Sub ColorPick_MapColor_ColorPickDialogShowing(sender As Object, e As DevExpress.XtraEditors.ColorPickDialogShowingEventArgs) Handles ColorPick_MapColor.ColorPickDialogShowing
        ' The form stays hidden while the picker dialog is open, and the ColorPickDialogClosed
        ' handler shows it again.
        Me.Hide()
    End Sub

    Private Sub ColorPick_MapColor_ColorPickDialogClosed(sender As Object, e As DevExpress.XtraEditors.ColorPickDialogClosedEventArgs) Handles ColorPick_MapColor.ColorPickDialogClosed
        Me.Show()
    End Sub
    ''' <summary>
    ''' Worked example: RGB(255,128,0) packs to 255 + 128*256 = 33023. Then 33023 Mod 256 = 255
    ''' (FF), (33023 \ 256) Mod 256 = 128 (80) and 33023 \ 65536 = 0 (00), giving #FF8000.
    ''' </summary>
    Public Function ExcelColor2HEXE(myColor As Long) As String
        Dim red, green, blue As String
        red = Hex(myColor Mod 256)
        green = Hex((myColor \ 256) Mod 256)
        blue = Hex((myColor \ 256) \ 256)
        If red.Length = 1 Then red = "0" & red
        If green.Length = 1 Then green = "0" & green
        If blue.Length = 1 Then blue = "0" & blue

        ExcelColor2HEXE = "#" & red & green & blue

    End Function
    Private Sub Btn_InExcelCol_Click(sender As Object, e As EventArgs) Handles Btn_InExcelCol.Click
        Dim sheet As Microsoft.Office.Interop.Excel.Worksheet = ExcelApp.ActiveSheet
        Dim rwCount, colCount As Integer
        Dim mRange As Microsoft.Office.Interop.Excel.Range = ExcelApp.Selection

        rwCount = mRange.Rows.Count
        colCount = mRange.Columns.Count
        For rw = 0 To rwCount - 1
            For col = 0 To colCount - 1
                ' Writes the packed color number as is, not converted to hex.
                sheet.Cells(mRange.Row + rw, mRange.Column + col + 1).value = sheet.Cells(mRange.Row + rw, mRange.Column + col).DisplayFormat.Interior.Color
                Application.DoEvents()
            Next
            Application.DoEvents()
        Next
    End Sub

    Private Sub ColorSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' This flag is True from load until the Closed handler resets it.
        colorSelectStatus = True
    End Sub

    Private Sub ColorSelect_Closed(sender As Object, e As FormClosedEventArgs) Handles MyBase.Closed
        colorSelectStatus = False
    End Sub

End Class
