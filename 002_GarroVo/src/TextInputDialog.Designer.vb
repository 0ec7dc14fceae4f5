Imports msplugin.clsMsPlugin

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class TextInputDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblEsc As System.Windows.Forms.Label
    Friend WithEvents OkLabel As System.Windows.Forms.Label
    Friend lblDescription As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As CueBannerTextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.OkLabel = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.TextBox1 = New CueBannerTextBox()
        Me.tlpMain.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.tlpBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpTop
        '
        Me.tlpTop.ColumnCount = 2
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpTop.AutoSize = True
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.Controls.Add(Me.picTitleClose, 0, 0)
        Me.tlpTop.Controls.Add(Me.lblTitle, 1, 0)
        '
        'tlpBottom
        '
        Me.tlpBottom.ColumnCount = 2
        Me.tlpBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpBottom.AutoSize = True
        Me.tlpBottom.Name = "tlpBottom"
        Me.tlpBottom.Controls.Add(Me.lblEsc, 0, 0)
        Me.tlpBottom.Controls.Add(Me.OkLabel, 1, 0)
        '
        'picTitleClose
        '
        Me.picTitleClose.Name = "picTitleClose"
        Me.picTitleClose.Size = New System.Drawing.Size(16, 16)
        '
        'lblTitle
        '
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Text = "Title"
        Me.lblTitle.AutoSize = True
        '
        'lblEsc
        '
        Me.lblEsc.Name = "lblEsc"
        Me.lblEsc.AutoSize = True
        Me.lblEsc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblEsc.Text = "Cancel"
        '
        'OkLabel
        '
        Me.OkLabel.Name = "OkLabel"
        Me.OkLabel.AutoSize = True
        Me.OkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OkLabel.Text = "OK"
        '
        'lblDescription
        '
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Text = "Description"
        Me.lblDescription.AutoSize = True
        '
        'TextBox1
        '
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.lblDescription, 0, 0)
        Me.tlpMain.Controls.Add(Me.TextBox1, 0, 1)
        '
        'TextInputDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 200)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.Add(Me.tlpMain)
        Me.Controls.Add(Me.tlpTop)
        Me.Controls.Add(Me.tlpBottom)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpTop.ResumeLayout(False)
        Me.tlpTop.PerformLayout()
        Me.tlpBottom.ResumeLayout(False)
        Me.tlpBottom.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
