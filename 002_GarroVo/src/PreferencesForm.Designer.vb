Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PreferencesForm
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As IContainer

    Friend lblLanguage As Label
    Friend lblSelection As Label
    Friend lblApplyStyle As Label
    Friend lblImgResize As Label
    Friend WithEvents LanguageCombo As FontListComboBox
    Friend imcApplyStyle As FontListComboBox
    Friend imcImgResize As FontListComboBox
    Friend picIcon As PictureBox
    Friend tlpMain As TableLayoutPanel
    Friend tlpTop As TableLayoutPanel
    Friend picHelp As PictureBox
    Friend picTitleClose As PictureBox
    Friend lblTitle As Label
    Friend tlpBottom As TableLayoutPanel
    Friend lblOk As Label
    Friend lblEsc As Label
    Friend WithEvents ResetWarningsLink As PlainColorLabel
    Friend lblCloudImages As Label
    Friend cboCloudImages As ComboBox
    Friend lblResetDescription As Label
    Friend WithEvents SelectedCellPicture As PictureBox
    Friend WithEvents SelectedContentsPicture As PictureBox
    Friend WithEvents ColorContentsLabel As Label
    Friend WithEvents ColorCellLabel As Label
    Friend WithEvents ColorBlocksLabel As Label
    Friend WithEvents SelectedBlockPicture As PictureBox
    Friend WithEvents ColorsMenu As System.Windows.Forms.ContextMenuStrip
End Class
