<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend chkFlag As System.Windows.Forms.CheckBox
    Friend picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel As System.Windows.Forms.LinkLabel
    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend picMCUnsubscribe As System.Windows.Forms.PictureBox
    Friend lblMCCanSpam As System.Windows.Forms.Label
    Friend lblMCUnsubscribe As System.Windows.Forms.Label
    Friend lblMCBottom As System.Windows.Forms.Label
    Friend picMCCanSpam As System.Windows.Forms.PictureBox
    Friend tlpMCSpecialTags As System.Windows.Forms.TableLayoutPanel
    Friend lblPrompt As System.Windows.Forms.Label
    Friend WithEvents AbortLabel As System.Windows.Forms.Label
End Class
