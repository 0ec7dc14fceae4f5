Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PreferencesForm
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As IContainer

    Friend lblLanguage As Label
    Friend lblSelection As Label
    Friend lblApplyStyle As Label
    Friend lblImgResize As Label
    Friend WithEvents LanguageCombo As FontListComboBox
    Friend imcApplyStyle As FontListComboBox
    Friend imcImgResize As FontListComboBox
    Friend picIcon As PictureBox
    Friend tlpMain As TableLayoutPanel
    Friend tlpTop As TableLayoutPanel
    Friend picHelp As PictureBox
    Friend WithEvents picTitleClose As PictureBox
    Friend lblTitle As Label
    Friend tlpBottom As TableLayoutPanel
    Friend WithEvents lblOk As Label
    Friend WithEvents lblEsc As Label
    Friend WithEvents ResetWarningsLink As PlainColorLabel
    Friend lblCloudImages As Label
    Friend cboCloudImages As ComboBox
    Friend lblResetDescription As Label
    Friend WithEvents SelectedCellPicture As PictureBox
    Friend WithEvents SelectedContentsPicture As PictureBox
    Friend WithEvents ColorContentsLabel As Label
    Friend WithEvents ColorCellLabel As Label
    Friend WithEvents ColorBlocksLabel As Label
    Friend WithEvents SelectedBlockPicture As PictureBox
    Friend WithEvents ColorsMenu As System.Windows.Forms.ContextMenuStrip
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblLanguage = New System.Windows.Forms.Label()
        Me.lblSelection = New System.Windows.Forms.Label()
        Me.lblApplyStyle = New System.Windows.Forms.Label()
        Me.lblImgResize = New System.Windows.Forms.Label()
        Me.LanguageCombo = New FontListComboBox()
        Me.imcApplyStyle = New FontListComboBox()
        Me.imcImgResize = New FontListComboBox()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.ResetWarningsLink = New PlainColorLabel()
        Me.lblCloudImages = New System.Windows.Forms.Label()
        Me.cboCloudImages = New System.Windows.Forms.ComboBox()
        Me.lblResetDescription = New System.Windows.Forms.Label()
        Me.SelectedCellPicture = New System.Windows.Forms.PictureBox()
        Me.SelectedContentsPicture = New System.Windows.Forms.PictureBox()
        Me.ColorContentsLabel = New System.Windows.Forms.Label()
        Me.ColorCellLabel = New System.Windows.Forms.Label()
        Me.ColorBlocksLabel = New System.Windows.Forms.Label()
        Me.SelectedBlockPicture = New System.Windows.Forms.PictureBox()
        Me.ColorsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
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
        'lblLanguage
        '
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Text = "Language"
        Me.lblLanguage.AutoSize = True
        '
        'lblSelection
        '
        Me.lblSelection.Name = "lblSelection"
        Me.lblSelection.Text = "Selection"
        Me.lblSelection.AutoSize = True
        '
        'lblApplyStyle
        '
        Me.lblApplyStyle.Name = "lblApplyStyle"
        Me.lblApplyStyle.Text = "Apply style"
        Me.lblApplyStyle.AutoSize = True
        '
        'lblImgResize
        '
        Me.lblImgResize.Name = "lblImgResize"
        Me.lblImgResize.Text = "Img resize"
        Me.lblImgResize.AutoSize = True
        '
        'LanguageCombo
        '
        Me.LanguageCombo.Name = "LanguageCombo"
        Me.LanguageCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'imcApplyStyle
        '
        Me.imcApplyStyle.Name = "imcApplyStyle"
        Me.imcApplyStyle.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'imcImgResize
        '
        Me.imcImgResize.Name = "imcImgResize"
        Me.imcImgResize.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'picIcon
        '
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(16, 16)
        '
        'ResetWarningsLink
        '
        Me.ResetWarningsLink.Name = "ResetWarningsLink"
        Me.ResetWarningsLink.Text = "Reset warnings"
        Me.ResetWarningsLink.AutoSize = True
        '
        'lblCloudImages
        '
        Me.lblCloudImages.Name = "lblCloudImages"
        Me.lblCloudImages.Text = "Cloud images"
        Me.lblCloudImages.AutoSize = True
        '
        'cboCloudImages
        '
        Me.cboCloudImages.Name = "cboCloudImages"
        Me.cboCloudImages.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblResetDescription
        '
        Me.lblResetDescription.Name = "lblResetDescription"
        Me.lblResetDescription.Text = "Reset description"
        Me.lblResetDescription.AutoSize = True
        '
        'SelectedCellPicture
        '
        Me.SelectedCellPicture.Name = "SelectedCellPicture"
        Me.SelectedCellPicture.Size = New System.Drawing.Size(16, 16)
        '
        'SelectedContentsPicture
        '
        Me.SelectedContentsPicture.Name = "SelectedContentsPicture"
        Me.SelectedContentsPicture.Size = New System.Drawing.Size(16, 16)
        '
        'ColorContentsLabel
        '
        Me.ColorContentsLabel.Name = "ColorContentsLabel"
        Me.ColorContentsLabel.Text = "Color contents"
        Me.ColorContentsLabel.AutoSize = True
        '
        'ColorCellLabel
        '
        Me.ColorCellLabel.Name = "ColorCellLabel"
        Me.ColorCellLabel.Text = "Color cell"
        Me.ColorCellLabel.AutoSize = True
        '
        'ColorBlocksLabel
        '
        Me.ColorBlocksLabel.Name = "ColorBlocksLabel"
        Me.ColorBlocksLabel.Text = "Color blocks"
        Me.ColorBlocksLabel.AutoSize = True
        '
        'SelectedBlockPicture
        '
        Me.SelectedBlockPicture.Name = "SelectedBlockPicture"
        Me.SelectedBlockPicture.Size = New System.Drawing.Size(16, 16)
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.lblLanguage, 0, 0)
        Me.tlpMain.Controls.Add(Me.LanguageCombo, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblSelection, 0, 2)
        Me.tlpMain.Controls.Add(Me.lblApplyStyle, 0, 3)
        Me.tlpMain.Controls.Add(Me.imcApplyStyle, 0, 4)
        Me.tlpMain.Controls.Add(Me.lblImgResize, 0, 5)
        Me.tlpMain.Controls.Add(Me.imcImgResize, 0, 6)
        Me.tlpMain.Controls.Add(Me.picIcon, 0, 7)
        Me.tlpMain.Controls.Add(Me.ResetWarningsLink, 0, 8)
        Me.tlpMain.Controls.Add(Me.lblCloudImages, 0, 9)
        Me.tlpMain.Controls.Add(Me.cboCloudImages, 0, 10)
        Me.tlpMain.Controls.Add(Me.lblResetDescription, 0, 11)
        Me.tlpMain.Controls.Add(Me.SelectedCellPicture, 0, 12)
        Me.tlpMain.Controls.Add(Me.SelectedContentsPicture, 0, 13)
        Me.tlpMain.Controls.Add(Me.ColorContentsLabel, 0, 14)
        Me.tlpMain.Controls.Add(Me.ColorCellLabel, 0, 15)
        Me.tlpMain.Controls.Add(Me.ColorBlocksLabel, 0, 16)
        Me.tlpMain.Controls.Add(Me.SelectedBlockPicture, 0, 17)
        '
        'PreferencesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 630)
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
