<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StyleEditorForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend lblGroupBorders As System.Windows.Forms.Label
    Friend lblBorderStyle As System.Windows.Forms.Label
    Friend lblBorderColor As System.Windows.Forms.Label
    Friend WithEvents BorderColorPicker As ColorPalettePicker
    Friend lblBorderSize As System.Windows.Forms.Label
    Friend WithEvents BorderSizeInput As System.Windows.Forms.NumericUpDown
    Friend lblBorderMargin As System.Windows.Forms.Label
    Friend WithEvents RoundnessSlider As AutoScrollTrackBar
    Friend lblRoundness As System.Windows.Forms.Label
    Friend WithEvents MarginBottomInput As System.Windows.Forms.NumericUpDown
    Friend lblGroupMargins As System.Windows.Forms.Label
    Friend WithEvents MarginCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MarginRightInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginTopInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginLeftInput As System.Windows.Forms.NumericUpDown
    Friend lblFontFamily As System.Windows.Forms.Label
    Friend WithEvents TitleSizeCombo As System.Windows.Forms.ComboBox
    Friend lblFontSize As System.Windows.Forms.Label
    Friend lblForecolor As System.Windows.Forms.Label
    Friend WithEvents TitleColorPicker As ColorPalettePicker
    Friend lblBackcolor As System.Windows.Forms.Label
    Friend WithEvents BackColorPicker As ColorPalettePicker
    Friend lblGroupText As System.Windows.Forms.Label
    Friend lblText As System.Windows.Forms.Label
    Friend WithEvents TitleTextEditor As CueBannerTextBox
    Friend WithEvents LinkInput As GarroVo.LinkTextBox
    Friend lblLink As System.Windows.Forms.Label
    Friend WithEvents HtmlTitleInput As System.Windows.Forms.TextBox
    Friend lblHtmlTitle As System.Windows.Forms.Label
    Friend lblGroupTextPreview As System.Windows.Forms.Label
    Friend picPreview As System.Windows.Forms.PictureBox
    Friend WithEvents MainToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents PreviewPanel As System.Windows.Forms.Panel
    Friend lblGroupAdvanced As System.Windows.Forms.Label
    Friend WithEvents TitleFontPicker As FontListComboBox
    Friend WithEvents EffectCombo As System.Windows.Forms.ComboBox
    Friend lblEffect As System.Windows.Forms.Label
    Friend lblShadow As System.Windows.Forms.Label
    Friend tlpText As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MarginsPanel As System.Windows.Forms.Panel
    Friend WithEvents BorderStylePicker As FontListComboBox
    Friend chkEmbed As System.Windows.Forms.CheckBox
    Friend chkNewWindow As System.Windows.Forms.CheckBox
    Friend lblAntiAlias As System.Windows.Forms.Label
    Friend WithEvents TitleAntiAliasCombo As System.Windows.Forms.ComboBox
    Friend lblGroupLink As System.Windows.Forms.Label
    Friend tlpInnerMargins As FocusScrollTableLayoutPanel
    Friend WithEvents InnerMarginHorizontalInput As System.Windows.Forms.NumericUpDown
    Friend lblInnerMarginH As System.Windows.Forms.Label
    Friend WithEvents InnerMarginVerticalInput As System.Windows.Forms.NumericUpDown
    Friend lblInnerMarginV As System.Windows.Forms.Label
    Friend WithEvents MainLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TextTabLabel As System.Windows.Forms.Label
    Friend WithEvents GeneralTabLabel As System.Windows.Forms.Label
    Friend tlpGeneral As System.Windows.Forms.TableLayoutPanel
    Friend lblGroupEffects As System.Windows.Forms.Label
    Friend lblGroupSubtitle As System.Windows.Forms.Label
    Friend WithEvents SubtitleTextEditor As CueBannerTextBox
    Friend WithEvents SubtitleFontPicker As FontListComboBox
    Friend WithEvents SubtitleSizeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents SubtitleColorPicker As ColorPalettePicker
    Friend WithEvents SubtitleAntiAliasCombo As System.Windows.Forms.ComboBox
    Friend pnlRoundness As System.Windows.Forms.Panel
    Friend WithEvents RoundnessInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents TitleStyleSelector As GarroVo.FontStyleSelector
    Friend lblStyle As System.Windows.Forms.Label
    Friend WithEvents SubtitleStyleSelector As GarroVo.FontStyleSelector
    Friend tlpIcon As System.Windows.Forms.TableLayoutPanel
    Friend lblIconColor As System.Windows.Forms.Label
    Friend lblIconSpacing As System.Windows.Forms.Label
    Friend WithEvents IconColorPicker As ColorPalettePicker
    Friend WithEvents IconMarginInput As System.Windows.Forms.NumericUpDown
    Friend lblIconPosition As System.Windows.Forms.Label
    Friend WithEvents IconPositionCombo As System.Windows.Forms.ComboBox
    Friend lblTextAlign As System.Windows.Forms.Label
    Friend lblSizeMode As System.Windows.Forms.Label
    Friend WithEvents TextAlignCombo As System.Windows.Forms.ComboBox
    Friend lblFixedWidth As System.Windows.Forms.Label
    Friend WithEvents SizeModeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents FixedWidthInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents IconSelectLabel As System.Windows.Forms.Label
    Friend lblIconSize As System.Windows.Forms.Label
    Friend WithEvents IconSizeInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents LeftPanel As System.Windows.Forms.Panel
    Friend WithEvents WatermarkPicture As System.Windows.Forms.PictureBox
    Friend WithEvents TopLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents HelpPicture As System.Windows.Forms.PictureBox
    Friend WithEvents TitleClosePicture As System.Windows.Forms.PictureBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents BottomLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkLabel As System.Windows.Forms.Label
    Friend WithEvents EscLabel As System.Windows.Forms.Label
    Friend WithEvents IconGroupLabel As System.Windows.Forms.Label
    Friend WithEvents IconRemovePicture As System.Windows.Forms.PictureBox
    Friend WithEvents PreviewInfoLabel As System.Windows.Forms.Label
    Friend WithEvents ShadowColorPicker As ColorPalettePicker
    Friend WithEvents TextSpacingLabel As System.Windows.Forms.Label
    Friend WithEvents TextSpacingInput As System.Windows.Forms.NumericUpDown
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblGroupBorders = New System.Windows.Forms.Label()
        Me.lblBorderStyle = New System.Windows.Forms.Label()
        Me.lblBorderColor = New System.Windows.Forms.Label()
        Me.BorderColorPicker = New ColorPalettePicker()
        Me.lblBorderSize = New System.Windows.Forms.Label()
        Me.BorderSizeInput = New System.Windows.Forms.NumericUpDown()
        Me.lblBorderMargin = New System.Windows.Forms.Label()
        Me.RoundnessSlider = New AutoScrollTrackBar()
        Me.lblRoundness = New System.Windows.Forms.Label()
        Me.MarginBottomInput = New System.Windows.Forms.NumericUpDown()
        Me.lblGroupMargins = New System.Windows.Forms.Label()
        Me.MarginCheckBox = New System.Windows.Forms.CheckBox()
        Me.MarginRightInput = New System.Windows.Forms.NumericUpDown()
        Me.MarginTopInput = New System.Windows.Forms.NumericUpDown()
        Me.MarginLeftInput = New System.Windows.Forms.NumericUpDown()
        Me.lblFontFamily = New System.Windows.Forms.Label()
        Me.TitleSizeCombo = New System.Windows.Forms.ComboBox()
        Me.lblFontSize = New System.Windows.Forms.Label()
        Me.lblForecolor = New System.Windows.Forms.Label()
        Me.TitleColorPicker = New ColorPalettePicker()
        Me.lblBackcolor = New System.Windows.Forms.Label()
        Me.BackColorPicker = New ColorPalettePicker()
        Me.lblGroupText = New System.Windows.Forms.Label()
        Me.lblText = New System.Windows.Forms.Label()
        Me.TitleTextEditor = New CueBannerTextBox()
        Me.LinkInput = New GarroVo.LinkTextBox()
        Me.lblLink = New System.Windows.Forms.Label()
        Me.HtmlTitleInput = New System.Windows.Forms.TextBox()
        Me.lblHtmlTitle = New System.Windows.Forms.Label()
        Me.lblGroupTextPreview = New System.Windows.Forms.Label()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.MainToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.PreviewPanel = New System.Windows.Forms.Panel()
        Me.lblGroupAdvanced = New System.Windows.Forms.Label()
        Me.TitleFontPicker = New FontListComboBox()
        Me.EffectCombo = New System.Windows.Forms.ComboBox()
        Me.lblEffect = New System.Windows.Forms.Label()
        Me.lblShadow = New System.Windows.Forms.Label()
        Me.tlpText = New System.Windows.Forms.TableLayoutPanel()
        Me.MarginsPanel = New System.Windows.Forms.Panel()
        Me.BorderStylePicker = New FontListComboBox()
        Me.chkEmbed = New System.Windows.Forms.CheckBox()
        Me.chkNewWindow = New System.Windows.Forms.CheckBox()
        Me.lblAntiAlias = New System.Windows.Forms.Label()
        Me.TitleAntiAliasCombo = New System.Windows.Forms.ComboBox()
        Me.lblGroupLink = New System.Windows.Forms.Label()
        Me.tlpInnerMargins = New FocusScrollTableLayoutPanel()
        Me.InnerMarginHorizontalInput = New System.Windows.Forms.NumericUpDown()
        Me.lblInnerMarginH = New System.Windows.Forms.Label()
        Me.InnerMarginVerticalInput = New System.Windows.Forms.NumericUpDown()
        Me.lblInnerMarginV = New System.Windows.Forms.Label()
        Me.MainLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.TextTabLabel = New System.Windows.Forms.Label()
        Me.GeneralTabLabel = New System.Windows.Forms.Label()
        Me.tlpGeneral = New System.Windows.Forms.TableLayoutPanel()
        Me.lblGroupEffects = New System.Windows.Forms.Label()
        Me.lblGroupSubtitle = New System.Windows.Forms.Label()
        Me.SubtitleTextEditor = New CueBannerTextBox()
        Me.SubtitleFontPicker = New FontListComboBox()
        Me.SubtitleSizeCombo = New System.Windows.Forms.ComboBox()
        Me.SubtitleColorPicker = New ColorPalettePicker()
        Me.SubtitleAntiAliasCombo = New System.Windows.Forms.ComboBox()
        Me.pnlRoundness = New System.Windows.Forms.Panel()
        Me.RoundnessInput = New System.Windows.Forms.NumericUpDown()
        Me.TitleStyleSelector = New GarroVo.FontStyleSelector()
        Me.lblStyle = New System.Windows.Forms.Label()
        Me.SubtitleStyleSelector = New GarroVo.FontStyleSelector()
        Me.tlpIcon = New System.Windows.Forms.TableLayoutPanel()
        Me.lblIconColor = New System.Windows.Forms.Label()
        Me.lblIconSpacing = New System.Windows.Forms.Label()
        Me.IconColorPicker = New ColorPalettePicker()
        Me.IconMarginInput = New System.Windows.Forms.NumericUpDown()
        Me.lblIconPosition = New System.Windows.Forms.Label()
        Me.IconPositionCombo = New System.Windows.Forms.ComboBox()
        Me.lblTextAlign = New System.Windows.Forms.Label()
        Me.lblSizeMode = New System.Windows.Forms.Label()
        Me.TextAlignCombo = New System.Windows.Forms.ComboBox()
        Me.lblFixedWidth = New System.Windows.Forms.Label()
        Me.SizeModeCombo = New System.Windows.Forms.ComboBox()
        Me.FixedWidthInput = New System.Windows.Forms.NumericUpDown()
        Me.IconSelectLabel = New System.Windows.Forms.Label()
        Me.lblIconSize = New System.Windows.Forms.Label()
        Me.IconSizeInput = New System.Windows.Forms.NumericUpDown()
        Me.LeftPanel = New System.Windows.Forms.Panel()
        Me.WatermarkPicture = New System.Windows.Forms.PictureBox()
        Me.TopLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.HelpPicture = New System.Windows.Forms.PictureBox()
        Me.TitleClosePicture = New System.Windows.Forms.PictureBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.BottomLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.OkLabel = New System.Windows.Forms.Label()
        Me.EscLabel = New System.Windows.Forms.Label()
        Me.IconGroupLabel = New System.Windows.Forms.Label()
        Me.IconRemovePicture = New System.Windows.Forms.PictureBox()
        Me.PreviewInfoLabel = New System.Windows.Forms.Label()
        Me.ShadowColorPicker = New ColorPalettePicker()
        Me.TextSpacingLabel = New System.Windows.Forms.Label()
        Me.TextSpacingInput = New System.Windows.Forms.NumericUpDown()
        Me.MainLayoutPanel.SuspendLayout()
        Me.TopLayoutPanel.SuspendLayout()
        Me.BottomLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TopLayoutPanel
        '
        Me.TopLayoutPanel.ColumnCount = 3
        Me.TopLayoutPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopLayoutPanel.AutoSize = True
        Me.TopLayoutPanel.Name = "TopLayoutPanel"
        Me.TopLayoutPanel.Controls.Add(Me.HelpPicture, 0, 0)
        Me.TopLayoutPanel.Controls.Add(Me.TitleClosePicture, 1, 0)
        Me.TopLayoutPanel.Controls.Add(Me.TitleLabel, 2, 0)
        '
        'BottomLayoutPanel
        '
        Me.BottomLayoutPanel.ColumnCount = 2
        Me.BottomLayoutPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomLayoutPanel.AutoSize = True
        Me.BottomLayoutPanel.Name = "BottomLayoutPanel"
        Me.BottomLayoutPanel.Controls.Add(Me.OkLabel, 0, 0)
        Me.BottomLayoutPanel.Controls.Add(Me.EscLabel, 1, 0)
        '
        'HelpPicture
        '
        Me.HelpPicture.Name = "HelpPicture"
        Me.HelpPicture.Size = New System.Drawing.Size(16, 16)
        '
        'TitleClosePicture
        '
        Me.TitleClosePicture.Name = "TitleClosePicture"
        Me.TitleClosePicture.Size = New System.Drawing.Size(16, 16)
        '
        'TitleLabel
        '
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Text = "Title"
        Me.TitleLabel.AutoSize = True
        '
        'OkLabel
        '
        Me.OkLabel.Name = "OkLabel"
        Me.OkLabel.AutoSize = True
        Me.OkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OkLabel.Text = "OK"
        '
        'EscLabel
        '
        Me.EscLabel.Name = "EscLabel"
        Me.EscLabel.AutoSize = True
        Me.EscLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EscLabel.Text = "Cancel"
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
        'BorderSizeInput
        '
        Me.BorderSizeInput.Name = "BorderSizeInput"
        Me.BorderSizeInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblBorderMargin
        '
        Me.lblBorderMargin.Name = "lblBorderMargin"
        Me.lblBorderMargin.Text = "Border margin"
        Me.lblBorderMargin.AutoSize = True
        '
        'RoundnessSlider
        '
        Me.RoundnessSlider.Name = "RoundnessSlider"
        Me.RoundnessSlider.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblRoundness
        '
        Me.lblRoundness.Name = "lblRoundness"
        Me.lblRoundness.Text = "Roundness"
        Me.lblRoundness.AutoSize = True
        '
        'MarginBottomInput
        '
        Me.MarginBottomInput.Name = "MarginBottomInput"
        Me.MarginBottomInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupMargins
        '
        Me.lblGroupMargins.Name = "lblGroupMargins"
        Me.lblGroupMargins.Text = "Margins"
        Me.lblGroupMargins.AutoSize = True
        '
        'MarginCheckBox
        '
        Me.MarginCheckBox.Name = "MarginCheckBox"
        Me.MarginCheckBox.Text = "Margin"
        Me.MarginCheckBox.AutoSize = True
        '
        'MarginRightInput
        '
        Me.MarginRightInput.Name = "MarginRightInput"
        Me.MarginRightInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginTopInput
        '
        Me.MarginTopInput.Name = "MarginTopInput"
        Me.MarginTopInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginLeftInput
        '
        Me.MarginLeftInput.Name = "MarginLeftInput"
        Me.MarginLeftInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblFontFamily
        '
        Me.lblFontFamily.Name = "lblFontFamily"
        Me.lblFontFamily.Text = "Font family"
        Me.lblFontFamily.AutoSize = True
        '
        'TitleSizeCombo
        '
        Me.TitleSizeCombo.Name = "TitleSizeCombo"
        Me.TitleSizeCombo.Dock = System.Windows.Forms.DockStyle.Fill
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
        'lblGroupText
        '
        Me.lblGroupText.Name = "lblGroupText"
        Me.lblGroupText.Text = "Text"
        Me.lblGroupText.AutoSize = True
        '
        'lblText
        '
        Me.lblText.Name = "lblText"
        Me.lblText.Text = "Text"
        Me.lblText.AutoSize = True
        '
        'TitleTextEditor
        '
        Me.TitleTextEditor.Name = "TitleTextEditor"
        Me.TitleTextEditor.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'LinkInput
        '
        Me.LinkInput.Name = "LinkInput"
        Me.LinkInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblLink
        '
        Me.lblLink.Name = "lblLink"
        Me.lblLink.Text = "Link"
        Me.lblLink.AutoSize = True
        '
        'HtmlTitleInput
        '
        Me.HtmlTitleInput.Name = "HtmlTitleInput"
        Me.HtmlTitleInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblHtmlTitle
        '
        Me.lblHtmlTitle.Name = "lblHtmlTitle"
        Me.lblHtmlTitle.Text = "Html title"
        Me.lblHtmlTitle.AutoSize = True
        '
        'lblGroupTextPreview
        '
        Me.lblGroupTextPreview.Name = "lblGroupTextPreview"
        Me.lblGroupTextPreview.Text = "Text preview"
        Me.lblGroupTextPreview.AutoSize = True
        '
        'picPreview
        '
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(16, 16)
        '
        'lblGroupAdvanced
        '
        Me.lblGroupAdvanced.Name = "lblGroupAdvanced"
        Me.lblGroupAdvanced.Text = "Advanced"
        Me.lblGroupAdvanced.AutoSize = True
        '
        'TitleFontPicker
        '
        Me.TitleFontPicker.Name = "TitleFontPicker"
        Me.TitleFontPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'EffectCombo
        '
        Me.EffectCombo.Name = "EffectCombo"
        Me.EffectCombo.Dock = System.Windows.Forms.DockStyle.Fill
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
        'BorderStylePicker
        '
        Me.BorderStylePicker.Name = "BorderStylePicker"
        Me.BorderStylePicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'chkEmbed
        '
        Me.chkEmbed.Name = "chkEmbed"
        Me.chkEmbed.Text = "Embed"
        Me.chkEmbed.AutoSize = True
        '
        'chkNewWindow
        '
        Me.chkNewWindow.Name = "chkNewWindow"
        Me.chkNewWindow.Text = "New window"
        Me.chkNewWindow.AutoSize = True
        '
        'lblAntiAlias
        '
        Me.lblAntiAlias.Name = "lblAntiAlias"
        Me.lblAntiAlias.Text = "Anti alias"
        Me.lblAntiAlias.AutoSize = True
        '
        'TitleAntiAliasCombo
        '
        Me.TitleAntiAliasCombo.Name = "TitleAntiAliasCombo"
        Me.TitleAntiAliasCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupLink
        '
        Me.lblGroupLink.Name = "lblGroupLink"
        Me.lblGroupLink.Text = "Link"
        Me.lblGroupLink.AutoSize = True
        '
        'InnerMarginHorizontalInput
        '
        Me.InnerMarginHorizontalInput.Name = "InnerMarginHorizontalInput"
        Me.InnerMarginHorizontalInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblInnerMarginH
        '
        Me.lblInnerMarginH.Name = "lblInnerMarginH"
        Me.lblInnerMarginH.Text = "Inner margin h"
        Me.lblInnerMarginH.AutoSize = True
        '
        'InnerMarginVerticalInput
        '
        Me.InnerMarginVerticalInput.Name = "InnerMarginVerticalInput"
        Me.InnerMarginVerticalInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblInnerMarginV
        '
        Me.lblInnerMarginV.Name = "lblInnerMarginV"
        Me.lblInnerMarginV.Text = "Inner margin v"
        Me.lblInnerMarginV.AutoSize = True
        '
        'TextTabLabel
        '
        Me.TextTabLabel.Name = "TextTabLabel"
        Me.TextTabLabel.Text = "Text tab"
        Me.TextTabLabel.AutoSize = True
        '
        'GeneralTabLabel
        '
        Me.GeneralTabLabel.Name = "GeneralTabLabel"
        Me.GeneralTabLabel.Text = "General tab"
        Me.GeneralTabLabel.AutoSize = True
        '
        'lblGroupEffects
        '
        Me.lblGroupEffects.Name = "lblGroupEffects"
        Me.lblGroupEffects.Text = "Effects"
        Me.lblGroupEffects.AutoSize = True
        '
        'lblGroupSubtitle
        '
        Me.lblGroupSubtitle.Name = "lblGroupSubtitle"
        Me.lblGroupSubtitle.Text = "Subtitle"
        Me.lblGroupSubtitle.AutoSize = True
        '
        'SubtitleTextEditor
        '
        Me.SubtitleTextEditor.Name = "SubtitleTextEditor"
        Me.SubtitleTextEditor.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SubtitleFontPicker
        '
        Me.SubtitleFontPicker.Name = "SubtitleFontPicker"
        Me.SubtitleFontPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SubtitleSizeCombo
        '
        Me.SubtitleSizeCombo.Name = "SubtitleSizeCombo"
        Me.SubtitleSizeCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SubtitleColorPicker
        '
        Me.SubtitleColorPicker.Name = "SubtitleColorPicker"
        Me.SubtitleColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SubtitleAntiAliasCombo
        '
        Me.SubtitleAntiAliasCombo.Name = "SubtitleAntiAliasCombo"
        Me.SubtitleAntiAliasCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'RoundnessInput
        '
        Me.RoundnessInput.Name = "RoundnessInput"
        Me.RoundnessInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'TitleStyleSelector
        '
        Me.TitleStyleSelector.Name = "TitleStyleSelector"
        Me.TitleStyleSelector.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblStyle
        '
        Me.lblStyle.Name = "lblStyle"
        Me.lblStyle.Text = "Style"
        Me.lblStyle.AutoSize = True
        '
        'SubtitleStyleSelector
        '
        Me.SubtitleStyleSelector.Name = "SubtitleStyleSelector"
        Me.SubtitleStyleSelector.Dock = System.Windows.Forms.DockStyle.Fill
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
        'IconColorPicker
        '
        Me.IconColorPicker.Name = "IconColorPicker"
        Me.IconColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'IconMarginInput
        '
        Me.IconMarginInput.Name = "IconMarginInput"
        Me.IconMarginInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblIconPosition
        '
        Me.lblIconPosition.Name = "lblIconPosition"
        Me.lblIconPosition.Text = "Icon position"
        Me.lblIconPosition.AutoSize = True
        '
        'IconPositionCombo
        '
        Me.IconPositionCombo.Name = "IconPositionCombo"
        Me.IconPositionCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblTextAlign
        '
        Me.lblTextAlign.Name = "lblTextAlign"
        Me.lblTextAlign.Text = "Text align"
        Me.lblTextAlign.AutoSize = True
        '
        'lblSizeMode
        '
        Me.lblSizeMode.Name = "lblSizeMode"
        Me.lblSizeMode.Text = "Size mode"
        Me.lblSizeMode.AutoSize = True
        '
        'TextAlignCombo
        '
        Me.TextAlignCombo.Name = "TextAlignCombo"
        Me.TextAlignCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblFixedWidth
        '
        Me.lblFixedWidth.Name = "lblFixedWidth"
        Me.lblFixedWidth.Text = "Fixed width"
        Me.lblFixedWidth.AutoSize = True
        '
        'SizeModeCombo
        '
        Me.SizeModeCombo.Name = "SizeModeCombo"
        Me.SizeModeCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'FixedWidthInput
        '
        Me.FixedWidthInput.Name = "FixedWidthInput"
        Me.FixedWidthInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'IconSelectLabel
        '
        Me.IconSelectLabel.Name = "IconSelectLabel"
        Me.IconSelectLabel.Text = "Icon select"
        Me.IconSelectLabel.AutoSize = True
        '
        'lblIconSize
        '
        Me.lblIconSize.Name = "lblIconSize"
        Me.lblIconSize.Text = "Icon size"
        Me.lblIconSize.AutoSize = True
        '
        'IconSizeInput
        '
        Me.IconSizeInput.Name = "IconSizeInput"
        Me.IconSizeInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'WatermarkPicture
        '
        Me.WatermarkPicture.Name = "WatermarkPicture"
        Me.WatermarkPicture.Size = New System.Drawing.Size(16, 16)
        '
        'IconGroupLabel
        '
        Me.IconGroupLabel.Name = "IconGroupLabel"
        Me.IconGroupLabel.Text = "Icon group"
        Me.IconGroupLabel.AutoSize = True
        '
        'IconRemovePicture
        '
        Me.IconRemovePicture.Name = "IconRemovePicture"
        Me.IconRemovePicture.Size = New System.Drawing.Size(16, 16)
        '
        'PreviewInfoLabel
        '
        Me.PreviewInfoLabel.Name = "PreviewInfoLabel"
        Me.PreviewInfoLabel.Text = "Preview info"
        Me.PreviewInfoLabel.AutoSize = True
        '
        'ShadowColorPicker
        '
        Me.ShadowColorPicker.Name = "ShadowColorPicker"
        Me.ShadowColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'TextSpacingLabel
        '
        Me.TextSpacingLabel.Name = "TextSpacingLabel"
        Me.TextSpacingLabel.Text = "Text spacing"
        Me.TextSpacingLabel.AutoSize = True
        '
        'TextSpacingInput
        '
        Me.TextSpacingInput.Name = "TextSpacingInput"
        Me.TextSpacingInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MainLayoutPanel
        '
        Me.MainLayoutPanel.ColumnCount = 1
        Me.MainLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayoutPanel.AutoSize = True
        Me.MainLayoutPanel.Name = "MainLayoutPanel"
        Me.MainLayoutPanel.AutoScroll = True
        Me.MainLayoutPanel.Controls.Add(Me.lblGroupBorders, 0, 0)
        Me.MainLayoutPanel.Controls.Add(Me.lblBorderStyle, 0, 1)
        Me.MainLayoutPanel.Controls.Add(Me.BorderStylePicker, 0, 2)
        Me.MainLayoutPanel.Controls.Add(Me.lblBorderColor, 0, 3)
        Me.MainLayoutPanel.Controls.Add(Me.BorderColorPicker, 0, 4)
        Me.MainLayoutPanel.Controls.Add(Me.lblBorderSize, 0, 5)
        Me.MainLayoutPanel.Controls.Add(Me.BorderSizeInput, 0, 6)
        Me.MainLayoutPanel.Controls.Add(Me.lblBorderMargin, 0, 7)
        Me.MainLayoutPanel.Controls.Add(Me.MarginCheckBox, 0, 8)
        Me.MainLayoutPanel.Controls.Add(Me.lblRoundness, 0, 9)
        Me.MainLayoutPanel.Controls.Add(Me.RoundnessSlider, 0, 10)
        Me.MainLayoutPanel.Controls.Add(Me.MarginBottomInput, 0, 11)
        Me.MainLayoutPanel.Controls.Add(Me.lblGroupMargins, 0, 12)
        Me.MainLayoutPanel.Controls.Add(Me.MarginRightInput, 0, 13)
        Me.MainLayoutPanel.Controls.Add(Me.MarginTopInput, 0, 14)
        Me.MainLayoutPanel.Controls.Add(Me.MarginLeftInput, 0, 15)
        Me.MainLayoutPanel.Controls.Add(Me.lblFontFamily, 0, 16)
        Me.MainLayoutPanel.Controls.Add(Me.TitleSizeCombo, 0, 17)
        Me.MainLayoutPanel.Controls.Add(Me.lblFontSize, 0, 18)
        Me.MainLayoutPanel.Controls.Add(Me.lblForecolor, 0, 19)
        Me.MainLayoutPanel.Controls.Add(Me.TitleColorPicker, 0, 20)
        Me.MainLayoutPanel.Controls.Add(Me.lblBackcolor, 0, 21)
        Me.MainLayoutPanel.Controls.Add(Me.BackColorPicker, 0, 22)
        Me.MainLayoutPanel.Controls.Add(Me.lblGroupText, 0, 23)
        Me.MainLayoutPanel.Controls.Add(Me.lblText, 0, 24)
        Me.MainLayoutPanel.Controls.Add(Me.TitleTextEditor, 0, 25)
        Me.MainLayoutPanel.Controls.Add(Me.lblLink, 0, 26)
        Me.MainLayoutPanel.Controls.Add(Me.LinkInput, 0, 27)
        Me.MainLayoutPanel.Controls.Add(Me.lblHtmlTitle, 0, 28)
        Me.MainLayoutPanel.Controls.Add(Me.HtmlTitleInput, 0, 29)
        Me.MainLayoutPanel.Controls.Add(Me.lblGroupTextPreview, 0, 30)
        Me.MainLayoutPanel.Controls.Add(Me.picPreview, 0, 31)
        Me.MainLayoutPanel.Controls.Add(Me.lblGroupAdvanced, 0, 32)
        Me.MainLayoutPanel.Controls.Add(Me.TitleFontPicker, 0, 33)
        Me.MainLayoutPanel.Controls.Add(Me.lblEffect, 0, 34)
        Me.MainLayoutPanel.Controls.Add(Me.EffectCombo, 0, 35)
        Me.MainLayoutPanel.Controls.Add(Me.lblShadow, 0, 36)
        Me.MainLayoutPanel.Controls.Add(Me.ShadowColorPicker, 0, 37)
        Me.MainLayoutPanel.Controls.Add(Me.chkEmbed, 0, 38)
        Me.MainLayoutPanel.Controls.Add(Me.chkNewWindow, 0, 39)
        Me.MainLayoutPanel.Controls.Add(Me.lblAntiAlias, 0, 40)
        Me.MainLayoutPanel.Controls.Add(Me.TitleAntiAliasCombo, 0, 41)
        Me.MainLayoutPanel.Controls.Add(Me.lblGroupLink, 0, 42)
        Me.MainLayoutPanel.Controls.Add(Me.lblInnerMarginH, 0, 43)
        Me.MainLayoutPanel.Controls.Add(Me.InnerMarginHorizontalInput, 0, 44)
        Me.MainLayoutPanel.Controls.Add(Me.lblInnerMarginV, 0, 45)
        Me.MainLayoutPanel.Controls.Add(Me.InnerMarginVerticalInput, 0, 46)
        Me.MainLayoutPanel.Controls.Add(Me.TextTabLabel, 0, 47)
        Me.MainLayoutPanel.Controls.Add(Me.GeneralTabLabel, 0, 48)
        Me.MainLayoutPanel.Controls.Add(Me.lblGroupEffects, 0, 49)
        Me.MainLayoutPanel.Controls.Add(Me.lblGroupSubtitle, 0, 50)
        Me.MainLayoutPanel.Controls.Add(Me.SubtitleTextEditor, 0, 51)
        Me.MainLayoutPanel.Controls.Add(Me.SubtitleFontPicker, 0, 52)
        Me.MainLayoutPanel.Controls.Add(Me.SubtitleSizeCombo, 0, 53)
        Me.MainLayoutPanel.Controls.Add(Me.SubtitleColorPicker, 0, 54)
        Me.MainLayoutPanel.Controls.Add(Me.SubtitleAntiAliasCombo, 0, 55)
        Me.MainLayoutPanel.Controls.Add(Me.RoundnessInput, 0, 56)
        Me.MainLayoutPanel.Controls.Add(Me.lblStyle, 0, 57)
        Me.MainLayoutPanel.Controls.Add(Me.TitleStyleSelector, 0, 58)
        Me.MainLayoutPanel.Controls.Add(Me.SubtitleStyleSelector, 0, 59)
        Me.MainLayoutPanel.Controls.Add(Me.lblIconColor, 0, 60)
        Me.MainLayoutPanel.Controls.Add(Me.IconColorPicker, 0, 61)
        Me.MainLayoutPanel.Controls.Add(Me.lblIconSpacing, 0, 62)
        Me.MainLayoutPanel.Controls.Add(Me.IconMarginInput, 0, 63)
        Me.MainLayoutPanel.Controls.Add(Me.lblIconPosition, 0, 64)
        Me.MainLayoutPanel.Controls.Add(Me.IconPositionCombo, 0, 65)
        Me.MainLayoutPanel.Controls.Add(Me.lblTextAlign, 0, 66)
        Me.MainLayoutPanel.Controls.Add(Me.TextAlignCombo, 0, 67)
        Me.MainLayoutPanel.Controls.Add(Me.lblSizeMode, 0, 68)
        Me.MainLayoutPanel.Controls.Add(Me.SizeModeCombo, 0, 69)
        Me.MainLayoutPanel.Controls.Add(Me.lblFixedWidth, 0, 70)
        Me.MainLayoutPanel.Controls.Add(Me.FixedWidthInput, 0, 71)
        Me.MainLayoutPanel.Controls.Add(Me.IconSelectLabel, 0, 72)
        Me.MainLayoutPanel.Controls.Add(Me.lblIconSize, 0, 73)
        Me.MainLayoutPanel.Controls.Add(Me.IconSizeInput, 0, 74)
        Me.MainLayoutPanel.Controls.Add(Me.WatermarkPicture, 0, 75)
        Me.MainLayoutPanel.Controls.Add(Me.IconGroupLabel, 0, 76)
        Me.MainLayoutPanel.Controls.Add(Me.IconRemovePicture, 0, 77)
        Me.MainLayoutPanel.Controls.Add(Me.PreviewInfoLabel, 0, 78)
        Me.MainLayoutPanel.Controls.Add(Me.TextSpacingLabel, 0, 79)
        Me.MainLayoutPanel.Controls.Add(Me.TextSpacingInput, 0, 80)
        '
        'StyleEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 720)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.Add(Me.MainLayoutPanel)
        Me.Controls.Add(Me.TopLayoutPanel)
        Me.Controls.Add(Me.BottomLayoutPanel)
        Me.MainLayoutPanel.ResumeLayout(False)
        Me.MainLayoutPanel.PerformLayout()
        Me.TopLayoutPanel.ResumeLayout(False)
        Me.TopLayoutPanel.PerformLayout()
        Me.BottomLayoutPanel.ResumeLayout(False)
        Me.BottomLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
