<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageOptionsForm
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend tlpTop As System.Windows.Forms.TableLayoutPanel
	Friend picHelp As System.Windows.Forms.PictureBox
	Friend picTitleClose As System.Windows.Forms.PictureBox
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
	Friend lblOk As System.Windows.Forms.Label
	Friend lblEsc As System.Windows.Forms.Label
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
End Class
