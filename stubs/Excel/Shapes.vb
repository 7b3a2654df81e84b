' Stand-in for Microsoft.Office.Interop.Excel (the host program Excel): the sheet's shapes, pictures inserted from EMF files, groups of freeforms and text boxes, and shape selections.
Imports System.Drawing.Imaging

Namespace Microsoft.Office.Interop.Excel

    ' The shapes of a worksheet.
    Public Class Shapes
        Implements IEnumerable

        Private ReadOnly xlSheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            xlSheet = sheet
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return xlSheet.xlShapes.Count
            End Get
        End Property

        ' A shape by its 1-based position or by its name (shapes inside groups are found by name
        ' too).
        Default Public ReadOnly Property Item(Index As Object) As Shape
            Get
                Return Shape.Pick(xlSheet.xlShapes, Index)
            End Get
        End Property

        ' The shapes with the given names (or positions); an unknown or empty name (Nothing reaches
        ' Excel as "") fails as in Excel.
        Public Function Range(Index As Object) As ShapeRange
            Dim found As New List(Of Shape)
            For Each i As Object In If(TypeOf Index Is Array, CType(Index, IEnumerable), {Index})
                found.Add(Shape.Pick(xlSheet.xlShapes, If(i, "")))
            Next
            If found.Count = 0 Then Throw New ArgumentException("The index into the specified collection is out of bounds.")
            Return New ShapeRange(found)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return xlSheet.xlShapes.GetEnumerator()
        End Function
    End Class

    ' A picture, a group, or a freeform or text box inside a group.
    Public Class Shape
        Friend ReadOnly xlSheet As Worksheet
        Friend ReadOnly xlKind As String
        Friend xlParent As Shape
        Friend ReadOnly xlItems As New List(Of Shape)
        ' For a picture: its EMF file's polygon (Nothing) and text records in file order, or Nothing
        ' when it is no EMF.
        Friend xlEmf As List(Of String)
        Friend xlText As String
        Private ReadOnly xlFill As New FillFormat()

        Friend Sub New(sheet As Worksheet, kind As String, shapeName As String)
            xlSheet = sheet
            xlKind = kind
            Name = shapeName
        End Sub

        Public Property Name As String

        Public ReadOnly Property Fill As FillFormat
            Get
                Return xlFill
            End Get
        End Property

        ' A text box's text is TextFrame.Characters().Text.
        Public ReadOnly Property TextFrame As TextFrame
            Get
                Return New TextFrame(xlText)
            End Get
        End Property

        ' The members of a group; Excel refuses this on other shapes.
        Public ReadOnly Property GroupItems As GroupShapes
            Get
                If xlKind <> "Group" Then Throw New InvalidOperationException("This member can only be accessed for a group.")
                Return New GroupShapes(xlItems)
            End Get
        End Property

        ' Makes this shape the selection, as when the user clicks it.
        Public Sub [Select](Optional Replace As Object = Nothing)
            xlSheet.Application.xlSelection = New DrawingObjects(New ShapeRange(New List(Of Shape) From {Me}))
        End Sub

        Friend Shared Function Pick(list As List(Of Shape), Index As Object) As Shape
            If TypeOf Index Is String Then
                Dim found As Shape = Find(list, CStr(Index))
                If found Is Nothing Then Throw New ArgumentException("The item with the specified name wasn't found.")
                Return found
            End If
            Dim n As Integer = CInt(Index)
            If n < 1 OrElse n > list.Count Then Throw New ArgumentException("The index into the specified collection is out of bounds.")
            Return list(n - 1)
        End Function

        Private Shared Function Find(list As List(Of Shape), shapeName As String) As Shape
            For Each s As Shape In list
                If String.Equals(s.Name, shapeName, StringComparison.OrdinalIgnoreCase) Then Return s
            Next
            For Each s As Shape In list
                Dim inner As Shape = Find(s.xlItems, shapeName)
                If inner IsNot Nothing Then Return inner
            Next
            Return Nothing
        End Function
    End Class

    Public Class TextFrame
        Private ReadOnly xlText As String

        Friend Sub New(text As String)
            xlText = text
        End Sub

        Public Function Characters(Optional Start As Object = Nothing, Optional Length As Object = Nothing) As Characters
            Return New Characters With {.Text = xlText}
        End Function
    End Class

    Public Class Characters
        Public Property Text As String
    End Class

    Public Class FillFormat
        Private ReadOnly xlForeColor As New ColorFormat()

        Public ReadOnly Property ForeColor As ColorFormat
            Get
                Return xlForeColor
            End Get
        End Property
    End Class

    Public Class ColorFormat
        ' R + G*256 + B*65536; new shapes are white.
        Public Property RGB As Integer = 16777215
    End Class

    ' The members of a group shape.
    Public Class GroupShapes
        Implements IEnumerable

        Private ReadOnly xlItems As List(Of Shape)

        Friend Sub New(items As List(Of Shape))
            xlItems = items
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return xlItems.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Shape
            Get
                Return Shape.Pick(xlItems, Index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return xlItems.GetEnumerator()
        End Function
    End Class

    ' A set of shapes on one sheet.
    Public Class ShapeRange
        Implements IEnumerable

        Private ReadOnly xlShapes As List(Of Shape)

        Friend Sub New(shapes As List(Of Shape))
            xlShapes = shapes
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return xlShapes.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Shape
            Get
                Return Shape.Pick(xlShapes, Index)
            End Get
        End Property

        ' The name of the one shape in the range.
        Public Property Name As String
            Get
                Return OnlyShape.Name
            End Get
            Set(value As String)
                OnlyShape.Name = value
            End Set
        End Property

        ' The members of the one group in the range.
        Public ReadOnly Property GroupItems As GroupShapes
            Get
                Return OnlyShape.GroupItems
            End Get
        End Property

        Private ReadOnly Property OnlyShape As Shape
            Get
                If xlShapes.Count <> 1 Then Throw New InvalidOperationException("This member can only be accessed for a single shape.")
                Return xlShapes(0)
            End Get
        End Property

        Public Sub [Select](Optional Replace As Object = Nothing)
            xlShapes(0).xlSheet.Application.xlSelection = New DrawingObjects(Me)
        End Sub

        ' A picture made from an EMF becomes a group, one member per polygon or text record in file
        ' order, numbered by place: "Freeform 1", "Rectangle 2" (a text box holding the text), …;
        ' it takes the picture's place and the result holds it. A group gives way to its members,
        ' and the result holds them.
        Public Function Ungroup() As ShapeRange
            Dim result As New List(Of Shape)
            For Each s As Shape In xlShapes
                Dim siblings As List(Of Shape) = If(s.xlParent Is Nothing, s.xlSheet.xlShapes, s.xlParent.xlItems)
                Dim at As Integer = siblings.IndexOf(s)
                If s.xlKind = "Picture" AndAlso s.xlEmf IsNot Nothing Then
                    s.xlSheet.xlShapeCount += 1
                    Dim group As New Shape(s.xlSheet, "Group", "Group " & s.xlSheet.xlShapeCount) With {.xlParent = s.xlParent}
                    For i As Integer = 1 To s.xlEmf.Count
                        Dim kind As String = If(s.xlEmf(i - 1) Is Nothing, "Freeform", "Rectangle")
                        group.xlItems.Add(New Shape(s.xlSheet, kind, kind & " " & i) With {.xlParent = group, .xlText = s.xlEmf(i - 1)})
                    Next
                    siblings(at) = group
                    result.Add(group)
                ElseIf s.xlKind = "Group" Then
                    siblings.RemoveAt(at)
                    siblings.InsertRange(at, s.xlItems)
                    For Each member As Shape In s.xlItems
                        member.xlParent = s.xlParent
                    Next
                    result.AddRange(s.xlItems)
                Else
                    Throw New InvalidOperationException("This member can only be accessed for a group.")
                End If
            Next
            Dim ungrouped As New ShapeRange(result)
            ' Excel leaves what it ungrouped selected.
            If result.Count > 0 Then result(0).xlSheet.Application.xlSelection = New DrawingObjects(ungrouped)
            Return ungrouped
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return xlShapes.GetEnumerator()
        End Function
    End Class

    ' The selection when shapes are selected.
    Public Class DrawingObjects
        Private ReadOnly xlRange As ShapeRange

        Friend Sub New(shapes As ShapeRange)
            xlRange = shapes
        End Sub

        Public ReadOnly Property ShapeRange As ShapeRange
            Get
                Return xlRange
            End Get
        End Property

        Public Property Name As String
            Get
                Return xlRange.Name
            End Get
            Set(value As String)
                xlRange.Name = value
            End Set
        End Property

        Public Overridable Sub [Select](Optional Replace As Object = Nothing)
            xlRange.Select()
        End Sub
    End Class

    ' A picture on the sheet, as Pictures.Insert returns it.
    Public Class Picture
        Inherits DrawingObjects

        Private ReadOnly xlShape As Shape

        Friend Sub New(s As Shape)
            MyBase.New(New ShapeRange(New List(Of Shape) From {s}))
            xlShape = s
        End Sub

        Public Overrides Sub [Select](Optional Replace As Object = Nothing)
            xlShape.xlSheet.Application.xlSelection = Me
        End Sub
    End Class

    Public Class Pictures
        Private ReadOnly xlSheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            xlSheet = sheet
        End Sub

        ' Adds the picture in the file as "Picture N". An EMF file is read for its polygons and
        ' texts, so that Ungroup can turn it into freeforms and text boxes.
        Public Function Insert(Filename As String, Optional Converter As Object = Nothing) As Picture
            Dim bytes() As Byte = File.ReadAllBytes(Filename)
            xlSheet.xlShapeCount += 1
            Dim s As New Shape(xlSheet, "Picture", "Picture " & xlSheet.xlShapeCount) With {.xlEmf = EmfMembers(bytes)}
            xlSheet.xlShapes.Add(s)
            Return New Picture(s)
        End Function

        ' The EMR_POLYGON, EMR_POLYPOLYGON, EMR_POLYGON16 and EMR_POLYPOLYGON16 records (Nothing) and
        ' the EMR_EXTTEXTOUTW records (their text) of an EMF file, in file order; Nothing when the
        ' bytes are no EMF (no EMR_HEADER with the " EMF" signature).
        Private Shared Function EmfMembers(bytes() As Byte) As List(Of String)
            If bytes.Length < 44 OrElse BitConverter.ToUInt32(bytes, 0) <> EmfPlusRecordType.EmfHeader OrElse BitConverter.ToUInt32(bytes, 40) <> &H464D4520UI Then Return Nothing
            Dim members As New List(Of String)
            Dim pos As Long = 0
            While pos + 8 <= bytes.Length
                Dim recordType As UInteger = BitConverter.ToUInt32(bytes, CInt(pos))
                Dim recordSize As UInteger = BitConverter.ToUInt32(bytes, CInt(pos) + 4)
                If recordType = EmfPlusRecordType.EmfEof OrElse recordSize < 8 Then Exit While
                If recordType = EmfPlusRecordType.EmfPolygon OrElse recordType = EmfPlusRecordType.EmfPolyPolygon OrElse recordType = EmfPlusRecordType.EmfPolygon16 OrElse recordType = EmfPlusRecordType.EmfPolyPolygon16 Then members.Add(Nothing)
                ' EMRTEXT: the character count at 44 and the UTF-16 string's offset at 48.
                If recordType = EmfPlusRecordType.EmfExtTextOutW Then members.Add(System.Text.Encoding.Unicode.GetString(bytes, CInt(pos + BitConverter.ToUInt32(bytes, CInt(pos) + 48)), 2 * BitConverter.ToInt32(bytes, CInt(pos) + 44)))
                pos += recordSize
            End While
            Return members
        End Function
    End Class

End Namespace
