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
    Friend picTitleClose As PictureBox
    Friend lblTitle As Label
    Friend pnlLeft As Panel
    Friend picWatermark As PictureBox
    Friend tlpBottom As TableLayoutPanel
    Friend lblOk As Label
    Friend lblEsc As Label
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
End Class
