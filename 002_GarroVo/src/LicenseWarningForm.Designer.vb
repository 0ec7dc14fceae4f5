<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseWarningForm
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents _tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend tlpTop As System.Windows.Forms.TableLayoutPanel
	Friend picHelp As System.Windows.Forms.PictureBox
	Friend lblTitle As System.Windows.Forms.Label
	Friend lblWarningTitle As System.Windows.Forms.Label
	Friend lblWarning As System.Windows.Forms.Label
	Friend pnlLeft As System.Windows.Forms.Panel
	Friend picWatermark As System.Windows.Forms.PictureBox
	Friend WithEvents _lblBtnRecheck As System.Windows.Forms.Label
	Friend WithEvents _lblBtnDemo As System.Windows.Forms.Label
	Friend WithEvents _lblBtnQuit As System.Windows.Forms.Label
	Friend lblInfoRecheck As System.Windows.Forms.Label
	Friend lblInfoQuit As System.Windows.Forms.Label
	Friend lblInfoDemo As System.Windows.Forms.Label
	Friend picIconRecheck As System.Windows.Forms.PictureBox
	Friend picIconDemo As System.Windows.Forms.PictureBox
	Friend picIconQuit As System.Windows.Forms.PictureBox

End Class
