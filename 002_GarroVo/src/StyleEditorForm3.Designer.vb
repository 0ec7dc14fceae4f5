<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StyleEditorForm3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	Friend WithEvents MainPanel As System.Windows.Forms.Panel
	Friend WithEvents AddButton As System.Windows.Forms.Button
	Friend ttpMain As System.Windows.Forms.ToolTip
	Friend WithEvents UpButton As System.Windows.Forms.Button
	Friend WithEvents DownButton As System.Windows.Forms.Button
	Friend WithEvents DeleteButton As System.Windows.Forms.Button
	Friend WithEvents ManageDeleteButton As System.Windows.Forms.Button
	Friend WithEvents ManageAddButton As System.Windows.Forms.Button
	Friend WithEvents ManageModifyButton As System.Windows.Forms.Button
	Friend pnlLeft As Windows.Forms.Panel
	Friend tlpMain As Windows.Forms.TableLayoutPanel
	Friend tlpTop As Windows.Forms.TableLayoutPanel
	Friend picHelp As Windows.Forms.PictureBox
	Friend picTitleClose As Windows.Forms.PictureBox
	Friend lblTitle As Windows.Forms.Label
	Friend picWatermark As Windows.Forms.PictureBox
	Friend tlpBottom As Windows.Forms.TableLayoutPanel
	Friend lblOk As Windows.Forms.Label
	Friend lblEsc As Windows.Forms.Label
	Friend WithEvents ManageDuplicateButton As Windows.Forms.Button
End Class
