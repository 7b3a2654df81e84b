' Defines an Excel XLL module built on Add-in Express that registers two worksheet functions,
' STR_SPLIT and STR_SPLITNUM, under one function category. InitializeComponent builds the
' category, function and parameter descriptors, and the nested XLLContainer holds the shared
' methods that carry out the work. Every method in XLLContainer first checks loginStatus and
' returns text instead of a result when it is false. Exceptions are caught inside each method and
' turned into a return value.
Imports AddinExpress.MSO
Imports AddinExpress.XL
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
<ComVisible(True)>
Public Class gisFormula
    Inherits AddinExpress.MSO.ADXXLLModule

    Private _ExcelApp As Excel._Application

#Region "Component Designer generated code"

    'XLL 所需
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        'AddinExpress XLL Module 所需
        InitializeComponent()


    End Sub

    'ModuleContainer 类重写 Dispose 以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Base disposal sits in Finally, so it still runs if disposing the component container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'AddinExpress XLL Module 所需
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 AddinExpress 模块设计器所需要的
    '可以使用模块设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.strFormulas = New AddinExpress.MSO.ADXExcelFunctionCategory(Me.components)
        Me.EX_SPLIT_FOR = New AddinExpress.MSO.ADXExcelFunctionDescriptor(Me.components)
        Me.EX_SPLITNUM_FOR = New AddinExpress.MSO.ADXExcelFunctionDescriptor(Me.components)
        Me.AdxParameterDesStringIn_EX_SPLIT_FOR = New AddinExpress.MSO.ADXExcelParameterDescriptor(Me.components)
        Me.AdxParameterDesDelimiter_EX_SPLIT_FOR = New AddinExpress.MSO.ADXExcelParameterDescriptor(Me.components)
        Me.AdxParameterDesIndex_EX_SPLIT_FOR = New AddinExpress.MSO.ADXExcelParameterDescriptor(Me.components)
        Me.AdxParameterDesStringIn_EX_SPLITNUM = New AddinExpress.MSO.ADXExcelParameterDescriptor(Me.components)
        Me.AdxParameterDesDelimiter_EX_SPLITNUM = New AddinExpress.MSO.ADXExcelParameterDescriptor(Me.components)
        '
        'strFormulas
        '
        Me.strFormulas.CategoryName = "字符处理"
        Me.strFormulas.FunctionDescriptors.Add(Me.EX_SPLIT_FOR)
        Me.strFormulas.FunctionDescriptors.Add(Me.EX_SPLITNUM_FOR)
        '
        'EX_SPLIT_FOR
        '
        Me.EX_SPLIT_FOR.Description = "指定间隔字符抽取文本"
        Me.EX_SPLIT_FOR.FunctionName = "STR_SPLIT"
        Me.EX_SPLIT_FOR.ParameterDescriptors.Add(Me.AdxParameterDesStringIn_EX_SPLIT_FOR)
        Me.EX_SPLIT_FOR.ParameterDescriptors.Add(Me.AdxParameterDesDelimiter_EX_SPLIT_FOR)
        Me.EX_SPLIT_FOR.ParameterDescriptors.Add(Me.AdxParameterDesIndex_EX_SPLIT_FOR)
        '
        'EX_SPLITNUM_FOR
        '
        Me.EX_SPLITNUM_FOR.Description = "文本内包含指定字符的数量"
        Me.EX_SPLITNUM_FOR.FunctionName = "STR_SPLITNUM"
        Me.EX_SPLITNUM_FOR.ParameterDescriptors.Add(Me.AdxParameterDesStringIn_EX_SPLITNUM)
        Me.EX_SPLITNUM_FOR.ParameterDescriptors.Add(Me.AdxParameterDesDelimiter_EX_SPLITNUM)
        '
        'AdxParameterDesStringIn_EX_SPLIT_FOR
        '
        Me.AdxParameterDesStringIn_EX_SPLIT_FOR.Description = "目标文本字符串"
        Me.AdxParameterDesStringIn_EX_SPLIT_FOR.ParameterName = "stringIn"
        '
        'AdxParameterDesDelimiter_EX_SPLIT_FOR
        '
        Me.AdxParameterDesDelimiter_EX_SPLIT_FOR.Description = "间隔字符"
        Me.AdxParameterDesDelimiter_EX_SPLIT_FOR.ParameterName = "delimiter"
        '
        'AdxParameterDesIndex_EX_SPLIT_FOR
        '
        Me.AdxParameterDesIndex_EX_SPLIT_FOR.Description = "取第几段，第一段为0"
        Me.AdxParameterDesIndex_EX_SPLIT_FOR.ParameterName = "index"
        '
        'AdxParameterDesStringIn_EX_SPLITNUM
        '
        Me.AdxParameterDesStringIn_EX_SPLITNUM.Description = "目标文本字符串"
        Me.AdxParameterDesStringIn_EX_SPLITNUM.ParameterName = "stringIn"
        '
        'AdxParameterDesDelimiter_EX_SPLITNUM
        '
        Me.AdxParameterDesDelimiter_EX_SPLITNUM.Description = "间隔字符"
        Me.AdxParameterDesDelimiter_EX_SPLITNUM.ParameterName = "delimiter"
        '
        'gisFormula
        '
        Me.AddinName = "DataMap"

    End Sub

    '注意: 以下过程是 AddinExpress 模块设计器所需要的
    '可以使用模块设计器修改它。  
    '不要使用代码编辑器修改它。
    Friend WithEvents strFormulas As AddinExpress.MSO.ADXExcelFunctionCategory
    ''' <summary>
    ''' Each function descriptor gets its parameter descriptors in the same order as the parameters
    ''' of the method with the matching name.
    ''' </summary>
    Friend WithEvents EX_SPLIT_FOR As AddinExpress.MSO.ADXExcelFunctionDescriptor
    Friend WithEvents AdxParameterDesStringIn_EX_SPLIT_FOR As AddinExpress.MSO.ADXExcelParameterDescriptor
    Friend WithEvents AdxParameterDesDelimiter_EX_SPLIT_FOR As AddinExpress.MSO.ADXExcelParameterDescriptor
    Friend WithEvents AdxParameterDesIndex_EX_SPLIT_FOR As AddinExpress.MSO.ADXExcelParameterDescriptor
    Friend WithEvents EX_SPLITNUM_FOR As AddinExpress.MSO.ADXExcelFunctionDescriptor
    Friend WithEvents AdxParameterDesStringIn_EX_SPLITNUM As AddinExpress.MSO.ADXExcelParameterDescriptor
    Friend WithEvents AdxParameterDesDelimiter_EX_SPLITNUM As AddinExpress.MSO.ADXExcelParameterDescriptor

    ' 对于 COM 寄存
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        ' Creates the container lazily, so a caller gets a container even if InitializeComponent
        ' has not run yet.
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        Return components
    End Function
    <System.Runtime.InteropServices.ComRegisterFunction()> _
    Public Shared Sub RegisterXLL(ByVal t As Type)
        ' The ComRegisterFunction attribute makes this run during COM registration of the
        ' assembly, and the registration work goes to the base class.
        AddinExpress.MSO.ADXXLLModule.RegisterXLLInternal(t)
    End Sub
    <System.Runtime.InteropServices.ComUnregisterFunction()> _
    Public Shared Sub UnregisterXLL(ByVal t As Type)
        AddinExpress.MSO.ADXXLLModule.UnregisterXLLInternal(t)
    End Sub
    ' 对于 .NET XLL
    Public Shared Shadows ReadOnly Property CurrentInstance() As gisFormula
        Get
            ' Shadows the base property and casts the shared current instance to this module type,
            ' so callers get the typed members.
            Return CType(AddinExpress.MSO.ADXXLLModule.CurrentInstance, gisFormula)
        End Get
    End Property

    Public ReadOnly Property ExcelApp As Microsoft.Office.Interop.Excel._Application
        Get
            Return _ExcelApp
        End Get
    End Property

