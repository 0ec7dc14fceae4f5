<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LinksDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LeftPanel As System.Windows.Forms.Panel
    Friend WithEvents WatermarkPicture As System.Windows.Forms.PictureBox
    Friend WithEvents BottomLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkLabel As System.Windows.Forms.Label
    Friend WithEvents EscLabel As System.Windows.Forms.Label
    Friend WithEvents TopLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents HelpPicture As System.Windows.Forms.PictureBox
    Friend WithEvents TitleClosePicture As System.Windows.Forms.PictureBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents PreviewPanel As AutoScrollPanel
    Friend WithEvents SyncLabel As System.Windows.Forms.Label
    Friend WithEvents LinkGrid As FocusScrollTableLayoutPanel
    Friend WithEvents MainTooltip As System.Windows.Forms.ToolTip
End Class
