<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgressForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents ProgressStatusLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.ProgressStatusLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'InfoLabel
        '
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Text = "Info"
        Me.InfoLabel.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ProgressStatusLabel
        '
        Me.ProgressStatusLabel.Name = "ProgressStatusLabel"
        Me.ProgressStatusLabel.Text = "Progress status"
        Me.ProgressStatusLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'ProgressForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 200)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.ProgressStatusLabel)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
