<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBlockAddConfirm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend lblInfo As System.Windows.Forms.Label
    Friend WithEvents NoResizePanel As FocusScrollTableLayoutPanel
    Friend WithEvents NoResizeIcon As System.Windows.Forms.PictureBox
    Friend WithEvents NoResizeTitle As System.Windows.Forms.Label
    Friend WithEvents NoResizeDescription As System.Windows.Forms.Label
    Friend WithEvents ResizePanel As FocusScrollTableLayoutPanel
    Friend WithEvents ResizeIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ResizeTitle As System.Windows.Forms.Label
    Friend WithEvents ResizeDescription As System.Windows.Forms.Label
    Friend WithEvents BottomPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkLabel As System.Windows.Forms.Label
    Friend WithEvents EscLabel As System.Windows.Forms.Label
    Friend WithEvents UndoPanel As FocusScrollTableLayoutPanel
    Friend WithEvents UndoIcon As System.Windows.Forms.PictureBox
    Friend WithEvents UndoTitle As System.Windows.Forms.Label
    Friend WithEvents UndoDescription As System.Windows.Forms.Label

End Class
