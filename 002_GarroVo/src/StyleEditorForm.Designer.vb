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
End Class
