' Stand-in for DevExpress.XtraEditors.ColorPickEdit: a box showing the colour that opens a ColorDialog on click.
Imports DevExpress.XtraEditors.Repository

Namespace Global.DevExpress.XtraEditors

    Public Class ColorPickDialogShowingEventArgs
        Inherits EventArgs
    End Class

    Public Class ColorPickDialogClosedEventArgs
        Inherits EventArgs
    End Class

    Public Class ColorPickEdit
        Inherits Control

        Private current As System.Drawing.Color = System.Drawing.Color.Empty

        Public Event EditValueChanged(sender As Object, e As EventArgs)
        Public Event ColorPickDialogShowing(sender As Object, e As ColorPickDialogShowingEventArgs)
        Public Event ColorPickDialogClosed(sender As Object, e As ColorPickDialogClosedEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
            BackColor = System.Drawing.Color.White
        End Sub

        Public ReadOnly Property Properties As New RepositoryItemColorPickEdit

        Public Property EditValue As Object
            Get
                Return current
            End Get
            Set(value As Object)
                Color = CType(value, System.Drawing.Color)
            End Set
        End Property

        ' The alpha channel is kept as given.
        Public Property Color As System.Drawing.Color
            Get
                Return current
            End Get
            Set(value As System.Drawing.Color)
                If value.Equals(current) Then Return
                current = value
                Invalidate()
                ' The Designer's assignments between Properties.BeginInit and EndInit raise nothing.
                If Not Properties.IsLoading Then RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' Any click on the control opens a standard ColorDialog right away in this stub, whereas
        ''' DevExpress's ColorPickEdit opens a drop-down colour palette from its button.
        ''' </summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            RaiseEvent ColorPickDialogShowing(Me, New ColorPickDialogShowingEventArgs())
            Using dialog As New ColorDialog With {.Color = current, .FullOpen = True}
                If dialog.ShowDialog() = DialogResult.OK Then Color = dialog.Color
            End Using
            RaiseEvent ColorPickDialogClosed(Me, New ColorPickDialogClosedEventArgs())
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim box As New Rectangle(2, 2, Width - 5, Height - 5)
            Using brush As New SolidBrush(current)
                e.Graphics.FillRectangle(brush, box)
            End Using
            e.Graphics.DrawRectangle(Pens.Gray, box)
        End Sub
    End Class

End Namespace