#End Region


    ''' <summary>
    ''' The Public Shared functions here are the ones whose names match the FunctionName values set
    ''' in InitializeComponent, and the two Private functions have no descriptor.
    ''' </summary>
    Friend Class XLLContainer

        Friend Shared ReadOnly Property _Module() As gisFormula
            Get
                Return CType(AddinExpress.MSO.ADXXLLModule.CurrentInstance, gisFormula)
            End Get
        End Property

        ''' <summary>
        ''' 返回单元格的显示颜色编号
        ''' </summary>
        Private Shared Function CellInColTONUM(ByVal Range As Object) As String
            Try
                ' The login check comes before any argument check, so with loginStatus false the
                ' result is always this text.
                If loginStatus Then
                Else
                    Return "未登录"
                End If
                ' The Range argument is late-bound as Object, and its colour is read only when
                ' Excel passed a cell reference, so DisplayFormat gives the colour as shown on
                ' screen.
                If TypeOf Range Is AddinExpress.MSO.ADXExcelRef Then
                    Return Range.DisplayFormat.Interior.Color
                End If
                If Range Is Nothing Then
                    Return "单元格不能为空"
                End If
                ' This is reached only for a non-reference argument that is not Nothing.
                If _Module.IsInFunctionWizard Then
                    Return "注意输入内容!"
                End If
                Return 36

            Catch ex As Exception
                Return ex.Message
            End Try

        End Function
        ''' <summary>
        ''' 返回单元格显示颜色的十六进制文本
        ''' </summary>
        Private Shared Function CellInColTO16(ByVal Range As Object) As String
            Try
                If loginStatus Then
                Else
                    Return "未登录"
                End If
                If TypeOf Range Is AddinExpress.MSO.ADXExcelRef Then
                    ' The colour is converted to Long before formatting, and a non-numeric colour
                    ' value throws into the Catch, which returns the message.
                    Return ExcelColor2HEXE(CLng(Range.DisplayFormat.Interior.Color))
                End If
                If Range Is Nothing Then
                    Return "单元格不能为空"
                End If
                If _Module.IsInFunctionWizard Then
                    Return "注意输入内容!"
                End If
                Return 36

            Catch ex As Exception
                Return ex.Message
            End Try

        End Function

        ''' <summary>
        ''' Excel packs a colour as R + G*256 + B*65536, so this unpacks the bytes in that order and
        ''' emits "#RRGGBB". For example, 65535 gives r=FF, g=FF, b=0, padded to "00", which returns
        ''' "#FFFF00".
        ''' </summary>
        Private Shared Function ExcelColor2HEXE(ByVal myColor As Long) As String
            Dim r As String
            Dim g As String
            Dim b As String

            r = Hex(myColor Mod 256)
            g = Hex(myColor \ 256 Mod 256)
            b = Hex(myColor \ 256 \ 256)

            ' Hex drops leading zeros, so each one-digit component is padded to keep the result
            ' six hex digits long.
            If r.Length = 1 Then
                r = "0" & r
            End If
            If g.Length = 1 Then
                g = "0" & g
            End If
            If b.Length = 1 Then
                b = "0" & b
            End If

            Return "#" & r & g & b
        End Function

        ''' <summary>
        ''' 指定间隔字符抽取文本
        ''' </summary>
        ''' <param name="stringIn">目标文本</param>
        ''' <param name="delimiter">间隔字符</param>
        ''' <param name="index">取第几段</param>
        Public Shared Function STR_SPLIT(ByVal stringIn As String, ByVal delimiter As String, ByVal index As Integer) As String
            Try
                If loginStatus Then
                Else
                    Return "未登录"
                End If
                ' TypeOf returns True for any String that is not Nothing, so the later checks run
                ' only when stringIn is Nothing.
                If TypeOf stringIn Is String Then
                    ' The index is zero-based. For "a,b,c" with "," and index 1 the result is "b",
                    ' and an out-of-range index throws, so the message text is returned.
                    Return Split(stringIn, delimiter)(index)
                End If
                If stringIn Is Nothing Then
                    Return ""
                End If
                If _Module.IsInFunctionWizard Then
                    Return "注意输入内容!"
                End If
                Return 36
            Catch ex As Exception
                Return ex.Message
            End Try

        End Function
        ''' <summary>
        ''' 文本内包含指定字符的数量
        ''' </summary>
        ''' <param name="stringIn">目标文本</param>
        ''' <param name="delimiter">间隔字符</param>
        Public Shared Function STR_SPLITNUM(ByVal stringIn As String, ByVal delimiter As String) As Integer
            Try
                If loginStatus Then
                Else
                    Return "未登录"
                End If
                If TypeOf stringIn Is String Then
                    ' The number of pieces minus one equals the number of delimiter occurrences.
                    ' For example, "a,b,c" with "," gives 3 - 1 = 2.
                    Return Split(stringIn, delimiter).Length - 1
                End If
                If stringIn Is Nothing Then
                    Return ""
                End If
                If _Module.IsInFunctionWizard Then
                    Return "注意输入内容!"
                End If
                Return 36
            Catch ex As Exception
                ' Any exception, including a failed conversion of returned text to the Integer
                ' result, ends here and gives 0.
                Return 0
            End Try

        End Function

    End Class
End Class
