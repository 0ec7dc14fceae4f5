<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorPalettePicker
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PaletteCombo As ComboBoxExtended
    Friend WithEvents Swatch As System.Windows.Forms.PictureBox
    Friend WithEvents TipHelper As System.Windows.Forms.ToolTip

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PaletteCombo = New ComboBoxExtended()
        Me.Swatch = New System.Windows.Forms.PictureBox()
        Me.TipHelper = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.Swatch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PaletteCombo
        '
        Me.PaletteCombo.Name = "PaletteCombo"
        Me.PaletteCombo.Visible = False
        '
        'Swatch
        '
        Me.Swatch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Swatch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Swatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Swatch.Name = "Swatch"
        '
        'ColorPalettePicker
        '
        Me.Controls.Add(Me.Swatch)
        Me.Controls.Add(Me.PaletteCombo)
        Me.Name = "ColorPalettePicker"
        Me.Size = New System.Drawing.Size(60, 22)
        CType(Me.Swatch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
