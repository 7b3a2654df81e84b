' Stand-in for the Add-in Express ribbon components (AddinExpress.MSO): the tab, groups, buttons, check boxes and galleries Excel shows for the add-in.
' Setting a property only stores it; OnClick and OnAction come only from the host's Click and SelectItem, as from a user in Excel.

Namespace AddinExpress.MSO

    Public Enum ADXRibbons
        msrExcelWorkbook = 524288
    End Enum

    Public Enum ADXRibbonXControlSize
        Regular = 0
        Large = 1
    End Enum

    ' The ribbon control passed to the event handlers.
    Public Interface IRibbonControl
        ReadOnly Property Id As String
    End Interface

    Friend Class ADXRibbonControlRef
        Implements IRibbonControl

        Private ReadOnly controlId As String

        Public Sub New(id As String)
            controlId = id
        End Sub

        Public ReadOnly Property Id As String Implements IRibbonControl.Id
            Get
                Return controlId
            End Get
        End Property
    End Class

    ' Common base of the ribbon components.
    Public MustInherit Class ADXRibbonComponent
        Inherits Component

        Protected Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Id As String
        Public Property Ribbons As ADXRibbons
    End Class

    Public Class ADXRibbonTab
        Inherits ADXRibbonComponent

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Caption As String
        Public ReadOnly Property Controls As New List(Of ADXRibbonComponent)
    End Class

    Public Class ADXRibbonGroup
        Inherits ADXRibbonComponent

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Caption As String
        Public Property ImageTransparentColor As Color
        Public Property Visible As Boolean = True
        Public ReadOnly Property Controls As New List(Of ADXRibbonComponent)
    End Class

    Public Class ADXRibbonSeparator
        Inherits ADXRibbonComponent

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonCheckBox
        Inherits ADXRibbonComponent

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Caption As String
        Public Property Pressed As Boolean

        Public Event OnClick(sender As Object, control As IRibbonControl, pressed As Boolean)

        ' Host side: the user clicks the check box; Excel flips it before the add-in hears of it.
        Public Sub Click()
            Pressed = Not Pressed
            RaiseEvent OnClick(Me, New ADXRibbonControlRef(Id), Pressed)
        End Sub
    End Class

    Public Class ADXRibbonButton
        Inherits ADXRibbonComponent

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Caption As String
        Public Property Glyph As Image
        Public Property ImageTransparentColor As Color
        Public Property Size As ADXRibbonXControlSize
        Public Property ToggleButton As Boolean
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
        Public Property Pressed As Boolean
        Public Property IdMso As String
        Public Property ImageMso As String

        Public Event OnClick(sender As Object, control As IRibbonControl, pressed As Boolean)

        ' Host side: the user clicks the button; a toggle button flips Pressed before the add-in hears of it.
        Public Sub Click()
            If ToggleButton Then
                Pressed = Not Pressed
                RaiseEvent OnClick(Me, New ADXRibbonControlRef(Id), Pressed)
            Else
                RaiseEvent OnClick(Me, New ADXRibbonControlRef(Id), False)
            End If
        End Sub
    End Class

    Public Class ADXRibbonItem
        Inherits ADXRibbonComponent

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Caption As String
        Public Property Glyph As Image
        Public Property ImageTransparentColor As Color
    End Class

    Public Class ADXRibbonGallery
        Inherits ADXRibbonComponent

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Caption As String
        Public Property Glyph As Image
        Public Property ImageTransparentColor As Color
        Public Property Size As ADXRibbonXControlSize
        Public Property Visible As Boolean = True
        Public Property Columns As Integer
        Public Property Rows As Integer
        Public Property ShowItemCaption As Boolean
        Public Property IdMso As String
        Public Property ImageMso As String
        Public Property SelectedItemIndex As Integer
        Public ReadOnly Property Items As New List(Of ADXRibbonItem)

        Public Event OnAction(sender As Object, Control As IRibbonControl, selectedId As String, selectedIndex As Integer)

        ' Host side: the user picks item number index (0-based, in Items order).
        Public Sub SelectItem(index As Integer)
            SelectedItemIndex = index
            RaiseEvent OnAction(Me, New ADXRibbonControlRef(Id), Items(index).Id, index)
        End Sub
    End Class

End Namespace
