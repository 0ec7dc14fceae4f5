<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LanguageDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend chkHide As System.Windows.Forms.CheckBox
    Friend lblOk As System.Windows.Forms.Label
    Friend WithEvents MainBrowser As System.Windows.Forms.WebBrowser
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend cmsLang As System.Windows.Forms.ContextMenuStrip
    Friend lblLanguage As System.Windows.Forms.Label
    Friend WithEvents LanguageNameLabel As System.Windows.Forms.Label
    Friend WithEvents BottomLayout As System.Windows.Forms.TableLayoutPanel
End Class
