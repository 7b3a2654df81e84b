<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorSelect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Btn_InExcelCol = New System.Windows.Forms.Button()
        Me.Btn_InCol216 = New System.Windows.Forms.Button()
        Me.ColorPick_MapColor = New DevExpress.XtraEditors.ColorPickEdit()
        CType(Me.ColorPick_MapColor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Btn_InExcelCol
        '
        Me.Btn_InExcelCol.Location = New System.Drawing.Point(12, 68)
        Me.Btn_InExcelCol.Name = "Btn_InExcelCol"
        Me.Btn_InExcelCol.Size = New System.Drawing.Size(131, 23)
        Me.Btn_InExcelCol.TabIndex = 4
        Me.Btn_InExcelCol.Text = "底色转Excel内置颜色"
        Me.Btn_InExcelCol.UseVisualStyleBackColor = True
        '
        'Btn_InCol216
        '
        Me.Btn_InCol216.Location = New System.Drawing.Point(12, 39)
        Me.Btn_InCol216.Name = "Btn_InCol216"
        Me.Btn_InCol216.Size = New System.Drawing.Size(131, 23)
        Me.Btn_InCol216.TabIndex = 3
        Me.Btn_InCol216.Text = "底色转16进制颜色"
        Me.Btn_InCol216.UseVisualStyleBackColor = True
        '
        'ColorPick_MapColor
        '
        Me.ColorPick_MapColor.EditValue = System.Drawing.Color.Empty
        Me.ColorPick_MapColor.Location = New System.Drawing.Point(13, 13)
        Me.ColorPick_MapColor.Name = "ColorPick_MapColor"
        Me.ColorPick_MapColor.Properties.AutomaticColor = System.Drawing.Color.Black
        Me.ColorPick_MapColor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ColorPick_MapColor.Size = New System.Drawing.Size(130, 20)
        Me.ColorPick_MapColor.TabIndex = 5
        '
        'ColorSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(155, 102)
        Me.Controls.Add(Me.ColorPick_MapColor)
        Me.Controls.Add(Me.Btn_InExcelCol)
        Me.Controls.Add(Me.Btn_InCol216)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ColorSelect"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "设置颜色"
        Me.TopMost = True
        CType(Me.ColorPick_MapColor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Btn_InExcelCol As Button
    Friend WithEvents Btn_InCol216 As Button
    Friend WithEvents ColorPick_MapColor As DevExpress.XtraEditors.ColorPickEdit
End Class
