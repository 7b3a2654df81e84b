' Stand-in for the DevExpress editors' settings objects (DevExpress.XtraEditors.Repository and the appearance classes).
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls

Namespace Global.DevExpress.XtraEditors.Repository

    Public MustInherit Class RepositoryItem
        Implements ISupportInitialize

        Friend Property IsLoading As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            IsLoading = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            IsLoading = False
        End Sub
    End Class

    Public Class RepositoryItemColorPickEdit
        Inherits RepositoryItem
        Public Property AutomaticColor As Color
        Public ReadOnly Property Buttons As New List(Of EditorButton)
    End Class

    Public Class RepositoryItemTrackBar
        Inherits RepositoryItem

        Private ReadOnly rangeChanged As Action
        Private min As Integer = 0
        Private max As Integer = 10
        Private large As Integer = 5

        ''' <summary>
        ''' Here only a TrackBarControl creates one, handing in the callback that each range setter
        ''' calls; DevExpress's RepositoryItemTrackBar can also be created on its own with a public
        ''' parameterless constructor.
        ''' </summary>
        Friend Sub New(rangeChanged As Action)
            Me.rangeChanged = rangeChanged
        End Sub

        Public Property BorderStyle As BorderStyles
        Public ReadOnly Property LabelAppearance As New AppearanceObject

        Public Property Minimum As Integer
            Get
                Return min
            End Get
            Set(value As Integer)
                min = value
                rangeChanged()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return max
            End Get
            Set(value As Integer)
                max = value
                rangeChanged()
            End Set
        End Property

        Public Property LargeChange As Integer
            Get
                Return large
            End Get
            Set(value As Integer)
                large = value
                rangeChanged()
            End Set
        End Property
    End Class

    Public Class AppearanceObject
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions
    End Class

    Public Class AppearanceOptions
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
    End Class

End Namespace
