<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaletteDialog
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents OK_Button As System.Windows.Forms.Button
	Friend WithEvents Cancel_Button As System.Windows.Forms.Button
	Friend WithEvents _rdbNotFactory As System.Windows.Forms.RadioButton
	Friend WithEvents _rdbFactory As System.Windows.Forms.RadioButton
	Friend WithEvents _clbPalettes As System.Windows.Forms.CheckedListBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
