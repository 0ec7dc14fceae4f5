<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageOptionsForm
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend tlpTop As System.Windows.Forms.TableLayoutPanel
	Friend picHelp As System.Windows.Forms.PictureBox
	Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
	Friend lblTitle As System.Windows.Forms.Label
	Friend pnlPreview As PreviewPanel
	Friend picPreview As System.Windows.Forms.PictureBox
	Friend lblGroupPreview As System.Windows.Forms.Label
	Friend lblGroupSettings As System.Windows.Forms.Label
	Friend lblGroupLinks As System.Windows.Forms.Label
	Friend lblSize As System.Windows.Forms.Label
	Friend lblGap As System.Windows.Forms.Label
	Friend lblScheme As System.Windows.Forms.Label
	Friend WithEvents _cboSize As System.Windows.Forms.ComboBox
	Friend WithEvents _cboScheme As System.Windows.Forms.ComboBox
	Friend lblGroupMargins As System.Windows.Forms.Label
	Friend WithEvents _chkMargin As System.Windows.Forms.CheckBox
	Friend WithEvents _pnlMargins As System.Windows.Forms.Panel
	Friend WithEvents _nudMarginTop As System.Windows.Forms.NumericUpDown
	Friend WithEvents _nudMarginLeft As System.Windows.Forms.NumericUpDown
	Friend WithEvents _nudMarginBottom As System.Windows.Forms.NumericUpDown
	Friend WithEvents _nudMarginRight As System.Windows.Forms.NumericUpDown
	Friend WithEvents _pnlLinkContainer As System.Windows.Forms.Panel
	Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents lblOk As System.Windows.Forms.Label
	Friend WithEvents lblEsc As System.Windows.Forms.Label
	Friend tlpLinkList As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents _lblLinkTitles As System.Windows.Forms.Label
	Friend WithEvents _lblLinkUrl As System.Windows.Forms.Label
	Friend pnlLeft As System.Windows.Forms.Panel
	Friend picWatermark As System.Windows.Forms.PictureBox
	Friend WithEvents _ccbOverlay As ColorPalettePicker
	Friend WithEvents _nudGap As System.Windows.Forms.NumericUpDown
	Friend cmsImage As System.Windows.Forms.ContextMenuStrip
	Friend lblRoundness As System.Windows.Forms.Label
	Friend WithEvents _tkbRoundness As AutoScrollTrackBar
	Friend WithEvents _chkNewWindow As System.Windows.Forms.CheckBox
	Friend lblGroupAdvanced As System.Windows.Forms.Label
	Friend WithEvents _chkEmbed As System.Windows.Forms.CheckBox
	Friend WithEvents _ttpMain As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlPreview = New PreviewPanel()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.lblGroupPreview = New System.Windows.Forms.Label()
        Me.lblGroupSettings = New System.Windows.Forms.Label()
        Me.lblGroupLinks = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.lblGap = New System.Windows.Forms.Label()
        Me.lblScheme = New System.Windows.Forms.Label()
        Me._cboSize = New System.Windows.Forms.ComboBox()
        Me._cboScheme = New System.Windows.Forms.ComboBox()
        Me.lblGroupMargins = New System.Windows.Forms.Label()
        Me._chkMargin = New System.Windows.Forms.CheckBox()
        Me._pnlMargins = New System.Windows.Forms.Panel()
        Me._nudMarginTop = New System.Windows.Forms.NumericUpDown()
        Me._nudMarginLeft = New System.Windows.Forms.NumericUpDown()
        Me._nudMarginBottom = New System.Windows.Forms.NumericUpDown()
        Me._nudMarginRight = New System.Windows.Forms.NumericUpDown()
        Me._pnlLinkContainer = New System.Windows.Forms.Panel()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.tlpLinkList = New System.Windows.Forms.TableLayoutPanel()
        Me._lblLinkTitles = New System.Windows.Forms.Label()
        Me._lblLinkUrl = New System.Windows.Forms.Label()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me._ccbOverlay = New ColorPalettePicker()
        Me._nudGap = New System.Windows.Forms.NumericUpDown()
        Me.cmsImage = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lblRoundness = New System.Windows.Forms.Label()
        Me._tkbRoundness = New AutoScrollTrackBar()
        Me._chkNewWindow = New System.Windows.Forms.CheckBox()
        Me.lblGroupAdvanced = New System.Windows.Forms.Label()
        Me._chkEmbed = New System.Windows.Forms.CheckBox()
        Me._ttpMain = New System.Windows.Forms.ToolTip(Me.components)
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
        'pnlPreview
        '
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'picPreview
        '
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(16, 16)
        '
        'lblGroupPreview
        '
        Me.lblGroupPreview.Name = "lblGroupPreview"
        Me.lblGroupPreview.Text = "Preview"
        Me.lblGroupPreview.AutoSize = True
        '
        'lblGroupSettings
        '
        Me.lblGroupSettings.Name = "lblGroupSettings"
        Me.lblGroupSettings.Text = "Settings"
        Me.lblGroupSettings.AutoSize = True
        '
        'lblGroupLinks
        '
        Me.lblGroupLinks.Name = "lblGroupLinks"
        Me.lblGroupLinks.Text = "Links"
        Me.lblGroupLinks.AutoSize = True
        '
        'lblSize
        '
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Text = "Size"
        Me.lblSize.AutoSize = True
        '
        'lblGap
        '
        Me.lblGap.Name = "lblGap"
        Me.lblGap.Text = "Gap"
        Me.lblGap.AutoSize = True
        '
        'lblScheme
        '
        Me.lblScheme.Name = "lblScheme"
        Me.lblScheme.Text = "Scheme"
        Me.lblScheme.AutoSize = True
        '
        '_cboSize
        '
        Me._cboSize.Name = "_cboSize"
        Me._cboSize.Dock = System.Windows.Forms.DockStyle.Fill
        '
        '_cboScheme
        '
        Me._cboScheme.Name = "_cboScheme"
        Me._cboScheme.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupMargins
        '
        Me.lblGroupMargins.Name = "lblGroupMargins"
        Me.lblGroupMargins.Text = "Margins"
        Me.lblGroupMargins.AutoSize = True
        '
        '_chkMargin
        '
        Me._chkMargin.Name = "_chkMargin"
        Me._chkMargin.Text = "Margin"
        Me._chkMargin.AutoSize = True
        '
        '_nudMarginTop
        '
        Me._nudMarginTop.Name = "_nudMarginTop"
        Me._nudMarginTop.Dock = System.Windows.Forms.DockStyle.Fill
        '
        '_nudMarginLeft
        '
        Me._nudMarginLeft.Name = "_nudMarginLeft"
        Me._nudMarginLeft.Dock = System.Windows.Forms.DockStyle.Fill
        '
        '_nudMarginBottom
        '
        Me._nudMarginBottom.Name = "_nudMarginBottom"
        Me._nudMarginBottom.Dock = System.Windows.Forms.DockStyle.Fill
        '
        '_nudMarginRight
        '
        Me._nudMarginRight.Name = "_nudMarginRight"
        Me._nudMarginRight.Dock = System.Windows.Forms.DockStyle.Fill
        '
        '_lblLinkTitles
        '
        Me._lblLinkTitles.Name = "_lblLinkTitles"
        Me._lblLinkTitles.Text = "Link titles"
        Me._lblLinkTitles.AutoSize = True
        '
        '_lblLinkUrl
        '
        Me._lblLinkUrl.Name = "_lblLinkUrl"
        Me._lblLinkUrl.Text = "Link url"
        Me._lblLinkUrl.AutoSize = True
        '
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        '_ccbOverlay
        '
        Me._ccbOverlay.Name = "_ccbOverlay"
        Me._ccbOverlay.Dock = System.Windows.Forms.DockStyle.Fill
        '
        '_nudGap
        '
        Me._nudGap.Name = "_nudGap"
        Me._nudGap.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblRoundness
        '
        Me.lblRoundness.Name = "lblRoundness"
        Me.lblRoundness.Text = "Roundness"
        Me.lblRoundness.AutoSize = True
        '
        '_tkbRoundness
        '
        Me._tkbRoundness.Name = "_tkbRoundness"
        Me._tkbRoundness.Dock = System.Windows.Forms.DockStyle.Fill
        '
        '_chkNewWindow
        '
        Me._chkNewWindow.Name = "_chkNewWindow"
        Me._chkNewWindow.Text = "New window"
        Me._chkNewWindow.AutoSize = True
        '
        'lblGroupAdvanced
        '
        Me.lblGroupAdvanced.Name = "lblGroupAdvanced"
        Me.lblGroupAdvanced.Text = "Advanced"
        Me.lblGroupAdvanced.AutoSize = True
        '
        '_chkEmbed
        '
        Me._chkEmbed.Name = "_chkEmbed"
        Me._chkEmbed.Text = "Embed"
        Me._chkEmbed.AutoSize = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.pnlPreview, 0, 0)
        Me.tlpMain.Controls.Add(Me.lblGroupPreview, 0, 1)
        Me.tlpMain.Controls.Add(Me.picPreview, 0, 2)
        Me.tlpMain.Controls.Add(Me.lblGroupSettings, 0, 3)
        Me.tlpMain.Controls.Add(Me.lblGroupLinks, 0, 4)
        Me.tlpMain.Controls.Add(Me.lblSize, 0, 5)
        Me.tlpMain.Controls.Add(Me._cboSize, 0, 6)
        Me.tlpMain.Controls.Add(Me.lblGap, 0, 7)
        Me.tlpMain.Controls.Add(Me._nudGap, 0, 8)
        Me.tlpMain.Controls.Add(Me.lblScheme, 0, 9)
        Me.tlpMain.Controls.Add(Me._cboScheme, 0, 10)
        Me.tlpMain.Controls.Add(Me.lblGroupMargins, 0, 11)
        Me.tlpMain.Controls.Add(Me._chkMargin, 0, 12)
        Me.tlpMain.Controls.Add(Me._nudMarginTop, 0, 13)
        Me.tlpMain.Controls.Add(Me._nudMarginLeft, 0, 14)
        Me.tlpMain.Controls.Add(Me._nudMarginBottom, 0, 15)
        Me.tlpMain.Controls.Add(Me._nudMarginRight, 0, 16)
        Me.tlpMain.Controls.Add(Me._lblLinkTitles, 0, 17)
        Me.tlpMain.Controls.Add(Me._lblLinkUrl, 0, 18)
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 19)
        Me.tlpMain.Controls.Add(Me._ccbOverlay, 0, 20)
        Me.tlpMain.Controls.Add(Me.lblRoundness, 0, 21)
        Me.tlpMain.Controls.Add(Me._tkbRoundness, 0, 22)
        Me.tlpMain.Controls.Add(Me._chkNewWindow, 0, 23)
        Me.tlpMain.Controls.Add(Me.lblGroupAdvanced, 0, 24)
        Me.tlpMain.Controls.Add(Me._chkEmbed, 0, 25)
        '
        'ImageOptionsForm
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
