<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class LibraryImportDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblOk As System.Windows.Forms.Label
    Friend WithEvents lblEsc As System.Windows.Forms.Label
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend lblGroupLibraries As System.Windows.Forms.Label
    Friend chkBlocks As System.Windows.Forms.CheckBox
    Friend chkImages As System.Windows.Forms.CheckBox
    Friend chkButtons As System.Windows.Forms.CheckBox
    Friend chkTexts As System.Windows.Forms.CheckBox
    Friend chkSocials As System.Windows.Forms.CheckBox
    Friend picSocials As System.Windows.Forms.PictureBox
    Friend picTexts As System.Windows.Forms.PictureBox
    Friend picButtons As System.Windows.Forms.PictureBox
    Friend picImages As System.Windows.Forms.PictureBox
    Friend picBlocks As System.Windows.Forms.PictureBox
    Friend cboDuplicates As System.Windows.Forms.ComboBox
    Friend lblDuplicates As System.Windows.Forms.Label
    Friend picLogo As System.Windows.Forms.PictureBox
    Friend lblLogo As System.Windows.Forms.Label
    Friend sfdSave As System.Windows.Forms.SaveFileDialog
    Friend lblCountBlocks As System.Windows.Forms.Label
    Friend lblCountImages As System.Windows.Forms.Label
    Friend lblCountButtons As System.Windows.Forms.Label
    Friend lblCountTexts As System.Windows.Forms.Label
    Friend lblCountSocials As System.Windows.Forms.Label
    Friend lblProgress As System.Windows.Forms.Label
    Friend bgwMain As System.ComponentModel.BackgroundWorker
    Friend lblProgressDraw As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me.lblGroupLibraries = New System.Windows.Forms.Label()
        Me.chkBlocks = New System.Windows.Forms.CheckBox()
        Me.chkImages = New System.Windows.Forms.CheckBox()
        Me.chkButtons = New System.Windows.Forms.CheckBox()
        Me.chkTexts = New System.Windows.Forms.CheckBox()
        Me.chkSocials = New System.Windows.Forms.CheckBox()
        Me.picSocials = New System.Windows.Forms.PictureBox()
        Me.picTexts = New System.Windows.Forms.PictureBox()
        Me.picButtons = New System.Windows.Forms.PictureBox()
        Me.picImages = New System.Windows.Forms.PictureBox()
        Me.picBlocks = New System.Windows.Forms.PictureBox()
        Me.cboDuplicates = New System.Windows.Forms.ComboBox()
        Me.lblDuplicates = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.lblLogo = New System.Windows.Forms.Label()
        Me.sfdSave = New System.Windows.Forms.SaveFileDialog()
        Me.lblCountBlocks = New System.Windows.Forms.Label()
        Me.lblCountImages = New System.Windows.Forms.Label()
        Me.lblCountButtons = New System.Windows.Forms.Label()
        Me.lblCountTexts = New System.Windows.Forms.Label()
        Me.lblCountSocials = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.bgwMain = New System.ComponentModel.BackgroundWorker()
        Me.lblProgressDraw = New System.Windows.Forms.Label()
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
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        'lblGroupLibraries
        '
        Me.lblGroupLibraries.Name = "lblGroupLibraries"
        Me.lblGroupLibraries.Text = "Libraries"
        Me.lblGroupLibraries.AutoSize = True
        '
        'chkBlocks
        '
        Me.chkBlocks.Name = "chkBlocks"
        Me.chkBlocks.Text = "Blocks"
        Me.chkBlocks.AutoSize = True
        '
        'chkImages
        '
        Me.chkImages.Name = "chkImages"
        Me.chkImages.Text = "Images"
        Me.chkImages.AutoSize = True
        '
        'chkButtons
        '
        Me.chkButtons.Name = "chkButtons"
        Me.chkButtons.Text = "Buttons"
        Me.chkButtons.AutoSize = True
        '
        'chkTexts
        '
        Me.chkTexts.Name = "chkTexts"
        Me.chkTexts.Text = "Texts"
        Me.chkTexts.AutoSize = True
        '
        'chkSocials
        '
        Me.chkSocials.Name = "chkSocials"
        Me.chkSocials.Text = "Socials"
        Me.chkSocials.AutoSize = True
        '
        'picSocials
        '
        Me.picSocials.Name = "picSocials"
        Me.picSocials.Size = New System.Drawing.Size(16, 16)
        '
        'picTexts
        '
        Me.picTexts.Name = "picTexts"
        Me.picTexts.Size = New System.Drawing.Size(16, 16)
        '
        'picButtons
        '
        Me.picButtons.Name = "picButtons"
        Me.picButtons.Size = New System.Drawing.Size(16, 16)
        '
        'picImages
        '
        Me.picImages.Name = "picImages"
        Me.picImages.Size = New System.Drawing.Size(16, 16)
        '
        'picBlocks
        '
        Me.picBlocks.Name = "picBlocks"
        Me.picBlocks.Size = New System.Drawing.Size(16, 16)
        '
        'cboDuplicates
        '
        Me.cboDuplicates.Name = "cboDuplicates"
        Me.cboDuplicates.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblDuplicates
        '
        Me.lblDuplicates.Name = "lblDuplicates"
        Me.lblDuplicates.Text = "Duplicates"
        Me.lblDuplicates.AutoSize = True
        '
        'picLogo
        '
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(16, 16)
        '
        'lblLogo
        '
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.Text = "Logo"
        Me.lblLogo.AutoSize = True
        '
        'lblCountBlocks
        '
        Me.lblCountBlocks.Name = "lblCountBlocks"
        Me.lblCountBlocks.Text = "Count blocks"
        Me.lblCountBlocks.AutoSize = True
        '
        'lblCountImages
        '
        Me.lblCountImages.Name = "lblCountImages"
        Me.lblCountImages.Text = "Count images"
        Me.lblCountImages.AutoSize = True
        '
        'lblCountButtons
        '
        Me.lblCountButtons.Name = "lblCountButtons"
        Me.lblCountButtons.Text = "Count buttons"
        Me.lblCountButtons.AutoSize = True
        '
        'lblCountTexts
        '
        Me.lblCountTexts.Name = "lblCountTexts"
        Me.lblCountTexts.Text = "Count texts"
        Me.lblCountTexts.AutoSize = True
        '
        'lblCountSocials
        '
        Me.lblCountSocials.Name = "lblCountSocials"
        Me.lblCountSocials.Text = "Count socials"
        Me.lblCountSocials.AutoSize = True
        '
        'lblProgress
        '
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Text = "Progress"
        Me.lblProgress.AutoSize = True
        '
        'lblProgressDraw
        '
        Me.lblProgressDraw.Name = "lblProgressDraw"
        Me.lblProgressDraw.Text = "Progress draw"
        Me.lblProgressDraw.AutoSize = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 0)
        Me.tlpMain.Controls.Add(Me.lblGroupLibraries, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblCountBlocks, 0, 2)
        Me.tlpMain.Controls.Add(Me.chkBlocks, 0, 3)
        Me.tlpMain.Controls.Add(Me.lblCountImages, 0, 4)
        Me.tlpMain.Controls.Add(Me.chkImages, 0, 5)
        Me.tlpMain.Controls.Add(Me.lblCountButtons, 0, 6)
        Me.tlpMain.Controls.Add(Me.chkButtons, 0, 7)
        Me.tlpMain.Controls.Add(Me.lblCountTexts, 0, 8)
        Me.tlpMain.Controls.Add(Me.chkTexts, 0, 9)
        Me.tlpMain.Controls.Add(Me.lblCountSocials, 0, 10)
        Me.tlpMain.Controls.Add(Me.chkSocials, 0, 11)
        Me.tlpMain.Controls.Add(Me.picSocials, 0, 12)
        Me.tlpMain.Controls.Add(Me.picTexts, 0, 13)
        Me.tlpMain.Controls.Add(Me.picButtons, 0, 14)
        Me.tlpMain.Controls.Add(Me.picImages, 0, 15)
        Me.tlpMain.Controls.Add(Me.picBlocks, 0, 16)
        Me.tlpMain.Controls.Add(Me.lblDuplicates, 0, 17)
        Me.tlpMain.Controls.Add(Me.cboDuplicates, 0, 18)
        Me.tlpMain.Controls.Add(Me.lblLogo, 0, 19)
        Me.tlpMain.Controls.Add(Me.picLogo, 0, 20)
        Me.tlpMain.Controls.Add(Me.lblProgress, 0, 21)
        Me.tlpMain.Controls.Add(Me.lblProgressDraw, 0, 22)
        '
        'LibraryImportDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 720)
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
