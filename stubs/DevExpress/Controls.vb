' Stand-in for DevExpress.XtraEditors.Controls and DevExpress.Utils: the editor button and the enums the Designers set.
Namespace Global.DevExpress.XtraEditors.Controls

    Public Enum ButtonPredefines
        Combo
    End Enum

    Public Enum BorderStyles
        [Default]
        NoBorder
    End Enum

    Public Class EditorButton
        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub
        Public ReadOnly Property Kind As ButtonPredefines
    End Class

End Namespace

Namespace Global.DevExpress.Utils

    Public Enum HorzAlignment
        [Default]
        Center
    End Enum

End Namespace
