' Stand-in for Microsoft.Office.Interop.Excel (the host program Excel): the worksheet, which holds the cell values, the formats and the shapes, and reads A1 addresses.
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet
        Friend Const MaxRow As Integer = 1048576
        Friend Const MaxCol As Integer = 16384

        Private ReadOnly xlApp As Application
        ' Cell values by row and column: String, Double, Boolean or Date. Empty cells are absent.
        Private ReadOnly xlCells As New Dictionary(Of Long, Object)
        ' Formats are kept as a list of settings on areas; for each cell the latest setting that
        ' covers it wins. This keeps whole-row and whole-column formats small.
        Private ReadOnly xlFormats As New List(Of FormatSetting)
        Friend ReadOnly xlShapes As New List(Of Shape)
        Friend xlShapeCount As Integer

        Public Property Name As String

        Friend Sub New(app As Application, sheetName As String)
            xlApp = app
            Name = sheetName
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return xlApp
            End Get
        End Property

        ' An A1 reference on this sheet: "B3", "A5:E4", "A:E", "3:3", "$B$3", "B3,D3".
        Public Function Range(Cell1 As Object) As Range
            Return New Range(Me, ParseAddress(CStr(Cell1)))
        End Function

        ' All cells of the sheet; Cells(row, column) gives one cell.
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, New List(Of Area) From {New Area(1, 1, MaxRow, MaxCol)})
            End Get
        End Property

        ' From A1 to the last row and column that hold a value (A1 alone when the sheet is empty).
        Public ReadOnly Property UsedRange As Range
            Get
                Dim lastRow As Integer = 1, lastCol As Integer = 1
                For Each k As Long In xlCells.Keys
                    lastRow = Math.Max(lastRow, CInt(k >> 16))
                    lastCol = Math.Max(lastCol, CInt(k And &HFFFF))
                Next
                Return New Range(Me, New List(Of Area) From {New Area(1, 1, lastRow, lastCol)})
            End Get
        End Property

        Public ReadOnly Property Shapes As Shapes
            Get
                Return New Shapes(Me)
            End Get
        End Property

        Public Function Pictures(Optional Index As Object = Nothing) As Object
            Return New Pictures(Me)
        End Function

        Friend Function GetValue(row As Integer, col As Integer) As Object
            Dim v As Object = Nothing
            xlCells.TryGetValue(CellKey(row, col), v)
            Return v
        End Function

        Friend Sub SetValue(row As Integer, col As Integer, v As Object)
            If v Is Nothing Then
                xlCells.Remove(CellKey(row, col))
            Else
                xlCells(CellKey(row, col)) = v
            End If
        End Sub

        ' The non-empty cells inside an area, as (row, column, value).
        Friend Function StoredCells(ar As Area) As List(Of Tuple(Of Integer, Integer, Object))
            Dim found As New List(Of Tuple(Of Integer, Integer, Object))
            For Each kv As KeyValuePair(Of Long, Object) In xlCells
                Dim r As Integer = CInt(kv.Key >> 16), c As Integer = CInt(kv.Key And &HFFFF)
                If ar.Contains(r, c) Then found.Add(Tuple.Create(r, c, kv.Value))
            Next
            Return found
        End Function

        Friend Sub SetFormat(areas As IEnumerable(Of Area), key As String, value As Object)
            For Each ar As Area In areas
                xlFormats.Add(New FormatSetting With {.Where = ar, .Key = key, .Value = value})
            Next
        End Sub

        ' The format setting of a cell, or Nothing when it has none. ClearFormats ("*") resets all
        ' but the validation; Clear ("**") resets everything.
        Friend Function GetFormat(row As Integer, col As Integer, key As String) As Object
            For i As Integer = xlFormats.Count - 1 To 0 Step -1
                Dim f As FormatSetting = xlFormats(i)
                If f.Where.Contains(row, col) Then
                    If f.Key = key Then Return f.Value
                    If f.Key = "**" OrElse (f.Key = "*" AndAlso key <> "Validation") Then Return Nothing
                End If
            Next
            Return Nothing
        End Function

        ' Converts a value written to a cell as Excel stores it. In a General cell, text that reads
        ' as a number becomes a number; with the text format "@" it stays text.
        Friend Function StoredValue(row As Integer, col As Integer, v As Object) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
            Dim conv As IConvertible = TryCast(v, IConvertible)
            Dim s As String
            If conv Is Nothing Then
                s = v.ToString()
            Else
                Select Case conv.GetTypeCode()
                    Case TypeCode.Empty, TypeCode.DBNull
                        Return Nothing
                    Case TypeCode.Boolean
                        Return conv.ToBoolean(CultureInfo.InvariantCulture)
                    Case TypeCode.DateTime
                        Return conv.ToDateTime(CultureInfo.InvariantCulture)
                    Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                         TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                        Return conv.ToDouble(CultureInfo.InvariantCulture)
                    Case TypeCode.String, TypeCode.Char
                        s = conv.ToString(CultureInfo.InvariantCulture)
                    Case Else
                        s = v.ToString()
                End Select
            End If
            If s = "" Then Return Nothing
            Dim d As Double
            If CStr(GetFormat(row, col, "NumberFormatLocal")) <> "@" AndAlso TryNumber(s, d) Then Return d
            Return s
        End Function

        Friend Shared Function TryNumber(s As String, ByRef d As Double) As Boolean
            Return Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, d) AndAlso
                Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d)
        End Function

        Private Shared Function CellKey(row As Integer, col As Integer) As Long
            Return (CLng(row) << 16) Or col
        End Function

        ' Reads an A1 reference. Excel refuses anything else, "" included.
        Friend Shared Function ParseAddress(address As String) As List(Of Area)
            Dim areas As New List(Of Area)
            For Each part As String In If(address, "").Replace("$", "").ToUpperInvariant().Split(","c)
                Dim ends() As String = part.Trim().Split(":"c)
                Dim m1 As Match = CellRef.Match(ends(0).Trim())
                Dim m2 As Match = CellRef.Match(ends(ends.Length - 1).Trim())
                If ends.Length > 2 OrElse Not m1.Success OrElse Not m2.Success Then Throw BadReference()
                Dim c1 As Integer = ColumnNumber(m1.Groups(1).Value), r1 As Integer = RowNumber(m1.Groups(2).Value)
                Dim c2 As Integer = ColumnNumber(m2.Groups(1).Value), r2 As Integer = RowNumber(m2.Groups(2).Value)
                If (c1 = 0) <> (c2 = 0) OrElse (r1 = 0) <> (r2 = 0) OrElse (ends.Length = 1 AndAlso (c1 = 0 OrElse r1 = 0)) Then Throw BadReference()
                If c1 = 0 Then c1 = 1 : c2 = MaxCol
                If r1 = 0 Then r1 = 1 : r2 = MaxRow
                If c1 > MaxCol OrElse c2 > MaxCol OrElse r1 > MaxRow OrElse r2 > MaxRow Then Throw BadReference()
                areas.Add(New Area(Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2)))
            Next
            Return areas
        End Function

        Private Shared ReadOnly CellRef As New Regex("^([A-Z]{0,3})([0-9]{0,7})$")

        Friend Shared Function ColumnNumber(letters As String) As Integer
            Dim n As Integer = 0
            For Each ch As Char In letters.ToUpperInvariant()
                n = n * 26 + (AscW(ch) - 64)
            Next
            Return n
        End Function

        Private Shared Function RowNumber(digits As String) As Integer
            If digits = "" Then Return 0
            Dim n As Integer = CInt(digits)
            If n < 1 Then Throw BadReference()
            Return n
        End Function

        Friend Shared Function BadReference() As Exception
            Return New COMException("Exception from HRESULT: 0x800A03EC", &H800A03EC)
        End Function
    End Class

    ' A rectangle of cells, rows r1..r2 and columns c1..c2.
    Friend Class Area
        Public ReadOnly R1, C1, R2, C2 As Integer

        Public Sub New(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2
        End Sub

        Public Function Contains(r As Integer, c As Integer) As Boolean
            Return r >= R1 AndAlso r <= R2 AndAlso c >= C1 AndAlso c <= C2
        End Function
    End Class

    Friend Class FormatSetting
        Public Where As Area
        Public Key As String
        Public Value As Object
    End Class

End Namespace
