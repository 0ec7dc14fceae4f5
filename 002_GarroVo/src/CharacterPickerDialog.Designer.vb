<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CharacterPickerDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend lblEsc As System.Windows.Forms.Label
    Friend WithEvents LeftPanel As System.Windows.Forms.Panel
    Friend WithEvents WatermarkPicture As System.Windows.Forms.PictureBox
    Friend WithEvents EmojiBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents TextBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents OkLabel As System.Windows.Forms.Label
End Class
