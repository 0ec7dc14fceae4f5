<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class CategoryDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend lblCategory As System.Windows.Forms.Label
    Friend WithEvents CategoryCombo As CueBannerComboBox
    Friend WithEvents BottomPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkLabel As System.Windows.Forms.Label
    Friend WithEvents EscLabel As System.Windows.Forms.Label
    Friend WithEvents TopPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents HelpPicture As System.Windows.Forms.PictureBox
    Friend WithEvents TitleClosePicture As System.Windows.Forms.PictureBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
End Class
