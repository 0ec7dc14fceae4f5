<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageInsertForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend lblGroupMargins As System.Windows.Forms.Label
    Friend WithEvents MarginCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MarginRightUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginTopUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginLeftUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginBottomUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents LinkTextBox As System.Windows.Forms.TextBox
    Friend lblLink As System.Windows.Forms.Label
    Friend WithEvents TitleTextBox As System.Windows.Forms.TextBox
    Friend lblHtmlTitle As System.Windows.Forms.Label
    Friend lblGroupTextPreview As System.Windows.Forms.Label
    Friend WithEvents PreviewPanel As System.Windows.Forms.Panel
    Friend lblGroupAdvanced As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents MainLayout As System.Windows.Forms.TableLayoutPanel
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend WithEvents MarginsPanel As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend chkEmbed As System.Windows.Forms.CheckBox
    Friend chkNewWindow As System.Windows.Forms.CheckBox
    Friend lblGroupLink As System.Windows.Forms.Label
    Friend lblGroupBorders As System.Windows.Forms.Label
    Friend lblBorderStyle As System.Windows.Forms.Label
    Friend WithEvents BorderStyleCombo As FontListComboBox
    Friend lblBorderColor As System.Windows.Forms.Label
    Friend WithEvents BorderColorPicker As ColorPalettePicker
    Friend lblBorderSize As System.Windows.Forms.Label
    Friend tlpBorders As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BorderSizeUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents BorderWarningPicture As System.Windows.Forms.PictureBox
    Friend lblGroupThumbnail As System.Windows.Forms.Label
    Friend tspSource As CustomToolStrip
    Friend WithEvents VideoButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SampleButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SearchButton As System.Windows.Forms.ToolStripButton
    Friend lblGroupIcon As System.Windows.Forms.Label
    Friend lblIconStyle As System.Windows.Forms.Label
    Friend lblIconColor As System.Windows.Forms.Label
    Friend lblIconSize As System.Windows.Forms.Label
    Friend WithEvents IconStyleCombo As System.Windows.Forms.ComboBox
    Friend WithEvents IconColorPicker As ColorPalettePicker
    Friend WithEvents IconSizeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents VideoWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents AutoColorPanel As System.Windows.Forms.Panel
    Friend WithEvents AutoColorPicture As System.Windows.Forms.PictureBox
    Friend lblAlt As System.Windows.Forms.Label
    Friend WithEvents AltTextBox As System.Windows.Forms.TextBox
    Friend chkOpenOnNew As System.Windows.Forms.CheckBox
    Friend lblInfo As System.Windows.Forms.Label
    Friend WithEvents RoundnessLabel As System.Windows.Forms.Label
    Friend WithEvents RoundnessUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents RoundnessSlider As AutoScrollTrackBar
    Friend WithEvents MainToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents BorderTypeLabel As System.Windows.Forms.Label
    Friend WithEvents BorderTypeCombo As System.Windows.Forms.ComboBox
End Class
