<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorPickerForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend WithEvents ColorBox As ColorSwatch
    Friend WithEvents ColorSlider As SliderControl
    Friend WithEvents OriginalLabel As System.Windows.Forms.Label
    Friend lblSelected As System.Windows.Forms.Label
    Friend lblGroupHSB As System.Windows.Forms.Label
    Friend lblGroupRGB As System.Windows.Forms.Label
    Friend WithEvents HueRadio As System.Windows.Forms.RadioButton
    Friend WithEvents SaturationRadio As System.Windows.Forms.RadioButton
    Friend WithEvents BrightnessRadio As System.Windows.Forms.RadioButton
    Friend WithEvents HueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SaturationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BrightnessTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents GreenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents BlueRadio As System.Windows.Forms.RadioButton
    Friend WithEvents RedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GreenTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BlueTextBox As System.Windows.Forms.TextBox
    Friend lblGroupHtml As System.Windows.Forms.Label
    Friend WithEvents HtmlTextBox As System.Windows.Forms.TextBox
    Friend pnlOriginal As System.Windows.Forms.Panel
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
End Class
