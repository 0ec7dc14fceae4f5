<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend chkFlag As System.Windows.Forms.CheckBox
    Friend picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel As System.Windows.Forms.LinkLabel
    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblOk As System.Windows.Forms.Label
    Friend WithEvents lblEsc As System.Windows.Forms.Label
    Friend WithEvents tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend picMCUnsubscribe As System.Windows.Forms.PictureBox
    Friend lblMCCanSpam As System.Windows.Forms.Label
    Friend lblMCUnsubscribe As System.Windows.Forms.Label
    Friend lblMCBottom As System.Windows.Forms.Label
    Friend picMCCanSpam As System.Windows.Forms.PictureBox
    Friend tlpMCSpecialTags As System.Windows.Forms.TableLayoutPanel
    Friend lblPrompt As System.Windows.Forms.Label
    Friend WithEvents AbortLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkFlag = New System.Windows.Forms.CheckBox()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.LinkLabel = New System.Windows.Forms.LinkLabel()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.picMCUnsubscribe = New System.Windows.Forms.PictureBox()
        Me.lblMCCanSpam = New System.Windows.Forms.Label()
        Me.lblMCUnsubscribe = New System.Windows.Forms.Label()
        Me.lblMCBottom = New System.Windows.Forms.Label()
        Me.picMCCanSpam = New System.Windows.Forms.PictureBox()
        Me.tlpMCSpecialTags = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.AbortLabel = New System.Windows.Forms.Label()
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
        Me.tlpBottom.Controls.Add(Me.lblOk, 0, 0)
        Me.tlpBottom.Controls.Add(Me.lblEsc, 1, 0)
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
        'lblOk
        '
        Me.lblOk.Name = "lblOk"
        Me.lblOk.AutoSize = True
        Me.lblOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOk.Text = "OK"
        '
        'lblEsc
        '
        Me.lblEsc.Name = "lblEsc"
        Me.lblEsc.AutoSize = True
        Me.lblEsc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblEsc.Text = "Cancel"
        '
        'chkFlag
        '
        Me.chkFlag.Name = "chkFlag"
        Me.chkFlag.Text = "Flag"
        Me.chkFlag.AutoSize = True
        '
        'picIcon
        '
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(16, 16)
        '
        'LinkLabel
        '
        Me.LinkLabel.Name = "LinkLabel"
        Me.LinkLabel.Text = "Link"
        Me.LinkLabel.AutoSize = True
        '
        'picMCUnsubscribe
        '
        Me.picMCUnsubscribe.Name = "picMCUnsubscribe"
        Me.picMCUnsubscribe.Size = New System.Drawing.Size(16, 16)
        '
        'lblMCCanSpam
        '
        Me.lblMCCanSpam.Name = "lblMCCanSpam"
        Me.lblMCCanSpam.Text = "Mccan spam"
        Me.lblMCCanSpam.AutoSize = True
        '
        'lblMCUnsubscribe
        '
        Me.lblMCUnsubscribe.Name = "lblMCUnsubscribe"
        Me.lblMCUnsubscribe.Text = "Mcunsubscribe"
        Me.lblMCUnsubscribe.AutoSize = True
        '
        'lblMCBottom
        '
        Me.lblMCBottom.Name = "lblMCBottom"
        Me.lblMCBottom.Text = "Mcbottom"
        Me.lblMCBottom.AutoSize = True
        '
        'picMCCanSpam
        '
        Me.picMCCanSpam.Name = "picMCCanSpam"
        Me.picMCCanSpam.Size = New System.Drawing.Size(16, 16)
        '
        'lblPrompt
        '
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Text = "Prompt"
        Me.lblPrompt.AutoSize = True
        '
        'AbortLabel
        '
        Me.AbortLabel.Name = "AbortLabel"
        Me.AbortLabel.Text = "Abort"
        Me.AbortLabel.AutoSize = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.chkFlag, 0, 0)
        Me.tlpMain.Controls.Add(Me.picIcon, 0, 1)
        Me.tlpMain.Controls.Add(Me.LinkLabel, 0, 2)
        Me.tlpMain.Controls.Add(Me.lblMCUnsubscribe, 0, 3)
        Me.tlpMain.Controls.Add(Me.picMCUnsubscribe, 0, 4)
        Me.tlpMain.Controls.Add(Me.lblMCCanSpam, 0, 5)
        Me.tlpMain.Controls.Add(Me.picMCCanSpam, 0, 6)
        Me.tlpMain.Controls.Add(Me.lblMCBottom, 0, 7)
        Me.tlpMain.Controls.Add(Me.lblPrompt, 0, 8)
        Me.tlpMain.Controls.Add(Me.AbortLabel, 0, 9)
        '
        'MessageDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 390)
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
