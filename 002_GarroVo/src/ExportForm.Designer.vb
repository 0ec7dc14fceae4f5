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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        tlpMain = New TableLayoutPanel : pnlLeft = New Panel : picWatermark = New PictureBox
        tlpTop = New TableLayoutPanel : lblTitle = New Label : picHelp = New PictureBox : picTitleClose = New PictureBox
        tlpPositionLocalFile = New TableLayoutPanel : lblGroupFileType = New Label : lblGroupImages = New Label
        FileHtmlPanel = New TableLayoutPanel : FileHtmlPicture = New PictureBox : FileHtmlTitleLabel = New Label : FileHtmlDescLabel = New Label
        FileEmlPanel = New TableLayoutPanel : FileEmlPicture = New PictureBox : FileEmlTitleLabel = New Label : FileEmlDescLabel = New Label
        ImagesLocalPanel = New TableLayoutPanel : ImagesLocalPicture = New PictureBox : ImagesLocalLabel = New Label : ImagesLocalDescLabel = New Label
        ImagesCloudPanel = New TableLayoutPanel : ImagesCloudPicture = New PictureBox : ImagesCloudLabel = New Label : ImagesCloudDescLabel = New Label
        OptionsGroupLabel = New Label : UseImageFolderCheck = New CheckBox : CopyToClipboardCheck = New CheckBox : ForceImageUploadCheck = New CheckBox
        tlpCompression = New TableLayoutPanel : lblGroupReportTitle = New Label : ReportWeightTitleLabel = New Label
        lblJpegCompression = New Label : JpgCompressionSlider = New AutoScrollTrackBar : PngOptimizationLabel = New Label : PngOptimizationCombo = New ComboBox
        ReportSelectPanel = New TableLayoutPanel : lblReportHtmlSize = New Label : lblReportHtmlSizeValue = New Label
        lblReportLocalImages = New Label : lblReportLocalImagesValue = New Label : ReportRemoteImagesLabel = New Label : ReportRemoteImagesValueLabel = New Label
        lblReportJpeg = New Label : ReportJpegLabel = New Label : ReportPngLabel = New Label : lblReportTotalSize = New Label
        lblReportResult = New Label : picReportIcon = New PictureBox : ReportProgressLabel = New Label : ReportProgressPicture = New PictureBox
        ReportRefreshLink = New PlainColorLabel : CheckLinksLink = New PlainColorLabel
        tlpPositionExport = New TableLayoutPanel : ExportProgressLabel = New Label : LogoPicture = New PictureBox : LogoLabel = New Label
        EmailContainerPanel = New Panel : EmailGroupLabel = New Label : EmailPanel = New TableLayoutPanel : EmailInstructionsLabel = New Label : EmailInput = New CueBannerTextBox
        GmailButtonPanel = New TableLayoutPanel : GmailUserIconLabel = New Label : GmailAccountLabel = New Label : GmailLogoutLabel = New Label : GmailCancelLabel = New Label : GmailLogLabel = New Label
        tlpBottom = New TableLayoutPanel : BackLabel = New Label : chkOpenFile = New CheckBox : chkOpenFolder = New CheckBox : lblExport = New Label
        sfdSave = New SaveFileDialog : ToolTipMain = New ToolTip(components)
        MainWorker = New System.ComponentModel.BackgroundWorker : ReportWorker = New System.ComponentModel.BackgroundWorker
        EmailWorker = New System.ComponentModel.BackgroundWorker : GmailWorker = New System.ComponentModel.BackgroundWorker
        SuspendLayout()
        MainWorker.WorkerReportsProgress = True
        ' tlpMain: the left band; the title; one panel a step (file type, compression and report, e-mail, export); the bottom row
        tlpMain.Dock = DockStyle.Fill
        tlpMain.ColumnCount = 2
        tlpMain.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120.0F))
        tlpMain.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        tlpMain.RowCount = 7
        tlpMain.RowStyles.Add(New RowStyle(SizeType.Absolute, 32.0F))
        For i As Integer = 1 To 4
            tlpMain.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Next
        tlpMain.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        tlpMain.RowStyles.Add(New RowStyle(SizeType.Absolute, 46.0F))
        tlpMain.Controls.Add(pnlLeft, 0, 0)
        tlpMain.SetRowSpan(pnlLeft, 7)
        tlpMain.Controls.Add(tlpTop, 1, 0)
        tlpMain.Controls.Add(tlpPositionLocalFile, 1, 1)
        tlpMain.Controls.Add(tlpCompression, 1, 2)
        tlpMain.Controls.Add(EmailContainerPanel, 1, 3)
        tlpMain.Controls.Add(tlpPositionExport, 1, 4)
        tlpMain.Controls.Add(tlpBottom, 1, 6)
        pnlLeft.Dock = DockStyle.Fill
        pnlLeft.Margin = New Padding(0)
        pnlLeft.Controls.Add(picWatermark)
        picWatermark.Dock = DockStyle.Bottom
        picWatermark.Size = New Size(120, 79)
        ' tlpTop: title, help and close
        tlpTop.Dock = DockStyle.Fill
        tlpTop.ColumnCount = 3
        tlpTop.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        tlpTop.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpTop.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpTop.Controls.Add(lblTitle, 0, 0)
        tlpTop.Controls.Add(picHelp, 1, 0)
        tlpTop.Controls.Add(picTitleClose, 2, 0)
        lblTitle.Dock = DockStyle.Fill
        lblTitle.TextAlign = ContentAlignment.MiddleLeft
        lblTitle.Text = "Export"
        picHelp.Size = New Size(24, 24)
        picTitleClose.Size = New Size(24, 24)
        ' tlpPositionLocalFile: the file type, where the images go, the options
        SetChoicePanel(FileHtmlPanel, FileHtmlPicture, FileHtmlTitleLabel, FileHtmlDescLabel, "HTML page", "The newsletter and its images as files")
        SetChoicePanel(FileEmlPanel, FileEmlPicture, FileEmlTitleLabel, FileEmlDescLabel, "E-mail message (.eml)", "One file with the images inside")
        SetChoicePanel(ImagesLocalPanel, ImagesLocalPicture, ImagesLocalLabel, ImagesLocalDescLabel, "Local images", "The images are saved with the export")
        SetChoicePanel(ImagesCloudPanel, ImagesCloudPicture, ImagesCloudLabel, ImagesCloudDescLabel, "Images on the web", "The images are uploaded and linked")
        lblGroupFileType.Text = "File type"
        lblGroupImages.Text = "Images"
        OptionsGroupLabel.Text = "Options"
        UseImageFolderCheck.Text = "Images in a folder of their own"
        CopyToClipboardCheck.Text = "Copy the HTML to the clipboard"
        ForceImageUploadCheck.Text = "Upload the images again"
        AddStack(tlpPositionLocalFile, lblGroupFileType, FileHtmlPanel, FileEmlPanel, lblGroupImages, ImagesLocalPanel, ImagesCloudPanel, OptionsGroupLabel, UseImageFolderCheck, CopyToClipboardCheck, ForceImageUploadCheck)
        ' tlpCompression: image compression and the report of the export's weight
        lblGroupReportTitle.Text = "Report"
        ReportWeightTitleLabel.Text = "Weight of the newsletter"
        lblJpegCompression.Text = "JPEG quality"
        JpgCompressionSlider.Minimum = 10
        JpgCompressionSlider.Maximum = 100
        JpgCompressionSlider.TickFrequency = 10
        JpgCompressionSlider.Width = 240
        PngOptimizationLabel.Text = "PNG images"
        PngOptimizationCombo.DropDownStyle = ComboBoxStyle.DropDownList
        PngOptimizationCombo.Items.AddRange(New Object() {"PNG 24 bit", "PNG 8 bit"})
        lblReportHtmlSize.Text = "HTML"
        lblReportLocalImages.Text = "Local images"
        ReportRemoteImagesLabel.Text = "Web images"
        lblReportJpeg.Text = "JPEG / PNG"
        ReportSelectPanel.AutoSize = True
        ReportSelectPanel.ColumnCount = 2
        ReportSelectPanel.Controls.Add(lblReportHtmlSize, 0, 0) : ReportSelectPanel.Controls.Add(lblReportHtmlSizeValue, 1, 0)
        ReportSelectPanel.Controls.Add(lblReportLocalImages, 0, 1) : ReportSelectPanel.Controls.Add(lblReportLocalImagesValue, 1, 1)
        ReportSelectPanel.Controls.Add(ReportRemoteImagesLabel, 0, 2) : ReportSelectPanel.Controls.Add(ReportRemoteImagesValueLabel, 1, 2)
        ReportSelectPanel.Controls.Add(lblReportJpeg, 0, 3) : ReportSelectPanel.Controls.Add(ReportJpegLabel, 1, 3)
        ReportSelectPanel.Controls.Add(ReportPngLabel, 1, 4)
        ReportSelectPanel.Controls.Add(lblReportTotalSize, 0, 5)
        ReportSelectPanel.SetColumnSpan(lblReportTotalSize, 2)
        For Each oLabel As Control In ReportSelectPanel.Controls
            CType(oLabel, Label).AutoSize = True
        Next
        ReportRefreshLink.Text = "Refresh"
        CheckLinksLink.Text = "Check the links"
        AddStack(tlpCompression, lblGroupReportTitle, lblJpegCompression, JpgCompressionSlider, PngOptimizationLabel, PngOptimizationCombo, ReportWeightTitleLabel, ReportSelectPanel, ReportProgressPicture, ReportProgressLabel, picReportIcon, lblReportResult, ReportRefreshLink, CheckLinksLink)
        ' EmailContainerPanel: the address a test mail goes to, or the Gmail account
        EmailGroupLabel.Text = "E-mail"
        EmailInstructionsLabel.Text = "Send the newsletter to this address:"
        EmailInput.Width = 300
        AddStack(EmailPanel, EmailInstructionsLabel, EmailInput)
        GmailLogoutLabel.Text = "Sign out"
        GmailCancelLabel.Text = "Cancel"
        AddStack(GmailButtonPanel, GmailUserIconLabel, GmailAccountLabel, GmailLogLabel, GmailLogoutLabel, GmailCancelLabel)
        EmailContainerPanel.AutoSize = True
        EmailContainerPanel.Dock = DockStyle.Fill
        EmailPanel.Dock = DockStyle.Top
        GmailButtonPanel.Dock = DockStyle.Top
        EmailGroupLabel.AutoSize = True
        EmailGroupLabel.Dock = DockStyle.Top
        EmailContainerPanel.Controls.Add(GmailButtonPanel)
        EmailContainerPanel.Controls.Add(EmailPanel)
        EmailContainerPanel.Controls.Add(EmailGroupLabel)
        ' tlpPositionExport: the progress of the export
        AddStack(tlpPositionExport, LogoPicture, LogoLabel, ExportProgressLabel)
        ' tlpBottom: back, what to open after the export, next/export
        tlpBottom.Dock = DockStyle.Fill
        tlpBottom.ColumnCount = 5
        tlpBottom.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpBottom.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        tlpBottom.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpBottom.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpBottom.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpBottom.Controls.Add(BackLabel, 0, 0)
        tlpBottom.Controls.Add(chkOpenFile, 2, 0)
        tlpBottom.Controls.Add(chkOpenFolder, 3, 0)
        tlpBottom.Controls.Add(lblExport, 4, 0)
        BackLabel.AutoSize = True
        BackLabel.Cursor = Cursors.Hand
        BackLabel.Text = "< Back"
        chkOpenFile.AutoSize = True
        chkOpenFile.Text = "Open the file"
        chkOpenFolder.AutoSize = True
        chkOpenFolder.Text = "Open the folder"
        lblExport.AutoSize = True
        lblExport.Cursor = Cursors.Hand
        lblExport.Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)
        lblExport.Text = "Next >"
        ' ExportForm
        ClientSize = New Size(760, 600)
        Controls.Add(tlpMain)
        FormBorderStyle = FormBorderStyle.None
        KeyPreview = True
        Name = "ExportForm"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ResumeLayout(False)
    End Sub

    ''' <summary>One choice of a step: its picture, its title and what it does.</summary>
    Private Shared Sub SetChoicePanel(ByVal oPanel As TableLayoutPanel, ByVal oPicture As PictureBox, ByVal oTitle As Label, ByVal oDesc As Label, ByVal sTitle As String, ByVal sDesc As String)
        oPanel.AutoSize = True
        oPanel.ColumnCount = 2
        oPanel.Cursor = Cursors.Hand
        oPicture.Size = New Size(32, 32)
        oTitle.AutoSize = True
        oTitle.Text = sTitle
        oTitle.Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)
        oDesc.AutoSize = True
        oDesc.Text = sDesc
        oPanel.Controls.Add(oPicture, 0, 0)
        oPanel.SetRowSpan(oPicture, 2)
        oPanel.Controls.Add(oTitle, 1, 0)
        oPanel.Controls.Add(oDesc, 1, 1)
    End Sub

    ''' <summary>The controls one under the other.</summary>
    Private Shared Sub AddStack(ByVal oPanel As TableLayoutPanel, ByVal ParamArray aControls As Control())
        oPanel.AutoSize = True
        oPanel.Dock = DockStyle.Fill
        oPanel.ColumnCount = 1
        For i As Integer = 0 To aControls.Length - 1
            If TypeOf aControls(i) Is Label Then CType(aControls(i), Label).AutoSize = True
            If TypeOf aControls(i) Is CheckBox Then CType(aControls(i), CheckBox).AutoSize = True
            oPanel.Controls.Add(aControls(i), 0, i)
        Next
    End Sub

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
