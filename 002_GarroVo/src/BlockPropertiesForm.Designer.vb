<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BlockPropertiesForm
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
	Friend lblOk As System.Windows.Forms.Label
	Friend lblEsc As System.Windows.Forms.Label
	Friend tlpTop As System.Windows.Forms.TableLayoutPanel
	Friend picHelp As System.Windows.Forms.PictureBox
	Friend picTitleClose As System.Windows.Forms.PictureBox
	Friend lblTitle As System.Windows.Forms.Label
	Friend pnlLeft As System.Windows.Forms.Panel
	Friend picWatermark As System.Windows.Forms.PictureBox
	Friend lblCategory As System.Windows.Forms.Label
	Friend lblDescription As System.Windows.Forms.Label
	Friend WithEvents _cboCategory As CueBannerComboBox
	Friend WithEvents _ttpMain As System.Windows.Forms.ToolTip
	Friend lblGroupProps As System.Windows.Forms.Label
	Friend picPreview As System.Windows.Forms.PictureBox
	Friend lblGroupPreview As System.Windows.Forms.Label
	Friend WithEvents _txtDescription As CueBannerTextBox
	Friend WithEvents _llbDelete As System.Windows.Forms.LinkLabel
	Friend WithEvents _picAdd As System.Windows.Forms.PictureBox
End Class
