<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FontSettingsForm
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

	Friend lblFontFamily As System.Windows.Forms.Label
	Friend lblSize As System.Windows.Forms.Label
	Friend WithEvents FontSizeComboBox As System.Windows.Forms.ComboBox
	Friend lblTextColor As System.Windows.Forms.Label
	Friend lblBackground As System.Windows.Forms.Label
	Friend WithEvents TextPreviewLabel As System.Windows.Forms.Label
	Friend pnlTextPreview As System.Windows.Forms.Panel
	Friend WithEvents TextColorCcb As ColorPalettePicker
	Friend WithEvents BackColorCcb As ColorPalettePicker
	Friend lblGroupTextPreview As System.Windows.Forms.Label
	Friend lblGroupTextEffects As System.Windows.Forms.Label
	Friend lblGroupFamily As System.Windows.Forms.Label
	Friend lblLinkColor As System.Windows.Forms.Label
	Friend lblLinkBackcolor As System.Windows.Forms.Label
	Friend WithEvents LinkBackCcb As ColorPalettePicker
	Friend WithEvents LinkTextCcb As ColorPalettePicker
	Friend lblGroupLinkEffects As System.Windows.Forms.Label
	Friend lblLinkPreview As System.Windows.Forms.Label
	Friend WithEvents FontFamilyImc As FontListComboBox
	Friend lblLineHeight As System.Windows.Forms.Label
	Friend WithEvents LineHeightComboBox As System.Windows.Forms.ComboBox
	Friend pnlLeft As System.Windows.Forms.Panel
	Friend picWatermark As System.Windows.Forms.PictureBox
	Friend tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents lblOk As System.Windows.Forms.Label
	Friend WithEvents lblEsc As System.Windows.Forms.Label
	Friend tlpTop As System.Windows.Forms.TableLayoutPanel
	Friend picHelp As System.Windows.Forms.PictureBox
	Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
	Friend lblTitle As System.Windows.Forms.Label
	Friend WithEvents TabsPanel As FocusScrollTableLayoutPanel
	Friend WithEvents TabHeaderLabel As System.Windows.Forms.Label
	Friend WithEvents TabTitleLabel As System.Windows.Forms.Label
	Friend WithEvents TabBodyLabel As System.Windows.Forms.Label
	Friend WithEvents TabFooterLabel As System.Windows.Forms.Label
	Friend WithEvents TextSelector As GarroVo.FontStyleSelector
	Friend WithEvents LinkSelector As GarroVo.FontStyleSelector
	Friend lblTextStyle As System.Windows.Forms.Label
	Friend lblLinkStyle As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFontFamily = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.FontSizeComboBox = New System.Windows.Forms.ComboBox()
        Me.lblTextColor = New System.Windows.Forms.Label()
        Me.lblBackground = New System.Windows.Forms.Label()
        Me.TextPreviewLabel = New System.Windows.Forms.Label()
        Me.pnlTextPreview = New System.Windows.Forms.Panel()
        Me.TextColorCcb = New ColorPalettePicker()
        Me.BackColorCcb = New ColorPalettePicker()
        Me.lblGroupTextPreview = New System.Windows.Forms.Label()
        Me.lblGroupTextEffects = New System.Windows.Forms.Label()
        Me.lblGroupFamily = New System.Windows.Forms.Label()
        Me.lblLinkColor = New System.Windows.Forms.Label()
        Me.lblLinkBackcolor = New System.Windows.Forms.Label()
        Me.LinkBackCcb = New ColorPalettePicker()
        Me.LinkTextCcb = New ColorPalettePicker()
        Me.lblGroupLinkEffects = New System.Windows.Forms.Label()
        Me.lblLinkPreview = New System.Windows.Forms.Label()
        Me.FontFamilyImc = New FontListComboBox()
        Me.lblLineHeight = New System.Windows.Forms.Label()
        Me.LineHeightComboBox = New System.Windows.Forms.ComboBox()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.TabsPanel = New FocusScrollTableLayoutPanel()
        Me.TabHeaderLabel = New System.Windows.Forms.Label()
        Me.TabTitleLabel = New System.Windows.Forms.Label()
        Me.TabBodyLabel = New System.Windows.Forms.Label()
        Me.TabFooterLabel = New System.Windows.Forms.Label()
        Me.TextSelector = New GarroVo.FontStyleSelector()
        Me.LinkSelector = New GarroVo.FontStyleSelector()
        Me.lblTextStyle = New System.Windows.Forms.Label()
        Me.lblLinkStyle = New System.Windows.Forms.Label()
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
        'lblFontFamily
        '
        Me.lblFontFamily.Name = "lblFontFamily"
        Me.lblFontFamily.Text = "Font family"
        Me.lblFontFamily.AutoSize = True
        '
        'lblSize
        '
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Text = "Size"
        Me.lblSize.AutoSize = True
        '
        'FontSizeComboBox
        '
        Me.FontSizeComboBox.Name = "FontSizeComboBox"
        Me.FontSizeComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblTextColor
        '
        Me.lblTextColor.Name = "lblTextColor"
        Me.lblTextColor.Text = "Text color"
        Me.lblTextColor.AutoSize = True
        '
        'lblBackground
        '
        Me.lblBackground.Name = "lblBackground"
        Me.lblBackground.Text = "Background"
        Me.lblBackground.AutoSize = True
        '
        'TextPreviewLabel
        '
        Me.TextPreviewLabel.Name = "TextPreviewLabel"
        Me.TextPreviewLabel.Text = "Text preview"
        Me.TextPreviewLabel.AutoSize = True
        '
        'TextColorCcb
        '
        Me.TextColorCcb.Name = "TextColorCcb"
        Me.TextColorCcb.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BackColorCcb
        '
        Me.BackColorCcb.Name = "BackColorCcb"
        Me.BackColorCcb.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupTextPreview
        '
        Me.lblGroupTextPreview.Name = "lblGroupTextPreview"
        Me.lblGroupTextPreview.Text = "Text preview"
        Me.lblGroupTextPreview.AutoSize = True
        '
        'lblGroupTextEffects
        '
        Me.lblGroupTextEffects.Name = "lblGroupTextEffects"
        Me.lblGroupTextEffects.Text = "Text effects"
        Me.lblGroupTextEffects.AutoSize = True
        '
        'lblGroupFamily
        '
        Me.lblGroupFamily.Name = "lblGroupFamily"
        Me.lblGroupFamily.Text = "Family"
        Me.lblGroupFamily.AutoSize = True
        '
        'lblLinkColor
        '
        Me.lblLinkColor.Name = "lblLinkColor"
        Me.lblLinkColor.Text = "Link color"
        Me.lblLinkColor.AutoSize = True
        '
        'lblLinkBackcolor
        '
        Me.lblLinkBackcolor.Name = "lblLinkBackcolor"
        Me.lblLinkBackcolor.Text = "Link backcolor"
        Me.lblLinkBackcolor.AutoSize = True
        '
        'LinkBackCcb
        '
        Me.LinkBackCcb.Name = "LinkBackCcb"
        Me.LinkBackCcb.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'LinkTextCcb
        '
        Me.LinkTextCcb.Name = "LinkTextCcb"
        Me.LinkTextCcb.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupLinkEffects
        '
        Me.lblGroupLinkEffects.Name = "lblGroupLinkEffects"
        Me.lblGroupLinkEffects.Text = "Link effects"
        Me.lblGroupLinkEffects.AutoSize = True
        '
        'lblLinkPreview
        '
        Me.lblLinkPreview.Name = "lblLinkPreview"
        Me.lblLinkPreview.Text = "Link preview"
        Me.lblLinkPreview.AutoSize = True
        '
        'FontFamilyImc
        '
        Me.FontFamilyImc.Name = "FontFamilyImc"
        Me.FontFamilyImc.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblLineHeight
        '
        Me.lblLineHeight.Name = "lblLineHeight"
        Me.lblLineHeight.Text = "Line height"
        Me.lblLineHeight.AutoSize = True
        '
        'LineHeightComboBox
        '
        Me.LineHeightComboBox.Name = "LineHeightComboBox"
        Me.LineHeightComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        'TabHeaderLabel
        '
        Me.TabHeaderLabel.Name = "TabHeaderLabel"
        Me.TabHeaderLabel.Text = "Header"
        Me.TabHeaderLabel.AutoSize = True
        '
        'TabTitleLabel
        '
        Me.TabTitleLabel.Name = "TabTitleLabel"
        Me.TabTitleLabel.Text = "Title"
        Me.TabTitleLabel.AutoSize = True
        '
        'TabBodyLabel
        '
        Me.TabBodyLabel.Name = "TabBodyLabel"
        Me.TabBodyLabel.Text = "Body"
        Me.TabBodyLabel.AutoSize = True
        '
        'TabFooterLabel
        '
        Me.TabFooterLabel.Name = "TabFooterLabel"
        Me.TabFooterLabel.Text = "Footer"
        Me.TabFooterLabel.AutoSize = True
        '
        'TextSelector
        '
        Me.TextSelector.Name = "TextSelector"
        Me.TextSelector.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'LinkSelector
        '
        Me.LinkSelector.Name = "LinkSelector"
        Me.LinkSelector.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblTextStyle
        '
        Me.lblTextStyle.Name = "lblTextStyle"
        Me.lblTextStyle.Text = "Text style"
        Me.lblTextStyle.AutoSize = True
        '
        'lblLinkStyle
        '
        Me.lblLinkStyle.Name = "lblLinkStyle"
        Me.lblLinkStyle.Text = "Link style"
        Me.lblLinkStyle.AutoSize = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.lblFontFamily, 0, 0)
        Me.tlpMain.Controls.Add(Me.FontFamilyImc, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblSize, 0, 2)
        Me.tlpMain.Controls.Add(Me.FontSizeComboBox, 0, 3)
        Me.tlpMain.Controls.Add(Me.lblTextColor, 0, 4)
        Me.tlpMain.Controls.Add(Me.TextColorCcb, 0, 5)
        Me.tlpMain.Controls.Add(Me.lblBackground, 0, 6)
        Me.tlpMain.Controls.Add(Me.TextPreviewLabel, 0, 7)
        Me.tlpMain.Controls.Add(Me.TextSelector, 0, 8)
        Me.tlpMain.Controls.Add(Me.lblLinkBackcolor, 0, 9)
        Me.tlpMain.Controls.Add(Me.BackColorCcb, 0, 10)
        Me.tlpMain.Controls.Add(Me.lblGroupTextPreview, 0, 11)
        Me.tlpMain.Controls.Add(Me.lblGroupTextEffects, 0, 12)
        Me.tlpMain.Controls.Add(Me.lblGroupFamily, 0, 13)
        Me.tlpMain.Controls.Add(Me.lblLinkColor, 0, 14)
        Me.tlpMain.Controls.Add(Me.LinkSelector, 0, 15)
        Me.tlpMain.Controls.Add(Me.LinkBackCcb, 0, 16)
        Me.tlpMain.Controls.Add(Me.LinkTextCcb, 0, 17)
        Me.tlpMain.Controls.Add(Me.lblGroupLinkEffects, 0, 18)
        Me.tlpMain.Controls.Add(Me.lblLinkPreview, 0, 19)
        Me.tlpMain.Controls.Add(Me.lblLineHeight, 0, 20)
        Me.tlpMain.Controls.Add(Me.LineHeightComboBox, 0, 21)
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 22)
        Me.tlpMain.Controls.Add(Me.TabHeaderLabel, 0, 23)
        Me.tlpMain.Controls.Add(Me.TabTitleLabel, 0, 24)
        Me.tlpMain.Controls.Add(Me.TabBodyLabel, 0, 25)
        Me.tlpMain.Controls.Add(Me.TabFooterLabel, 0, 26)
        Me.tlpMain.Controls.Add(Me.lblTextStyle, 0, 27)
        Me.tlpMain.Controls.Add(Me.lblLinkStyle, 0, 28)
        '
        'FontSettingsForm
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
