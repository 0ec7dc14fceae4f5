Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LayoutSettingsForm
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As IContainer

    Friend tlpMain As TableLayoutPanel
    Friend tlpTop As TableLayoutPanel
    Friend picHelp As PictureBox
    Friend picTitleClose As PictureBox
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
    Friend lblOk As Label
    Friend lblEsc As Label
    Friend pnlLeft As Panel
    Friend picWatermark As PictureBox
    Friend WithEvents OverlayColorPicker As ColorPalettePicker
    Friend WithEvents GapUpDown As NumericUpDown
    Friend lblRoundness As Label
    Friend WithEvents RoundnessTrackBar As AutoScrollTrackBar
    Friend lblGroupPreview As Label
End Class
