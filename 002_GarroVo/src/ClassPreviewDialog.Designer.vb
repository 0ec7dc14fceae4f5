<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class ClassPreviewDialog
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
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend WithEvents ClassLabel As System.Windows.Forms.Label
    Friend lblClass As System.Windows.Forms.Label
    Friend WithEvents ClassComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GroupPreviewLabel As System.Windows.Forms.Label
    Friend WithEvents PreviewPanel As System.Windows.Forms.Panel
    Friend WithEvents TextInput As CueBannerTextBox
End Class
