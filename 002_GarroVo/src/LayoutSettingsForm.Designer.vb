Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LayoutSettingsForm
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As IContainer

    Friend tlpMain As TableLayoutPanel
    Friend tlpTop As TableLayoutPanel
    Friend picHelp As PictureBox
    Friend WithEvents picTitleClose As PictureBox
    Friend lblTitle As Label
    Friend pnlPreview As PreviewPanel
    Friend picPreview As PictureBox
    Friend lblGroupSettings As Label
    Friend lblSize As Label
    Friend lblGap As Label
    Friend lblScheme As Label
    Friend WithEvents SizeCombo As ComboBox
    Friend WithEvents SchemeCombo As ComboBox
    Friend lblGroupMargins As Label
    Friend WithEvents MarginCheck As CheckBox
    Friend WithEvents MarginsPanel As Panel
    Friend WithEvents MarginTopUpDown As NumericUpDown
    Friend WithEvents MarginLeftUpDown As NumericUpDown
    Friend WithEvents MarginBottomUpDown As NumericUpDown
    Friend WithEvents MarginRightUpDown As NumericUpDown
    Friend tlpBottom As TableLayoutPanel
    Friend WithEvents lblOk As Label
    Friend WithEvents lblEsc As Label
    Friend pnlLeft As Panel
    Friend picWatermark As PictureBox
    Friend WithEvents OverlayColorPicker As ColorPalettePicker
    Friend WithEvents GapUpDown As NumericUpDown
    Friend lblRoundness As Label
    Friend WithEvents RoundnessTrackBar As AutoScrollTrackBar
    Friend lblGroupPreview As Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlPreview = New PreviewPanel()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.lblGroupSettings = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.lblGap = New System.Windows.Forms.Label()
        Me.lblScheme = New System.Windows.Forms.Label()
        Me.SizeCombo = New System.Windows.Forms.ComboBox()
        Me.SchemeCombo = New System.Windows.Forms.ComboBox()
        Me.lblGroupMargins = New System.Windows.Forms.Label()
        Me.MarginCheck = New System.Windows.Forms.CheckBox()
        Me.MarginsPanel = New System.Windows.Forms.Panel()
        Me.MarginTopUpDown = New System.Windows.Forms.NumericUpDown()
        Me.MarginLeftUpDown = New System.Windows.Forms.NumericUpDown()
        Me.MarginBottomUpDown = New System.Windows.Forms.NumericUpDown()
        Me.MarginRightUpDown = New System.Windows.Forms.NumericUpDown()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me.OverlayColorPicker = New ColorPalettePicker()
        Me.GapUpDown = New System.Windows.Forms.NumericUpDown()
        Me.lblRoundness = New System.Windows.Forms.Label()
        Me.RoundnessTrackBar = New AutoScrollTrackBar()
        Me.lblGroupPreview = New System.Windows.Forms.Label()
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
        'lblGroupSettings
        '
        Me.lblGroupSettings.Name = "lblGroupSettings"
        Me.lblGroupSettings.Text = "Settings"
        Me.lblGroupSettings.AutoSize = True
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
        'SizeCombo
        '
        Me.SizeCombo.Name = "SizeCombo"
        Me.SizeCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SchemeCombo
        '
        Me.SchemeCombo.Name = "SchemeCombo"
        Me.SchemeCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupMargins
        '
        Me.lblGroupMargins.Name = "lblGroupMargins"
        Me.lblGroupMargins.Text = "Margins"
        Me.lblGroupMargins.AutoSize = True
        '
        'MarginCheck
        '
        Me.MarginCheck.Name = "MarginCheck"
        Me.MarginCheck.Text = "Margin"
        Me.MarginCheck.AutoSize = True
        '
        'MarginTopUpDown
        '
        Me.MarginTopUpDown.Name = "MarginTopUpDown"
        Me.MarginTopUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginLeftUpDown
        '
        Me.MarginLeftUpDown.Name = "MarginLeftUpDown"
        Me.MarginLeftUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginBottomUpDown
        '
        Me.MarginBottomUpDown.Name = "MarginBottomUpDown"
        Me.MarginBottomUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginRightUpDown
        '
        Me.MarginRightUpDown.Name = "MarginRightUpDown"
        Me.MarginRightUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        'OverlayColorPicker
        '
        Me.OverlayColorPicker.Name = "OverlayColorPicker"
        Me.OverlayColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'GapUpDown
        '
        Me.GapUpDown.Name = "GapUpDown"
        Me.GapUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblRoundness
        '
        Me.lblRoundness.Name = "lblRoundness"
        Me.lblRoundness.Text = "Roundness"
        Me.lblRoundness.AutoSize = True
        '
        'RoundnessTrackBar
        '
        Me.RoundnessTrackBar.Name = "RoundnessTrackBar"
        Me.RoundnessTrackBar.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupPreview
        '
        Me.lblGroupPreview.Name = "lblGroupPreview"
        Me.lblGroupPreview.Text = "Preview"
        Me.lblGroupPreview.AutoSize = True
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
        Me.tlpMain.Controls.Add(Me.lblSize, 0, 4)
        Me.tlpMain.Controls.Add(Me.SizeCombo, 0, 5)
        Me.tlpMain.Controls.Add(Me.lblGap, 0, 6)
        Me.tlpMain.Controls.Add(Me.GapUpDown, 0, 7)
        Me.tlpMain.Controls.Add(Me.lblScheme, 0, 8)
        Me.tlpMain.Controls.Add(Me.SchemeCombo, 0, 9)
        Me.tlpMain.Controls.Add(Me.lblGroupMargins, 0, 10)
        Me.tlpMain.Controls.Add(Me.MarginCheck, 0, 11)
        Me.tlpMain.Controls.Add(Me.MarginTopUpDown, 0, 12)
        Me.tlpMain.Controls.Add(Me.MarginLeftUpDown, 0, 13)
        Me.tlpMain.Controls.Add(Me.MarginBottomUpDown, 0, 14)
        Me.tlpMain.Controls.Add(Me.MarginRightUpDown, 0, 15)
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 16)
        Me.tlpMain.Controls.Add(Me.OverlayColorPicker, 0, 17)
        Me.tlpMain.Controls.Add(Me.lblRoundness, 0, 18)
        Me.tlpMain.Controls.Add(Me.RoundnessTrackBar, 0, 19)
        '
        'LayoutSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 690)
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
