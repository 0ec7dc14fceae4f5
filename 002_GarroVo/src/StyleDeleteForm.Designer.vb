<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StyleDeleteForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	Friend lsbStyles As Windows.Forms.ListBox
	Friend WithEvents DeleteButton As System.Windows.Forms.Button
	Friend tlpMain As Windows.Forms.TableLayoutPanel
	Friend tlpBottom As Windows.Forms.TableLayoutPanel
	Friend lblOk As Windows.Forms.Label
	Friend lblEsc As Windows.Forms.Label
	Friend tlpTop As Windows.Forms.TableLayoutPanel
	Friend picHelp As Windows.Forms.PictureBox
	Friend picTitleClose As Windows.Forms.PictureBox
	Friend lblTitle As Windows.Forms.Label

End Class
