<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CharacterPickerDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblEsc As System.Windows.Forms.Label
    Friend WithEvents LeftPanel As System.Windows.Forms.Panel
    Friend WithEvents WatermarkPicture As System.Windows.Forms.PictureBox
    Friend WithEvents EmojiBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents TextBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents OkLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.LeftPanel = New System.Windows.Forms.Panel()
        Me.WatermarkPicture = New System.Windows.Forms.PictureBox()
        Me.EmojiBrowser = New System.Windows.Forms.WebBrowser()
        Me.TextBrowser = New System.Windows.Forms.WebBrowser()
        Me.OkLabel = New System.Windows.Forms.Label()
        Me.tlpMain.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.tlpBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpTop
        '
        Me.tlpTop.ColumnCount = 3
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpTop.AutoSize = True
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.Controls.Add(Me.picHelp, 0, 0)
        Me.tlpTop.Controls.Add(Me.picTitleClose, 1, 0)
        Me.tlpTop.Controls.Add(Me.lblTitle, 2, 0)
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
        'picHelp
        '
        Me.picHelp.Name = "picHelp"
        Me.picHelp.Size = New System.Drawing.Size(16, 16)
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
        'WatermarkPicture
        '
        Me.WatermarkPicture.Name = "WatermarkPicture"
        Me.WatermarkPicture.Size = New System.Drawing.Size(16, 16)
        '
        'EmojiBrowser
        '
        Me.EmojiBrowser.Name = "EmojiBrowser"
        Me.EmojiBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'TextBrowser
        '
        Me.TextBrowser.Name = "TextBrowser"
        Me.TextBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.WatermarkPicture, 0, 0)
        Me.tlpMain.Controls.Add(Me.EmojiBrowser, 0, 1)
        Me.tlpMain.Controls.Add(Me.TextBrowser, 0, 2)
        '
        'CharacterPickerDialog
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
