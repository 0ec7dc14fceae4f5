<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class InfoForm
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

    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents LinkPicture As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.LinkPicture = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'InfoLabel
        '
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Text = "Info"
        Me.InfoLabel.AutoSize = True
        '
        'LinkPicture
        '
        Me.LinkPicture.Name = "LinkPicture"
        Me.LinkPicture.Size = New System.Drawing.Size(16, 16)
        '
        'InfoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 200)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.LinkPicture.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.LinkPicture)
        Me.InfoLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.InfoLabel)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
