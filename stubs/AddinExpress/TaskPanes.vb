' Stand-in for Add-in Express AddinExpress.XL: the Excel task pane manager, its item and the task pane form it creates.
' The pane is an ordinary Form that raises ADXBeforeTaskPaneShow each time it is about to be shown.

Imports AddinExpress.MSO

Namespace AddinExpress.XL

    Public Enum ADXRegionState
        Normal = 0
        Minimized = 1
        Hidden = 2
    End Enum

    Public Enum ADXExcelVisualStyle
        Local = 0
    End Enum

    <Flags>
    Public Enum ADXExcelAllowedDropPositions
        Left = 1
        Top = 2
        Right = 4
        Bottom = 8
    End Enum

    Public Enum ADXExcelTaskPanePosition
        Left = 0
        Top = 1
        Bottom = 2
        Right = 3
    End Enum

    Public Class ADXBeforeTaskPaneShowEventArgs
        Inherits EventArgs
    End Class

    Public Class ADXExcelTaskPane
        Inherits Form

        Public Sub New()
        End Sub

        Public Property RegionState As ADXRegionState

        Public Event ADXBeforeTaskPaneShow(sender As Object, e As ADXBeforeTaskPaneShowEventArgs)

        Private deciding As Boolean

        ' A hidden pane about to be shown raises ADXBeforeTaskPaneShow first, and a handler decides:
        ' a Show from it shows the pane, with no second event; a Hide keeps it hidden.
        Protected Overrides Sub SetVisibleCore(value As Boolean)
            If value AndAlso Not Visible AndAlso Not deciding AndAlso ADXBeforeTaskPaneShowEvent IsNot Nothing Then
                deciding = True
                Try
                    RaiseEvent ADXBeforeTaskPaneShow(Me, New ADXBeforeTaskPaneShowEventArgs())
                Finally
                    deciding = False
                End Try
                Return
            End If
            MyBase.SetVisibleCore(value)
        End Sub
    End Class

    Public Class ADXExcelTaskPanesCollectionItem
        Inherits Component

        Private paneInstance As ADXExcelTaskPane

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property AllowedDropPositions As ADXExcelAllowedDropPositions
        Public Property AlwaysShowHeader As Boolean
        Public Property IsDragDropAllowed As Boolean
        Public Property Position As ADXExcelTaskPanePosition
        ' Full name of the pane class, e.g. "Namespace.Class".
        Public Property TaskPaneClassName As String

        ' The one pane of class TaskPaneClassName, created on first use and kept.
        Public ReadOnly Property TaskPaneInstance As ADXExcelTaskPane
            Get
                If paneInstance Is Nothing Then
                    For Each asm In AppDomain.CurrentDomain.GetAssemblies()
                        Dim t = asm.GetType(TaskPaneClassName)
                        If t IsNot Nothing Then
                            paneInstance = CType(Activator.CreateInstance(t), ADXExcelTaskPane)
                            Exit For
                        End If
                    Next
                End If
                Return paneInstance
            End Get
        End Property
    End Class

    Public Class ADXExcelTaskPanesManager
        Inherits Component

        Private ownerModule As ADXAddinModule

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property Items As New List(Of ADXExcelTaskPanesCollectionItem)
        Public Property VisualStyle As ADXExcelVisualStyle

        Public Sub SetOwner(owner As ADXAddinModule)
            ownerModule = owner
        End Sub
    End Class

End Namespace
