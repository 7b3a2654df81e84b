' Stand-in for the Add-in Express XLL module (AddinExpress.MSO): the base of the add-in's worksheet-function module and the descriptors of its functions.
' Derives from Component so that it adds no members named like the VB functions and module globals the subclass calls bare.

Namespace AddinExpress.MSO

    Public Class ADXXLLModule
        Inherits Component

        Private Shared xllCurrentModule As ADXXLLModule

        Public Sub New()
            xllCurrentModule = Me
        End Sub

        ' The module the host loaded last.
        Public Shared ReadOnly Property CurrentInstance As ADXXLLModule
            Get
                Return xllCurrentModule
            End Get
        End Property

        Public Property AddinName As String

        ' True while Excel's function wizard is evaluating the function; the host sets it.
        Public Property IsInFunctionWizard As Boolean

        Public Overridable Function GetContainer() As IContainer
            Return Nothing
        End Function

        ' XLL registration; there is no registry here.
        Public Shared Sub RegisterXLLInternal(t As Type)
        End Sub

        Public Shared Sub UnregisterXLLInternal(t As Type)
        End Sub
    End Class

    Public Class ADXExcelFunctionCategory
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property CategoryName As String
        Public ReadOnly Property FunctionDescriptors As New List(Of ADXExcelFunctionDescriptor)
    End Class

    Public Class ADXExcelFunctionDescriptor
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Description As String
        ' Name of the Public Shared function in the module's XLLContainer class.
        Public Property FunctionName As String
        Public ReadOnly Property ParameterDescriptors As New List(Of ADXExcelParameterDescriptor)
    End Class

    Public Class ADXExcelParameterDescriptor
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Description As String
        Public Property ParameterName As String
    End Class

    ' A reference to worksheet cells that Excel passes to a worksheet function (not a Range).
    Public Class ADXExcelRef
    End Class

End Namespace
