<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PageColorDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
    Friend lblGroupProps As Label
    Friend nudBodyWidth As NumericUpDown
    Friend lblBodyWidth As Label
    Friend lblRtl As Label
    Friend cboRtl As ComboBox
    Friend pnlLeft As Panel
    Friend picWatermark As PictureBox
    Friend lblBackground As Label
    Friend lblPalette As Label
    Friend ccbPagecolor As ColorPalettePicker
    Friend WithEvents PaletteBox As ComboBoxExtended
    Friend WithEvents GroupAdvancedLabel As Label
End Class
