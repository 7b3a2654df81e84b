' Stand-in for Microsoft.Office.Interop.Excel (the host program Excel): Range with its values, displayed text and formats, and the Interior, Font, Validation and colour-scale objects.
Imports System.Globalization

Namespace Microsoft.Office.Interop.Excel

    ' One or more areas of cells on a worksheet. The cells' state lives in the worksheet, so every
    ' Range that reaches a cell sees the same value and formats.
    Public Class Range
        Friend ReadOnly xlSheet As Worksheet
        Friend ReadOnly xlAreas As List(Of Area)
        ' What Count counts: "cells", or the "rows" or "columns" of Rows and Columns.
        Private ReadOnly xlCountBy As String

        Friend Sub New(sheet As Worksheet, areas As List(Of Area), Optional countBy As String = "cells")
            xlSheet = sheet
            xlAreas = areas
            xlCountBy = countBy
        End Sub

        Private ReadOnly Property First As Area
            Get
                Return xlAreas(0)
            End Get
        End Property

        Private Iterator Function AllCells() As IEnumerable(Of Integer())
            For Each ar As Area In xlAreas
                For r As Integer = ar.R1 To ar.R2
                    For c As Integer = ar.C1 To ar.C2
                        Yield {r, c}
                    Next
                Next
            Next
        End Function

        ' A cell counted from the top-left cell of the range: Item(row, column), or Item(n) counted
        ' along the rows (for Rows and Columns, the n-th row or column).
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
            Get
                Dim r As Integer, c As Integer
                If ColumnIndex Is Nothing Then
                    Dim n As Integer = CInt(RowIndex) - 1
                    If xlCountBy = "rows" Then
                        Return New Range(xlSheet, New List(Of Area) From {New Area(First.R1 + n, First.C1, First.R1 + n, First.C2)})
                    ElseIf xlCountBy = "columns" Then
                        Return New Range(xlSheet, New List(Of Area) From {New Area(First.R1, First.C1 + n, First.R2, First.C1 + n)})
                    End If
                    Dim width As Integer = First.C2 - First.C1 + 1
                    r = First.R1 + n \ width
                    c = First.C1 + n Mod width
                Else
                    r = First.R1 + CInt(RowIndex) - 1
                    c = First.C1 + If(TypeOf ColumnIndex Is String, Worksheet.ColumnNumber(CStr(ColumnIndex)), CInt(ColumnIndex)) - 1
                End If
                If r < 1 OrElse c < 1 OrElse r > Worksheet.MaxRow OrElse c > Worksheet.MaxCol Then Throw Worksheet.BadReference()
                Return New Range(xlSheet, New List(Of Area) From {New Area(r, c, r, c)})
            End Get
        End Property

        ' Read: the value of a single cell (Nothing when empty), or a 1-based Object(rows, columns)
        ' of the first area. Write: every cell gets the value.
        Public Property Value(Optional RangeValueDataType As Object = Nothing) As Object
            Get
                ' RangeValueDataType is ignored, so the getter always gives plain values. Excel
                ' returns other forms for other types, such as XML for xlRangeValueXMLSpreadsheet.
                If First.R1 = First.R2 AndAlso First.C1 = First.C2 Then Return xlSheet.GetValue(First.R1, First.C1)
                Dim a As Array = Array.CreateInstance(GetType(Object), {First.R2 - First.R1 + 1, First.C2 - First.C1 + 1}, {1, 1})
                For r As Integer = First.R1 To First.R2
                    For c As Integer = First.C1 To First.C2
                        a.SetValue(xlSheet.GetValue(r, c), r - First.R1 + 1, c - First.C1 + 1)
                    Next
                Next
                Return a
            End Get
            Set(v As Object)
                For Each rc As Integer() In AllCells()
                    xlSheet.SetValue(rc(0), rc(1), xlSheet.StoredValue(rc(0), rc(1), v))
                Next
            End Set
        End Property

        ' The displayed text of a single cell; for several cells, their text when all show the same,
        ' otherwise DBNull as in Excel.
        Public ReadOnly Property Text As Object
            Get
                ' Text formats every value as General here, ignoring NumberFormatLocal and the
                ' column width. Excel applies the cell's number format and shows number signs when
                ' a number doesn't fit its column.
                If First.R1 = First.R2 AndAlso First.C1 = First.C2 Then Return DisplayText(xlSheet.GetValue(First.R1, First.C1))
                Dim stored As List(Of Tuple(Of Integer, Integer, Object)) = xlSheet.StoredCells(First)
                Dim texts As New HashSet(Of String)(stored.Select(Function(t) DisplayText(t.Item3)))
                If CLng(stored.Count) < CLng(First.R2 - First.R1 + 1) * (First.C2 - First.C1 + 1) Then texts.Add("")
                If texts.Count = 1 Then Return texts.First()
                Return DBNull.Value
            End Get
        End Property

        ' How Excel shows a value in a General cell: numbers in at most 11 characters, dates in the
        ' local short date (with the time when there is one), booleans as TRUE or FALSE.
        Friend Shared Function DisplayText(v As Object) As String
            If v Is Nothing Then Return ""
            If TypeOf v Is Boolean Then Return If(CBool(v), "TRUE", "FALSE")
            If TypeOf v Is Date Then
                Dim d As Date = CDate(v)
                Dim pattern As String = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
                Return d.ToString(If(d.TimeOfDay = TimeSpan.Zero, pattern, pattern & " H:mm"), CultureInfo.CurrentCulture)
            End If
            If TypeOf v Is Double Then Return GeneralNumber(CDbl(v))
            Return CStr(v)
        End Function

        Private Shared Function GeneralNumber(d As Double) As String
            If d = 0 Then Return "0"
            Dim a As Double = Math.Abs(d)
            Dim sign As String = If(d < 0, "-", "")
            Dim e As Integer = CInt(Math.Floor(Math.Log10(a)))
            If e >= -4 AndAlso e <= 10 Then
                Dim decimals As Integer = Math.Max(0, 10 - Math.Max(e + 1, 1))
                Dim s As String = Math.Round(a, decimals, MidpointRounding.AwayFromZero).ToString("F" & decimals, CultureInfo.CurrentCulture)
                Dim sep As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
                If s.Contains(sep) Then s = s.TrimEnd("0"c).TrimEnd(sep.ToCharArray())
                If s.Replace(sep, "").Length <= 11 Then Return sign & s
            End If
            Dim mantissa As Double = Math.Round(a / Math.Pow(10, e), 5, MidpointRounding.AwayFromZero)
            If mantissa >= 10 Then
                mantissa /= 10
                e += 1
            End If
            Return sign & mantissa.ToString("0.#####", CultureInfo.CurrentCulture) & If(e < 0, "E-", "E+") & Math.Abs(e).ToString("00")
        End Function

        Public ReadOnly Property Row As Integer
            Get
                Return First.R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return First.C1
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(xlSheet, xlAreas, "rows")
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(xlSheet, xlAreas, "columns")
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                If xlCountBy = "rows" Then Return First.R2 - First.R1 + 1
                If xlCountBy = "columns" Then Return First.C2 - First.C1 + 1
                Return CInt(xlAreas.Sum(Function(ar) CLng(ar.R2 - ar.R1 + 1) * (ar.C2 - ar.C1 + 1)))
            End Get
        End Property

        ' Values, formats and validation.
        Public Sub Clear()
            ClearContents()
            xlSheet.SetFormat(xlAreas, "**", Nothing)
        End Sub

        ' Values only; formats and validation stay.
        Public Sub ClearContents()
            For Each ar As Area In xlAreas
                For Each t As Tuple(Of Integer, Integer, Object) In xlSheet.StoredCells(ar)
                    xlSheet.SetValue(t.Item1, t.Item2, Nothing)
                Next
            Next
        End Sub

        ' Formats, merges and colour scales; the validation stays.
        Public Sub ClearFormats()
            xlSheet.SetFormat(xlAreas, "*", Nothing)
        End Sub

        Public Sub Merge(Optional Across As Object = Nothing)
            ' Across is ignored, so the whole range becomes one merge. Excel, with Across True,
            ' merges each row of the range separately.
            xlSheet.SetFormat(xlAreas, "Merge", True)
        End Sub

        ''' <summary>
        ''' Reads the top-left cell only, so every getter built on it (number format, row height,
        ''' column width, alignment, font) gives that cell's setting. Excel gives Null for these
        ''' when the cells or rows of the range differ.
        ''' </summary>
        Friend Function GetFormat(key As String, defaultValue As Object) As Object
            Dim v As Object = xlSheet.GetFormat(First.R1, First.C1, key)
            Return If(v Is Nothing, defaultValue, v)
        End Function

        Public Property NumberFormatLocal As Object
            Get
                Return GetFormat("NumberFormatLocal", "General")
            End Get
            Set(value As Object)
                xlSheet.SetFormat(xlAreas, "NumberFormatLocal", CStr(value))
            End Set
        End Property

        ' The height of the range's whole rows.
        Public Property RowHeight As Object
            Get
                ' The defaults here are fixed at 15 and, for ColumnWidth, 8.43. Excel's default
                ' row height and column width follow the workbook's standard font.
                Return GetFormat("RowHeight", 15.0)
            End Get
            Set(value As Object)
                xlSheet.SetFormat(xlAreas.Select(Function(ar) New Area(ar.R1, 1, ar.R2, Worksheet.MaxCol)), "RowHeight", CDbl(value))
            End Set
        End Property

        ' The width of the range's whole columns: one width for all of them; Excel refuses an array.
        Public Property ColumnWidth As Object
            Get
                Return GetFormat("ColumnWidth", 8.43)
            End Get
            Set(value As Object)
                ' No range check is made here, while Excel refuses column widths outside 0 to 255.
                If TypeOf value Is Array Then Throw New System.Runtime.InteropServices.COMException("Unable to set the ColumnWidth property of the Range class", &H800A03EC)
                For Each ar As Area In xlAreas
                    xlSheet.SetFormat({New Area(1, ar.C1, Worksheet.MaxRow, ar.C2)}, "ColumnWidth", CDbl(value))
                Next
            End Set
        End Property

        ' -4108 is xlCenter, -4131 xlLeft; 1 (xlGeneral) is the default.
        Public Property HorizontalAlignment As Object
            Get
                Return GetFormat("HorizontalAlignment", 1)
            End Get
            Set(value As Object)
                xlSheet.SetFormat(xlAreas, "HorizontalAlignment", CInt(value))
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me, False)
            End Get
        End Property

        ' The format as shown, conditional formats included.
        Public ReadOnly Property DisplayFormat As DisplayFormat
            Get
                Return New DisplayFormat(Me)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Validation As Validation
            Get
                Return New Validation(Me)
            End Get
        End Property

        Public ReadOnly Property FormatConditions As FormatConditions
            Get
                Return New FormatConditions(Me)
            End Get
        End Property

        ' Makes this range the selection, with its top-left cell active.
        Public Sub [Select]()
            xlSheet.Application.SelectRange(Me)
        End Sub
    End Class

    Public Class Interior
        Private ReadOnly xlRange As Range
        Private ReadOnly xlShown As Boolean

        ' Excel's default colour palette, for ColorIndex 1 to 56.
        Private Shared ReadOnly Palette() As Integer = (
            "000000 FFFFFF FF0000 00FF00 0000FF FFFF00 FF00FF 00FFFF 800000 008000 000080 808000 800080 008080 C0C0C0 808080 " &
            "9999FF 993366 FFFFCC CCFFFF 660066 FF8080 0066CC CCCCFF 000080 FF00FF FFFF00 00FFFF 800080 800000 008080 0000FF " &
            "00CCFF CCFFFF CCFFCC FFFF99 99CCFF FF99CC CC99FF FFCC99 3366FF 33CCCC 99CC00 FFCC00 FF9900 FF6600 666699 969696 " &
            "003366 339966 003300 333300 993300 993366 333399 333333").Split(" "c).Select(
                Function(h) Convert.ToInt32(h.Substring(0, 2), 16) + Convert.ToInt32(h.Substring(2, 2), 16) * 256 + Convert.ToInt32(h.Substring(4, 2), 16) * 65536).ToArray()

        Friend Sub New(rng As Range, shown As Boolean)
            xlRange = rng
            xlShown = shown
        End Sub

        ' R + G*256 + B*65536, as a Double; 16777215 (white) when the cell has no fill.
        Public Property Color As Object
            Get
                Dim fill As Object = xlRange.GetFormat("Interior.Color", Nothing)
                If xlShown Then
                    Dim scaled As Object = ColorScaleColor()
                    If scaled IsNot Nothing Then fill = scaled
                End If
                Return CDbl(If(fill, 16777215))
            End Get
            Set(value As Object)
                ReadOnlyCheck()
                xlRange.xlSheet.SetFormat(xlRange.xlAreas, "Interior.Color", CInt(value))
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Dim fill As Object = xlRange.GetFormat("Interior.Color", Nothing)
                If fill Is Nothing Then Return CInt(XlPattern.xlPatternNone)
                Dim c As Integer = CInt(fill), best As Integer = 0
                For i As Integer = 1 To Palette.Length - 1
                    If ColorDistance(Palette(i), c) < ColorDistance(Palette(best), c) Then best = i
                Next
                Return best + 1
            End Get
            Set(value As Object)
                ' Only palette indexes 1 to 56 work here. Excel also accepts xlColorIndexNone and
                ' xlColorIndexAutomatic, which in this stub fall outside the palette array and
                ' throw.
                Color = Palette(CInt(value) - 1)
            End Set
        End Property

        ' xlPatternNone removes the fill.
        Public Property Pattern As Object
            Get
                Return If(xlRange.GetFormat("Interior.Color", Nothing) Is Nothing, XlPattern.xlPatternNone, XlPattern.xlPatternSolid)
            End Get
            Set(value As Object)
                ReadOnlyCheck()
                ' Any other pattern is ignored here and the fill stays as it was, whereas Excel
                ' applies the pattern to the interior.
                If CInt(value) = XlPattern.xlPatternNone Then xlRange.xlSheet.SetFormat(xlRange.xlAreas, "Interior.Color", Nothing)
            End Set
        End Property

        Private Sub ReadOnlyCheck()
            If xlShown Then Throw New InvalidOperationException("DisplayFormat is read-only.")
        End Sub

        Private Shared Function ColorDistance(a As Integer, b As Integer) As Integer
            Dim dr As Integer = (a And 255) - (b And 255), dg As Integer = ((a >> 8) And 255) - ((b >> 8) And 255), db As Integer = (a >> 16) - (b >> 16)
            Return dr * dr + dg * dg + db * db
        End Function

        ' Excel's default three-colour scale on a numeric cell: lowest #F8696B, 50th percentile
        ' #FFEB84, highest #63BE7B, linear per channel in between. Nothing when no scale applies.
        Private Function ColorScaleColor() As Object
            Dim sheet As Worksheet = xlRange.xlSheet
            Dim r As Integer = xlRange.Row, c As Integer = xlRange.Column
            Dim scaleAreas As List(Of Area) = sheet.GetFormat(r, c, "ColorScale")
            Dim v As Double
            If scaleAreas Is Nothing OrElse Not IsScaleNumber(sheet.GetValue(r, c), v) Then Return Nothing
            Dim values As New List(Of Double)
            For Each ar As Area In scaleAreas
                For Each t As Tuple(Of Integer, Integer, Object) In sheet.StoredCells(ar)
                    Dim x As Double
                    If IsScaleNumber(t.Item3, x) Then values.Add(x)
                Next
            Next
            values.Sort()
            Dim lo As Double = values(0), hi As Double = values(values.Count - 1)
            Dim rank As Double = 0.5 * (values.Count - 1)
            Dim k As Integer = CInt(Math.Floor(rank))
            Dim mid As Double = values(k) + (rank - k) * (values(Math.Min(k + 1, values.Count - 1)) - values(k))
            Dim low() As Integer = {248, 105, 107}, middle() As Integer = {255, 235, 132}, high() As Integer = {99, 190, 123}
            If hi = lo Then Return Blend(middle, middle, 0)
            If v <= lo Then Return Blend(low, low, 0)
            If v >= hi Then Return Blend(high, high, 0)
            If v < mid Then Return Blend(low, middle, (v - lo) / (mid - lo))
            Return Blend(middle, high, If(hi = mid, 0, (v - mid) / (hi - mid)))
        End Function

        Private Shared Function IsScaleNumber(value As Object, ByRef x As Double) As Boolean
            If TypeOf value Is Double Then x = CDbl(value) : Return True
            If TypeOf value Is Date Then x = CDate(value).ToOADate() : Return True
            Return False
        End Function

        Private Shared Function Blend(a() As Integer, b() As Integer, t As Double) As Integer
            Dim ch(2) As Integer
            For i As Integer = 0 To 2
                ch(i) = CInt(Math.Round(a(i) + (b(i) - a(i)) * t, MidpointRounding.AwayFromZero))
            Next
            Return ch(0) + ch(1) * 256 + ch(2) * 65536
        End Function
    End Class

    Public Class DisplayFormat
        Private ReadOnly xlRange As Range

        Friend Sub New(rng As Range)
            xlRange = rng
        End Sub

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(xlRange, True)
            End Get
        End Property
    End Class

    Public Class Font
        Private ReadOnly xlRange As Range

        Friend Sub New(rng As Range)
            xlRange = rng
        End Sub

        Private Sub SetFont(key As String, value As Object)
            xlRange.xlSheet.SetFormat(xlRange.xlAreas, key, value)
        End Sub

        Public Property Name As Object
            Get
                Return xlRange.GetFormat("Font.Name", "Calibri")
            End Get
            Set(value As Object)
                SetFont("Font.Name", CStr(value))
            End Set
        End Property

        Public Property Size As Object
            Get
                Return xlRange.GetFormat("Font.Size", 11.0)
            End Get
            Set(value As Object)
                SetFont("Font.Size", CDbl(value))
            End Set
        End Property

        Public Property FontStyle As Object
            Get
                Return xlRange.GetFormat("Font.FontStyle", "Regular")
            End Get
            Set(value As Object)
                SetFont("Font.FontStyle", CStr(value))
            End Set
        End Property

        Public Property Color As Object
            Get
                Return CDbl(xlRange.GetFormat("Font.Color", 0))
            End Get
            Set(value As Object)
                SetFont("Font.Color", CInt(value))
            End Set
        End Property

        Public Property Bold As Object
            Get
                Return xlRange.GetFormat("Font.Bold", False)
            End Get
            Set(value As Object)
                SetFont("Font.Bold", CBool(value))
            End Set
        End Property
    End Class

    ' A data-validation rule as Add sets it on the cells.
    Friend Class ValidationRule
        Public Type As XlDVType
        Public Formula1 As String
        Public InCellDropdown As Boolean = True
    End Class

    Public Class Validation
        Private ReadOnly xlRange As Range

        Friend Sub New(rng As Range)
            xlRange = rng
        End Sub

        ' Like Excel, Add fails on cells that already have a rule; Delete them first.
        Public Sub Add(Type As XlDVType, Optional AlertStyle As Object = Nothing, Optional [Operator] As Object = Nothing,
                       Optional Formula1 As Object = Nothing, Optional Formula2 As Object = Nothing)
            If xlRange.GetFormat("Validation", Nothing) IsNot Nothing Then Throw Worksheet.BadReference()
            ' AlertStyle, Operator and Formula2 are ignored and not kept in the rule, whereas
            ' Excel stores them with the validation.
            xlRange.xlSheet.SetFormat(xlRange.xlAreas, "Validation", New ValidationRule With {.Type = Type, .Formula1 = CStr(Formula1)})
        End Sub

        Public Sub Delete()
            xlRange.xlSheet.SetFormat(xlRange.xlAreas, "Validation", Nothing)
        End Sub

        Private ReadOnly Property Rule As ValidationRule
            Get
                Dim found As ValidationRule = xlRange.GetFormat("Validation", Nothing)
                If found Is Nothing Then Throw Worksheet.BadReference()
                Return found
            End Get
        End Property

        Public Property InCellDropdown As Boolean
            Get
                Return Rule.InCellDropdown
            End Get
            Set(value As Boolean)
                Rule.InCellDropdown = value
            End Set
        End Property

        ' The list of a list rule, e.g. "a,b,c".
        Public ReadOnly Property Formula1 As String
            Get
                Return Rule.Formula1
            End Get
        End Property
    End Class

    Public Class FormatConditions
        Private ReadOnly xlRange As Range

        Friend Sub New(rng As Range)
            xlRange = rng
        End Sub

        ' Only Excel's default three-colour scale (ColorScaleType 3) is made here.
        Public Function AddColorScale(ColorScaleType As Integer) As Object
            If ColorScaleType <> 3 Then Throw New NotSupportedException("Only the three-colour scale is supported.")
            xlRange.xlSheet.SetFormat(xlRange.xlAreas, "ColorScale", xlRange.xlAreas)
            ' Returns Nothing, unlike Excel, which returns the new ColorScale object so its
            ' criteria can be set.
            Return Nothing
        End Function
    End Class

End Namespace
