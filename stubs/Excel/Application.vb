' Stand-in for Microsoft.Office.Interop.Excel (the host program Excel): the application with its one worksheet, window, selection and worksheet functions.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlPattern
        xlPatternNone = -4142
        xlPatternSolid = 1
    End Enum

    Public Enum XlDVType
        xlValidateList = 3
    End Enum

    Public Enum XlDVAlertStyle
        xlValidAlertStop = 1
    End Enum

    Public Enum XlFormatConditionOperator
        xlBetween = 1
    End Enum

    ' The members of Excel's application object. In the real interop this is an interface that
    ' Application implements; the add-in casts the host object to both.
    Public MustInherit Class _Application
        Friend xlSheet As Worksheet
        Friend xlSelection As Object
        Friend xlActiveCell As Range
        Private ReadOnly xlWindow As New Window()
        Private ReadOnly xlFunctions As New WorksheetFunction()

        ' Raised when a range is selected, whether by the user or by code, as Excel does.
        Public Event SheetSelectionChange(Sh As Object, Target As Range)

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return xlSheet
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return xlWindow
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Range
            Get
                Return xlActiveCell
            End Get
        End Property

        ' A Range, a Picture, or the DrawingObjects of selected shapes.
        Public ReadOnly Property Selection As Object
            Get
                Return xlSelection
            End Get
        End Property

        Public ReadOnly Property WorksheetFunction As WorksheetFunction
            Get
                Return xlFunctions
            End Get
        End Property

        Public Function Range(Cell1 As Object) As Range
            Return xlSheet.Range(Cell1)
        End Function

        Friend Sub SelectRange(target As Range)
            xlSelection = target
            xlActiveCell = target.Item(1, 1)
            RaiseEvent SheetSelectionChange(target.xlSheet, target)
        End Sub
    End Class

    Public Class Application
        Inherits _Application

        ' An application with one empty worksheet, "Sheet1", whose cell A1 is selected.
        Public Sub New()
            xlSheet = New Worksheet(Me, "Sheet1")
            xlSelection = xlSheet.Range("A1")
            xlActiveCell = xlSelection
        End Sub
    End Class

    Public Class Window
        Private xlScrollRow As Integer = 1

        ' The top row shown. Excel refuses rows outside the sheet.
        Public Property ScrollRow As Integer
            Get
                Return xlScrollRow
            End Get
            Set(value As Integer)
                If value < 1 OrElse value > Worksheet.MaxRow Then
                    Throw New COMException("Unable to set the ScrollRow property of the Window class", &H800A03EC)
                End If
                xlScrollRow = value
            End Set
        End Property
    End Class

    Public Class WorksheetFunction
        Friend Sub New()
        End Sub

        ' Counts the non-empty cells of each range argument, and each other argument that is not
        ' empty.
        Public Function CountA(ParamArray Args() As Object) As Double
            Dim n As Double = 0
            For Each a As Object In Args
                If TypeOf a Is Range Then
                    Dim rng As Range = a
                    For Each ar As Area In rng.xlAreas
                        n += rng.xlSheet.StoredCells(ar).Count
                    Next
                ElseIf a IsNot Nothing Then
                    n += 1
                End If
            Next
            Return n
        End Function

        ' Excel's TEXT: a number, or text that reads as a number, is formatted; other text comes
        ' back unchanged.
        Public Function Text(Arg1 As Object, Arg2 As Object) As String
            Dim d As Double
            If Arg1 Is Nothing Then
                d = 0
            ElseIf TypeOf Arg1 Is String Then
                If Not Worksheet.TryNumber(CStr(Arg1), d) Then Return CStr(Arg1)
            ElseIf TypeOf Arg1 Is Boolean Then
                Return If(CBool(Arg1), "TRUE", "FALSE")
            ElseIf TypeOf Arg1 Is Date Then
                d = CDate(Arg1).ToOADate()
            Else
                d = CDbl(Arg1)
            End If
            Return Format(d, CStr(Arg2))
        End Function

        ' Excel's ROUND: half away from zero, on the decimal value as Excel shows it.
        Public Function Round(Arg1 As Double, Arg2 As Double) As Double
            Dim digits As Integer = CInt(Math.Truncate(Arg2))
            If digits >= 0 Then
                Return CDbl(Math.Round(CDec(Arg1), Math.Min(digits, 15), MidpointRounding.AwayFromZero))
            End If
            Dim f As Double = Math.Pow(10, -digits)
            Return Math.Round(Arg1 / f, MidpointRounding.AwayFromZero) * f
        End Function
    End Class

End Namespace

Namespace Microsoft.Office.Core
    ' Placeholder: the add-in imports this namespace but uses nothing from it.
    Public NotInheritable Class OfficeCorePlaceholder
        Private Sub New()
        End Sub
    End Class
End Namespace
