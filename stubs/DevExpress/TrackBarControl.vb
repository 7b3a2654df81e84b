' Stand-in for DevExpress.XtraEditors.TrackBarControl: a WinForms TrackBar inside a control with DevExpress's members.
Imports DevExpress.XtraEditors.Repository

Namespace Global.DevExpress.XtraEditors

    Public Class TrackBarControl
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' The slider shown is a plain WinForms TrackBar, so Windows draws it rather than
        ''' DevExpress's skins.
        ''' </summary>
        Private ReadOnly bar As New System.Windows.Forms.TrackBar With {.Dock = DockStyle.Fill}
        Private current As Integer
        Private initializing As Boolean

        Public Event EditValueChanged(sender As Object, e As EventArgs)

        Public Sub New()
            Properties = New RepositoryItemTrackBar(AddressOf ApplyRange)
            ApplyRange()
            Controls.Add(bar)
            AddHandler bar.ValueChanged, Sub(sender, e) Value = bar.Value
        End Sub

        Public ReadOnly Property Properties As RepositoryItemTrackBar

        Public Property EditValue As Object
            Get
                Return current
            End Get
            Set(value As Object)
                Me.Value = CInt(value)
            End Set
        End Property

        ' Kept within Properties.Minimum..Maximum.
        Public Property Value As Integer
            Get
                Return current
            End Get
            Set(value As Integer)
                value = Math.Max(Properties.Minimum, Math.Min(Properties.Maximum, value))
                If value = current Then Return
                current = value
                bar.Value = value
                ' The Designer's assignments between BeginInit and EndInit raise nothing.
                If Not initializing AndAlso Not Properties.IsLoading Then RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub ApplyRange()
            bar.SetRange(Properties.Minimum, Properties.Maximum)
            bar.LargeChange = Properties.LargeChange
            Value = current
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            initializing = False
        End Sub
    End Class

End Namespace
