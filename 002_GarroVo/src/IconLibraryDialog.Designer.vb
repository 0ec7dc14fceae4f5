<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class IconLibraryDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainToolTip As System.Windows.Forms.ToolTip
    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend WithEvents PreviewPanel As PreviewPanel
    Friend WithEvents SearchBox As System.Windows.Forms.TextBox
    Friend picSearch As System.Windows.Forms.PictureBox
End Class
