<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class LibraryImportDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend lblGroupLibraries As System.Windows.Forms.Label
    Friend chkBlocks As System.Windows.Forms.CheckBox
    Friend chkImages As System.Windows.Forms.CheckBox
    Friend chkButtons As System.Windows.Forms.CheckBox
    Friend chkTexts As System.Windows.Forms.CheckBox
    Friend chkSocials As System.Windows.Forms.CheckBox
    Friend picSocials As System.Windows.Forms.PictureBox
    Friend picTexts As System.Windows.Forms.PictureBox
    Friend picButtons As System.Windows.Forms.PictureBox
    Friend picImages As System.Windows.Forms.PictureBox
    Friend picBlocks As System.Windows.Forms.PictureBox
    Friend cboDuplicates As System.Windows.Forms.ComboBox
    Friend lblDuplicates As System.Windows.Forms.Label
    Friend picLogo As System.Windows.Forms.PictureBox
    Friend lblLogo As System.Windows.Forms.Label
    Friend sfdSave As System.Windows.Forms.SaveFileDialog
    Friend lblCountBlocks As System.Windows.Forms.Label
    Friend lblCountImages As System.Windows.Forms.Label
    Friend lblCountButtons As System.Windows.Forms.Label
    Friend lblCountTexts As System.Windows.Forms.Label
    Friend lblCountSocials As System.Windows.Forms.Label
    Friend lblProgress As System.Windows.Forms.Label
    Friend bgwMain As System.ComponentModel.BackgroundWorker
    Friend lblProgressDraw As System.Windows.Forms.Label
End Class
