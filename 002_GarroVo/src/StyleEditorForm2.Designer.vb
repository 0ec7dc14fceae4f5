<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class StyleEditorForm2
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend lblGroupBorders As Label
    Friend lblBorderStyle As Label
    Friend lblBorderColor As Label
    Friend WithEvents BorderColorPicker As ColorPalettePicker
    Friend lblBorderSize As Label
    Friend WithEvents BorderSizeBox As NumericUpDown
    Friend lblBorderMargin As Label
    Friend lblRoundness As Label
    Friend WithEvents MarginBottomBox As NumericUpDown
    Friend lblGroupMargins As Label
    Friend WithEvents MarginCheck As CheckBox
    Friend WithEvents MarginRightBox As NumericUpDown
    Friend WithEvents MarginTopBox As NumericUpDown
    Friend WithEvents MarginLeftBox As NumericUpDown
    Friend lblGroupTitle As Label
    Friend lblFontFamily As Label
    Friend WithEvents TitleFontSizeBox As ComboBox
    Friend lblFontSize As Label
    Friend lblForecolor As Label
    Friend WithEvents TitleColorPicker As ColorPalettePicker
    Friend lblBackcolor As Label
    Friend WithEvents BackColorPicker As ColorPalettePicker
    Friend WithEvents PreviewPanel As Panel
    Friend WithEvents PreviewPicture As PictureBox
    Friend WithEvents PreviewGroupLabel As Label
    Friend WithEvents TitleFontCombo As FontListComboBox
    Friend WithEvents EffectBox As ComboBox
    Friend lblEffect As Label
    Friend lblShadow As Label
    Friend tlpMain As TableLayoutPanel
    Friend tlpTop As TableLayoutPanel
    Friend picHelp As PictureBox
    Friend WithEvents picTitleClose As PictureBox
    Friend lblTitle As Label
    Friend pnlLeft As Panel
    Friend picWatermark As PictureBox
    Friend tlpBottom As TableLayoutPanel
    Friend WithEvents lblOk As Label
    Friend WithEvents lblEsc As Label
    Friend WithEvents MarginsPanel As Panel
    Friend WithEvents BorderStyleCombo As FontListComboBox
    Friend tlpInnerMargins As FocusScrollTableLayoutPanel
    Friend WithEvents InnerMarginHBox As NumericUpDown
    Friend lblInnerMarginH As Label
    Friend WithEvents InnerMarginVBox As NumericUpDown
    Friend lblInnerMarginV As Label
    Friend WithEvents MainToolTip As ToolTip
    Friend WithEvents TitleFontStyleSelector As GarroVo.FontStyleSelector
    Friend lblStyle As Label
    Friend WithEvents ShadowColorPicker As ColorPalettePicker
    Friend lblAntiAlias As Label
    Friend WithEvents TitleAntiAliasBox As ComboBox
    Friend WithEvents SubtitleFontCombo As FontListComboBox
    Friend WithEvents SubtitleFontSizeBox As ComboBox
    Friend WithEvents SubtitleColorPicker As ColorPalettePicker
    Friend WithEvents SubtitleFontStyleSelector As GarroVo.FontStyleSelector
    Friend WithEvents SubtitleAntiAliasBox As ComboBox
    Friend lblGroupSubtitle As Label
    Friend WithEvents RoundnessPanel As Panel
    Friend WithEvents RoundnessTrackBar As AutoScrollTrackBar
    Friend WithEvents RoundnessBox As NumericUpDown
    Friend lblGroupEffects As Label
    Friend WithEvents TextAlignBox As ComboBox
    Friend lblGroupIcon As Label
    Friend lblIconColor As Label
    Friend lblIconSpacing As Label
    Friend lblIconPosition As Label
    Friend WithEvents IconColorPicker As ColorPalettePicker
    Friend WithEvents IconDistanceBox As NumericUpDown
    Friend WithEvents IconPositionBox As ComboBox
    Friend lblTextAlign As Label
    Friend WithEvents IconSizeBox As NumericUpDown
    Friend WithEvents IconSizeLabel As Label
    Friend WithEvents TextSpacingBox As NumericUpDown
    Friend WithEvents TextSpacingLabel As Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblGroupBorders = New System.Windows.Forms.Label()
        Me.lblBorderStyle = New System.Windows.Forms.Label()
        Me.lblBorderColor = New System.Windows.Forms.Label()
        Me.BorderColorPicker = New ColorPalettePicker()
        Me.lblBorderSize = New System.Windows.Forms.Label()
        Me.BorderSizeBox = New System.Windows.Forms.NumericUpDown()
        Me.lblBorderMargin = New System.Windows.Forms.Label()
        Me.lblRoundness = New System.Windows.Forms.Label()
        Me.MarginBottomBox = New System.Windows.Forms.NumericUpDown()
        Me.lblGroupMargins = New System.Windows.Forms.Label()
        Me.MarginCheck = New System.Windows.Forms.CheckBox()
        Me.MarginRightBox = New System.Windows.Forms.NumericUpDown()
        Me.MarginTopBox = New System.Windows.Forms.NumericUpDown()
        Me.MarginLeftBox = New System.Windows.Forms.NumericUpDown()
        Me.lblGroupTitle = New System.Windows.Forms.Label()
        Me.lblFontFamily = New System.Windows.Forms.Label()
        Me.TitleFontSizeBox = New System.Windows.Forms.ComboBox()
        Me.lblFontSize = New System.Windows.Forms.Label()
        Me.lblForecolor = New System.Windows.Forms.Label()
        Me.TitleColorPicker = New ColorPalettePicker()
        Me.lblBackcolor = New System.Windows.Forms.Label()
        Me.BackColorPicker = New ColorPalettePicker()
        Me.PreviewPanel = New System.Windows.Forms.Panel()
        Me.PreviewPicture = New System.Windows.Forms.PictureBox()
        Me.PreviewGroupLabel = New System.Windows.Forms.Label()
        Me.TitleFontCombo = New FontListComboBox()
        Me.EffectBox = New System.Windows.Forms.ComboBox()
        Me.lblEffect = New System.Windows.Forms.Label()
        Me.lblShadow = New System.Windows.Forms.Label()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.MarginsPanel = New System.Windows.Forms.Panel()
        Me.BorderStyleCombo = New FontListComboBox()
        Me.tlpInnerMargins = New FocusScrollTableLayoutPanel()
        Me.InnerMarginHBox = New System.Windows.Forms.NumericUpDown()
        Me.lblInnerMarginH = New System.Windows.Forms.Label()
        Me.InnerMarginVBox = New System.Windows.Forms.NumericUpDown()
        Me.lblInnerMarginV = New System.Windows.Forms.Label()
        Me.MainToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TitleFontStyleSelector = New GarroVo.FontStyleSelector()
        Me.lblStyle = New System.Windows.Forms.Label()
        Me.ShadowColorPicker = New ColorPalettePicker()
        Me.lblAntiAlias = New System.Windows.Forms.Label()
        Me.TitleAntiAliasBox = New System.Windows.Forms.ComboBox()
        Me.SubtitleFontCombo = New FontListComboBox()
        Me.SubtitleFontSizeBox = New System.Windows.Forms.ComboBox()
        Me.SubtitleColorPicker = New ColorPalettePicker()
        Me.SubtitleFontStyleSelector = New GarroVo.FontStyleSelector()
        Me.SubtitleAntiAliasBox = New System.Windows.Forms.ComboBox()
        Me.lblGroupSubtitle = New System.Windows.Forms.Label()
        Me.RoundnessPanel = New System.Windows.Forms.Panel()
        Me.RoundnessTrackBar = New AutoScrollTrackBar()
        Me.RoundnessBox = New System.Windows.Forms.NumericUpDown()
        Me.lblGroupEffects = New System.Windows.Forms.Label()
        Me.TextAlignBox = New System.Windows.Forms.ComboBox()
        Me.lblGroupIcon = New System.Windows.Forms.Label()
        Me.lblIconColor = New System.Windows.Forms.Label()
        Me.lblIconSpacing = New System.Windows.Forms.Label()
        Me.lblIconPosition = New System.Windows.Forms.Label()
        Me.IconColorPicker = New ColorPalettePicker()
        Me.IconDistanceBox = New System.Windows.Forms.NumericUpDown()
        Me.IconPositionBox = New System.Windows.Forms.ComboBox()
        Me.lblTextAlign = New System.Windows.Forms.Label()
        Me.IconSizeBox = New System.Windows.Forms.NumericUpDown()
        Me.IconSizeLabel = New System.Windows.Forms.Label()
        Me.TextSpacingBox = New System.Windows.Forms.NumericUpDown()
        Me.TextSpacingLabel = New System.Windows.Forms.Label()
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
        'lblGroupBorders
        '
        Me.lblGroupBorders.Name = "lblGroupBorders"
        Me.lblGroupBorders.Text = "Borders"
        Me.lblGroupBorders.AutoSize = True
        '
        'lblBorderStyle
        '
        Me.lblBorderStyle.Name = "lblBorderStyle"
        Me.lblBorderStyle.Text = "Border style"
        Me.lblBorderStyle.AutoSize = True
        '
        'lblBorderColor
        '
        Me.lblBorderColor.Name = "lblBorderColor"
        Me.lblBorderColor.Text = "Border color"
        Me.lblBorderColor.AutoSize = True
        '
        'BorderColorPicker
        '
        Me.BorderColorPicker.Name = "BorderColorPicker"
        Me.BorderColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblBorderSize
        '
        Me.lblBorderSize.Name = "lblBorderSize"
        Me.lblBorderSize.Text = "Border size"
        Me.lblBorderSize.AutoSize = True
        '
        'BorderSizeBox
        '
        Me.BorderSizeBox.Name = "BorderSizeBox"
        Me.BorderSizeBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblBorderMargin
        '
        Me.lblBorderMargin.Name = "lblBorderMargin"
        Me.lblBorderMargin.Text = "Border margin"
        Me.lblBorderMargin.AutoSize = True
        '
        'lblRoundness
        '
        Me.lblRoundness.Name = "lblRoundness"
        Me.lblRoundness.Text = "Roundness"
        Me.lblRoundness.AutoSize = True
        '
        'MarginBottomBox
        '
        Me.MarginBottomBox.Name = "MarginBottomBox"
        Me.MarginBottomBox.Dock = System.Windows.Forms.DockStyle.Fill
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
        'MarginRightBox
        '
        Me.MarginRightBox.Name = "MarginRightBox"
        Me.MarginRightBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginTopBox
        '
        Me.MarginTopBox.Name = "MarginTopBox"
        Me.MarginTopBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginLeftBox
        '
        Me.MarginLeftBox.Name = "MarginLeftBox"
        Me.MarginLeftBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupTitle
        '
        Me.lblGroupTitle.Name = "lblGroupTitle"
        Me.lblGroupTitle.Text = "Title"
        Me.lblGroupTitle.AutoSize = True
        '
        'lblFontFamily
        '
        Me.lblFontFamily.Name = "lblFontFamily"
        Me.lblFontFamily.Text = "Font family"
        Me.lblFontFamily.AutoSize = True
        '
        'TitleFontSizeBox
        '
        Me.TitleFontSizeBox.Name = "TitleFontSizeBox"
        Me.TitleFontSizeBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblFontSize
        '
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.Text = "Font size"
        Me.lblFontSize.AutoSize = True
        '
        'lblForecolor
        '
        Me.lblForecolor.Name = "lblForecolor"
        Me.lblForecolor.Text = "Forecolor"
        Me.lblForecolor.AutoSize = True
        '
        'TitleColorPicker
        '
        Me.TitleColorPicker.Name = "TitleColorPicker"
        Me.TitleColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblBackcolor
        '
        Me.lblBackcolor.Name = "lblBackcolor"
        Me.lblBackcolor.Text = "Backcolor"
        Me.lblBackcolor.AutoSize = True
        '
        'BackColorPicker
        '
        Me.BackColorPicker.Name = "BackColorPicker"
        Me.BackColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'PreviewPicture
        '
        Me.PreviewPicture.Name = "PreviewPicture"
        Me.PreviewPicture.Size = New System.Drawing.Size(16, 16)
        '
        'PreviewGroupLabel
        '
        Me.PreviewGroupLabel.Name = "PreviewGroupLabel"
        Me.PreviewGroupLabel.Text = "Preview group"
        Me.PreviewGroupLabel.AutoSize = True
        '
        'TitleFontCombo
        '
        Me.TitleFontCombo.Name = "TitleFontCombo"
        Me.TitleFontCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'EffectBox
        '
        Me.EffectBox.Name = "EffectBox"
        Me.EffectBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblEffect
        '
        Me.lblEffect.Name = "lblEffect"
        Me.lblEffect.Text = "Effect"
        Me.lblEffect.AutoSize = True
        '
        'lblShadow
        '
        Me.lblShadow.Name = "lblShadow"
        Me.lblShadow.Text = "Shadow"
        Me.lblShadow.AutoSize = True
        '
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        'BorderStyleCombo
        '
        Me.BorderStyleCombo.Name = "BorderStyleCombo"
        Me.BorderStyleCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'InnerMarginHBox
        '
        Me.InnerMarginHBox.Name = "InnerMarginHBox"
        Me.InnerMarginHBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblInnerMarginH
        '
        Me.lblInnerMarginH.Name = "lblInnerMarginH"
        Me.lblInnerMarginH.Text = "Inner margin h"
        Me.lblInnerMarginH.AutoSize = True
        '
        'InnerMarginVBox
        '
        Me.InnerMarginVBox.Name = "InnerMarginVBox"
        Me.InnerMarginVBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblInnerMarginV
        '
        Me.lblInnerMarginV.Name = "lblInnerMarginV"
        Me.lblInnerMarginV.Text = "Inner margin v"
        Me.lblInnerMarginV.AutoSize = True
        '
        'TitleFontStyleSelector
        '
        Me.TitleFontStyleSelector.Name = "TitleFontStyleSelector"
        Me.TitleFontStyleSelector.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblStyle
        '
        Me.lblStyle.Name = "lblStyle"
        Me.lblStyle.Text = "Style"
        Me.lblStyle.AutoSize = True
        '
        'ShadowColorPicker
        '
        Me.ShadowColorPicker.Name = "ShadowColorPicker"
        Me.ShadowColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblAntiAlias
        '
        Me.lblAntiAlias.Name = "lblAntiAlias"
        Me.lblAntiAlias.Text = "Anti alias"
        Me.lblAntiAlias.AutoSize = True
        '
        'TitleAntiAliasBox
        '
        Me.TitleAntiAliasBox.Name = "TitleAntiAliasBox"
        Me.TitleAntiAliasBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SubtitleFontCombo
        '
        Me.SubtitleFontCombo.Name = "SubtitleFontCombo"
        Me.SubtitleFontCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SubtitleFontSizeBox
        '
        Me.SubtitleFontSizeBox.Name = "SubtitleFontSizeBox"
        Me.SubtitleFontSizeBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SubtitleColorPicker
        '
        Me.SubtitleColorPicker.Name = "SubtitleColorPicker"
        Me.SubtitleColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SubtitleFontStyleSelector
        '
        Me.SubtitleFontStyleSelector.Name = "SubtitleFontStyleSelector"
        Me.SubtitleFontStyleSelector.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SubtitleAntiAliasBox
        '
        Me.SubtitleAntiAliasBox.Name = "SubtitleAntiAliasBox"
        Me.SubtitleAntiAliasBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupSubtitle
        '
        Me.lblGroupSubtitle.Name = "lblGroupSubtitle"
        Me.lblGroupSubtitle.Text = "Subtitle"
        Me.lblGroupSubtitle.AutoSize = True
        '
        'RoundnessTrackBar
        '
        Me.RoundnessTrackBar.Name = "RoundnessTrackBar"
        Me.RoundnessTrackBar.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'RoundnessBox
        '
        Me.RoundnessBox.Name = "RoundnessBox"
        Me.RoundnessBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupEffects
        '
        Me.lblGroupEffects.Name = "lblGroupEffects"
        Me.lblGroupEffects.Text = "Effects"
        Me.lblGroupEffects.AutoSize = True
        '
        'TextAlignBox
        '
        Me.TextAlignBox.Name = "TextAlignBox"
        Me.TextAlignBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupIcon
        '
        Me.lblGroupIcon.Name = "lblGroupIcon"
        Me.lblGroupIcon.Text = "Icon"
        Me.lblGroupIcon.AutoSize = True
        '
        'lblIconColor
        '
        Me.lblIconColor.Name = "lblIconColor"
        Me.lblIconColor.Text = "Icon color"
        Me.lblIconColor.AutoSize = True
        '
        'lblIconSpacing
        '
        Me.lblIconSpacing.Name = "lblIconSpacing"
        Me.lblIconSpacing.Text = "Icon spacing"
        Me.lblIconSpacing.AutoSize = True
        '
        'lblIconPosition
        '
        Me.lblIconPosition.Name = "lblIconPosition"
        Me.lblIconPosition.Text = "Icon position"
        Me.lblIconPosition.AutoSize = True
        '
        'IconColorPicker
        '
        Me.IconColorPicker.Name = "IconColorPicker"
        Me.IconColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'IconDistanceBox
        '
        Me.IconDistanceBox.Name = "IconDistanceBox"
        Me.IconDistanceBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'IconPositionBox
        '
        Me.IconPositionBox.Name = "IconPositionBox"
        Me.IconPositionBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblTextAlign
        '
        Me.lblTextAlign.Name = "lblTextAlign"
        Me.lblTextAlign.Text = "Text align"
        Me.lblTextAlign.AutoSize = True
        '
        'IconSizeBox
        '
        Me.IconSizeBox.Name = "IconSizeBox"
        Me.IconSizeBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'IconSizeLabel
        '
        Me.IconSizeLabel.Name = "IconSizeLabel"
        Me.IconSizeLabel.Text = "Icon size"
        Me.IconSizeLabel.AutoSize = True
        '
        'TextSpacingBox
        '
        Me.TextSpacingBox.Name = "TextSpacingBox"
        Me.TextSpacingBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'TextSpacingLabel
        '
        Me.TextSpacingLabel.Name = "TextSpacingLabel"
        Me.TextSpacingLabel.Text = "Text spacing"
        Me.TextSpacingLabel.AutoSize = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.lblGroupBorders, 0, 0)
        Me.tlpMain.Controls.Add(Me.lblBorderStyle, 0, 1)
        Me.tlpMain.Controls.Add(Me.BorderStyleCombo, 0, 2)
        Me.tlpMain.Controls.Add(Me.lblBorderColor, 0, 3)
        Me.tlpMain.Controls.Add(Me.BorderColorPicker, 0, 4)
        Me.tlpMain.Controls.Add(Me.lblBorderSize, 0, 5)
        Me.tlpMain.Controls.Add(Me.BorderSizeBox, 0, 6)
        Me.tlpMain.Controls.Add(Me.lblBorderMargin, 0, 7)
        Me.tlpMain.Controls.Add(Me.MarginCheck, 0, 8)
        Me.tlpMain.Controls.Add(Me.lblRoundness, 0, 9)
        Me.tlpMain.Controls.Add(Me.RoundnessTrackBar, 0, 10)
        Me.tlpMain.Controls.Add(Me.MarginBottomBox, 0, 11)
        Me.tlpMain.Controls.Add(Me.lblGroupMargins, 0, 12)
        Me.tlpMain.Controls.Add(Me.MarginRightBox, 0, 13)
        Me.tlpMain.Controls.Add(Me.MarginTopBox, 0, 14)
        Me.tlpMain.Controls.Add(Me.MarginLeftBox, 0, 15)
        Me.tlpMain.Controls.Add(Me.lblGroupTitle, 0, 16)
        Me.tlpMain.Controls.Add(Me.lblFontFamily, 0, 17)
        Me.tlpMain.Controls.Add(Me.lblFontSize, 0, 18)
        Me.tlpMain.Controls.Add(Me.TitleFontSizeBox, 0, 19)
        Me.tlpMain.Controls.Add(Me.lblForecolor, 0, 20)
        Me.tlpMain.Controls.Add(Me.TitleColorPicker, 0, 21)
        Me.tlpMain.Controls.Add(Me.lblBackcolor, 0, 22)
        Me.tlpMain.Controls.Add(Me.BackColorPicker, 0, 23)
        Me.tlpMain.Controls.Add(Me.PreviewGroupLabel, 0, 24)
        Me.tlpMain.Controls.Add(Me.PreviewPicture, 0, 25)
        Me.tlpMain.Controls.Add(Me.TitleFontCombo, 0, 26)
        Me.tlpMain.Controls.Add(Me.lblEffect, 0, 27)
        Me.tlpMain.Controls.Add(Me.EffectBox, 0, 28)
        Me.tlpMain.Controls.Add(Me.lblShadow, 0, 29)
        Me.tlpMain.Controls.Add(Me.ShadowColorPicker, 0, 30)
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 31)
        Me.tlpMain.Controls.Add(Me.lblInnerMarginH, 0, 32)
        Me.tlpMain.Controls.Add(Me.InnerMarginHBox, 0, 33)
        Me.tlpMain.Controls.Add(Me.lblInnerMarginV, 0, 34)
        Me.tlpMain.Controls.Add(Me.InnerMarginVBox, 0, 35)
        Me.tlpMain.Controls.Add(Me.lblStyle, 0, 36)
        Me.tlpMain.Controls.Add(Me.TitleFontStyleSelector, 0, 37)
        Me.tlpMain.Controls.Add(Me.lblAntiAlias, 0, 38)
        Me.tlpMain.Controls.Add(Me.TitleAntiAliasBox, 0, 39)
        Me.tlpMain.Controls.Add(Me.SubtitleFontCombo, 0, 40)
        Me.tlpMain.Controls.Add(Me.SubtitleFontSizeBox, 0, 41)
        Me.tlpMain.Controls.Add(Me.SubtitleColorPicker, 0, 42)
        Me.tlpMain.Controls.Add(Me.SubtitleFontStyleSelector, 0, 43)
        Me.tlpMain.Controls.Add(Me.SubtitleAntiAliasBox, 0, 44)
        Me.tlpMain.Controls.Add(Me.lblGroupSubtitle, 0, 45)
        Me.tlpMain.Controls.Add(Me.RoundnessBox, 0, 46)
        Me.tlpMain.Controls.Add(Me.lblGroupEffects, 0, 47)
        Me.tlpMain.Controls.Add(Me.lblTextAlign, 0, 48)
        Me.tlpMain.Controls.Add(Me.TextAlignBox, 0, 49)
        Me.tlpMain.Controls.Add(Me.lblGroupIcon, 0, 50)
        Me.tlpMain.Controls.Add(Me.lblIconColor, 0, 51)
        Me.tlpMain.Controls.Add(Me.IconColorPicker, 0, 52)
        Me.tlpMain.Controls.Add(Me.lblIconSpacing, 0, 53)
        Me.tlpMain.Controls.Add(Me.lblIconPosition, 0, 54)
        Me.tlpMain.Controls.Add(Me.IconPositionBox, 0, 55)
        Me.tlpMain.Controls.Add(Me.IconDistanceBox, 0, 56)
        Me.tlpMain.Controls.Add(Me.IconSizeLabel, 0, 57)
        Me.tlpMain.Controls.Add(Me.IconSizeBox, 0, 58)
        Me.tlpMain.Controls.Add(Me.TextSpacingLabel, 0, 59)
        Me.tlpMain.Controls.Add(Me.TextSpacingBox, 0, 60)
        '
        'StyleEditorForm2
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
