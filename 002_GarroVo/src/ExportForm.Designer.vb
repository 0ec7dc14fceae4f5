<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents FileHtmlTitleLabel As System.Windows.Forms.Label
    Friend WithEvents FileHtmlDescLabel As System.Windows.Forms.Label
    Friend WithEvents FileHtmlPicture As System.Windows.Forms.PictureBox
    Friend sfdSave As SaveFileDialog
    Friend lblExport As Label
    Friend WithEvents MainWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ExportProgressLabel As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend tlpPositionLocalFile As System.Windows.Forms.TableLayoutPanel
    Friend tlpPositionExport As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FileHtmlPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FileEmlTitleLabel As System.Windows.Forms.Label
    Friend WithEvents FileEmlDescLabel As System.Windows.Forms.Label
    Friend WithEvents FileEmlPicture As System.Windows.Forms.PictureBox
    Friend WithEvents FileEmlPanel As TableLayoutPanel
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend chkOpenFile As CheckBox
    Friend chkOpenFolder As CheckBox
    Friend WithEvents ImagesLocalDescLabel As Label
    Friend lblGroupImages As System.Windows.Forms.Label
    Friend lblGroupFileType As Label
    Friend WithEvents ImagesLocalPanel As TableLayoutPanel
    Friend WithEvents ImagesLocalPicture As PictureBox
    Friend WithEvents ImagesLocalLabel As Label
    Friend WithEvents ImagesCloudDescLabel As Label
    Friend WithEvents ImagesCloudPanel As TableLayoutPanel
    Friend WithEvents ImagesCloudPicture As PictureBox
    Friend WithEvents ImagesCloudLabel As Label
    Friend WithEvents ReportProgressLabel As Label
    Friend tlpCompression As System.Windows.Forms.TableLayoutPanel
    Friend lblReportLocalImagesValue As System.Windows.Forms.Label
    Friend lblReportHtmlSizeValue As System.Windows.Forms.Label
    Friend lblGroupReportTitle As System.Windows.Forms.Label
    Friend WithEvents BackLabel As System.Windows.Forms.Label
    Friend lblReportHtmlSize As System.Windows.Forms.Label
    Friend lblReportLocalImages As System.Windows.Forms.Label
    Friend lblReportTotalSize As System.Windows.Forms.Label
    Friend lblReportResult As System.Windows.Forms.Label
    Friend picReportIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ReportWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ReportProgressPicture As System.Windows.Forms.PictureBox
    Friend WithEvents PngOptimizationLabel As System.Windows.Forms.Label
    Friend WithEvents ReportWeightTitleLabel As System.Windows.Forms.Label
    Friend WithEvents PngOptimizationCombo As System.Windows.Forms.ComboBox
    Friend lblJpegCompression As System.Windows.Forms.Label
    Friend lblReportJpeg As System.Windows.Forms.Label
    Friend WithEvents ReportJpegLabel As System.Windows.Forms.Label
    Friend WithEvents ReportPngLabel As System.Windows.Forms.Label
    Friend WithEvents ReportRefreshLink As PlainColorLabel
    Friend WithEvents ToolTipMain As ToolTip
    Friend WithEvents JpgCompressionSlider As AutoScrollTrackBar
    Friend WithEvents ReportSelectPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ReportRemoteImagesValueLabel As Label
    Friend WithEvents ReportRemoteImagesLabel As Label
    Friend WithEvents LogoPicture As PictureBox
    Friend WithEvents CopyToClipboardCheck As CheckBox
    Friend WithEvents UseImageFolderCheck As CheckBox
    Friend WithEvents OptionsGroupLabel As Label
    Friend WithEvents LogoLabel As Label
    Friend WithEvents EmailPanel As TableLayoutPanel
    Friend WithEvents EmailInstructionsLabel As Label
    Friend WithEvents EmailInput As CueBannerTextBox
    Friend WithEvents EmailWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ForceImageUploadCheck As System.Windows.Forms.CheckBox
    Friend WithEvents EmailGroupLabel As System.Windows.Forms.Label
    Friend WithEvents GmailWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents EmailContainerPanel As System.Windows.Forms.Panel
    Friend WithEvents GmailButtonPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GmailLogLabel As System.Windows.Forms.Label
    Friend WithEvents GmailCancelLabel As System.Windows.Forms.Label
    Friend WithEvents GmailLogoutLabel As System.Windows.Forms.Label
    Friend WithEvents GmailUserIconLabel As System.Windows.Forms.Label
    Friend WithEvents GmailAccountLabel As System.Windows.Forms.Label
    Friend WithEvents CheckLinksLink As PlainColorLabel
End Class
