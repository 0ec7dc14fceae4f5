Partial Class frmExportQuameRia
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportQuameRia))
        Me.NextPictureBox = New System.Windows.Forms.PictureBox()
        Me.CredentialsImage = New System.Windows.Forms.PictureBox()
        Me.StepPictureBox = New System.Windows.Forms.PictureBox()
        Me.BannerLabel = New System.Windows.Forms.Label()
        Me.HeaderLabel2 = New System.Windows.Forms.Label()
        Me.HelpLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.LoginStatusLabel1 = New System.Windows.Forms.Label()
        Me.LoginStatusLabel2 = New System.Windows.Forms.Label()
        Me.ExportWorker = New System.ComponentModel.BackgroundWorker()
        Me.CampaignMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.AutoResponderMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.LogoBox = New System.Windows.Forms.PictureBox()
        Me.ReportHtmlValueLabel1 = New System.Windows.Forms.Label()
        Me.ReportTotalValueLabel1 = New System.Windows.Forms.Label()
        Me.ThumbnailPictureBox = New System.Windows.Forms.PictureBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.IconPictureBox = New System.Windows.Forms.PictureBox()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.PreviewPictureBox = New System.Windows.Forms.PictureBox()
        Me.SubtitleLabel = New System.Windows.Forms.Label()
        Me.ClosePictureBox = New System.Windows.Forms.PictureBox()
        Me.FooterLabel = New System.Windows.Forms.Label()
        Me.SiteExportLabel = New msplugin.ExportLabel()
        Me.CredentialsExportLabel = New msplugin.ExportLabel()
        Me.ContentPanel2 = New System.Windows.Forms.Panel()
        Me.LoginIcon = New System.Windows.Forms.PictureBox()
        Me.HeaderLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.LoginImage1 = New System.Windows.Forms.PictureBox()
        Me.LoginImage2 = New System.Windows.Forms.PictureBox()
        Me.LoginHintLabel = New System.Windows.Forms.Label()
        Me.LoginLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CredentialsFormPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ExportStatusLabel = New msplugin.ExportLabel()
        Me.TopPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.MiddlePanel = New System.Windows.Forms.TableLayoutPanel()
        Me.BottomPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ContentPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ActionPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.CredentialsPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ReportIcon1 = New System.Windows.Forms.PictureBox()
        Me.PositionLoginPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.CredentialsHintLabel = New System.Windows.Forms.Label()
        Me.LoginInfoLink = New System.Windows.Forms.LinkLabel()
        Me.UsernameLabel = New System.Windows.Forms.Label()
        Me.PasswordPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.LoginUsernameBox = New System.Windows.Forms.TextBox()
        Me.ServerLabel = New System.Windows.Forms.Label()
        Me.LoginPasswordBox = New System.Windows.Forms.TextBox()
        Me.RememberCheckBox = New System.Windows.Forms.CheckBox()
        Me.ButtonPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.FooterLabel2 = New System.Windows.Forms.Label()
        Me.LoginLink = New System.Windows.Forms.LinkLabel()
        Me.LoginProgressLabel = New System.Windows.Forms.Label()
        Me.CredentialsLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.BackPictureBox = New System.Windows.Forms.PictureBox()
        Me.ReportImagesValueLabel1 = New System.Windows.Forms.Label()
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.RefreshWorker = New System.ComponentModel.BackgroundWorker()
        Me.ProgressLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.ImageSizeLabel = New System.Windows.Forms.Label()
        Me.HtmlSizeLabel = New System.Windows.Forms.Label()
        Me.ReportRefreshLabel1 = New System.Windows.Forms.Label()
        Me.ReportTitleLabel1 = New System.Windows.Forms.Label()
        Me.ReportProgress1Label = New System.Windows.Forms.Label()
        Me.Compression1Picture = New System.Windows.Forms.PictureBox()
        Me.ReportHtmlSizeLabel1 = New System.Windows.Forms.Label()
        Me.ReportResultLabel1 = New System.Windows.Forms.Label()
        Me.CountLabel = New System.Windows.Forms.Label()
        Me.ReportJpegLabel1 = New System.Windows.Forms.Label()
        Me.ReportPngLabel1 = New System.Windows.Forms.Label()
        Me.ReportPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ReportThumbnail1 = New System.Windows.Forms.PictureBox()
        Me.ReportSizeLabel1 = New System.Windows.Forms.Label()
        Me.JpegCompression1Combo = New System.Windows.Forms.ComboBox()
        Me.LoadingPictureBox = New System.Windows.Forms.PictureBox()
        Me.Compression2Panel = New System.Windows.Forms.TableLayoutPanel()
        Me.ReportSelect2Panel = New System.Windows.Forms.TableLayoutPanel()
        Me.PngOptimization2Label = New System.Windows.Forms.Label()
        Me.PngOptimization2Combo = New System.Windows.Forms.ComboBox()
        Me.ReportIcon2Picture = New System.Windows.Forms.PictureBox()
        Me.JpegCompression2Label = New System.Windows.Forms.Label()
        Me.ReportJpeg2Label = New System.Windows.Forms.Label()
        Me.ReportPng2Label = New System.Windows.Forms.Label()
        Me.ReportRefresh2Label = New System.Windows.Forms.Label()
        Me.JpgCompression2Trackbar = New DoubleBufferedTrackbar()
        Me.ReportWeightTitle2Label = New System.Windows.Forms.Label()
        Me.ReportImagesValue2Label = New System.Windows.Forms.Label()
        Me.ReportHtmlSizeValue2Label = New System.Windows.Forms.Label()
        Me.ReportTitle2Label = New System.Windows.Forms.Label()
        Me.ReportProgress2Label = New System.Windows.Forms.Label()
        Me.Compression2Picture = New System.Windows.Forms.PictureBox()
        Me.ReportHtmlSize2Label = New System.Windows.Forms.Label()
        Me.ReportImages2Label = New System.Windows.Forms.Label()
        Me.ReportTotalSize2Label = New System.Windows.Forms.Label()
        Me.ReportResult2Label = New System.Windows.Forms.Label()
        Me.MainToolTip = New System.Windows.Forms.ToolTip(Me._components)
        CType(Me.NextPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CredentialsImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StepPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThumbnailPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IconPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PreviewPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClosePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContentPanel2.SuspendLayout()
        CType(Me.LoginIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HeaderLayout.SuspendLayout()
        CType(Me.LoginImage1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LoginImage2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LoginLayoutPanel1.SuspendLayout()
        Me.CredentialsFormPanel.SuspendLayout()
        Me.TopPanel.SuspendLayout()
        Me.MiddlePanel.SuspendLayout()
        Me.BottomPanel.SuspendLayout()
        Me.ContentPanel.SuspendLayout()
        Me.ActionPanel.SuspendLayout()
        Me.CredentialsPanel.SuspendLayout()
        CType(Me.ReportIcon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PositionLoginPanel.SuspendLayout()
        Me.PasswordPanel.SuspendLayout()
        Me.ButtonPanel.SuspendLayout()
        Me.CredentialsLayoutPanel.SuspendLayout()
        CType(Me.BackPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ProgressLayout.SuspendLayout()
        CType(Me.Compression1Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReportPanel1.SuspendLayout()
        CType(Me.ReportThumbnail1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LoadingPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Compression2Panel.SuspendLayout()
        Me.ReportSelect2Panel.SuspendLayout()
        CType(Me.ReportIcon2Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JpgCompression2Trackbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Compression2Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NextPictureBox
        '
        Me.NextPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NextPictureBox.Location = New System.Drawing.Point(48, 20)
        Me.NextPictureBox.Margin = New System.Windows.Forms.Padding(0, 20, 43, 3)
        Me.NextPictureBox.Name = "NextPictureBox"
        Me.NextPictureBox.Size = New System.Drawing.Size(185, 50)
        Me.NextPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.NextPictureBox.TabIndex = 4
        Me.NextPictureBox.TabStop = False
        '
        'CredentialsImage
        '
        Me.CredentialsImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CredentialsImage.Location = New System.Drawing.Point(261, 99)
        Me.CredentialsImage.Name = "CredentialsImage"
        Me.CredentialsImage.Size = New System.Drawing.Size(252, 54)
        Me.CredentialsImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.CredentialsImage.TabIndex = 7
        Me.CredentialsImage.TabStop = False
        '
        'StepPictureBox
        '
        Me.TopPanel.SetColumnSpan(Me.StepPictureBox, 2)
        Me.StepPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.StepPictureBox.Location = New System.Drawing.Point(43, 20)
        Me.StepPictureBox.Margin = New System.Windows.Forms.Padding(43, 20, 43, 3)
        Me.StepPictureBox.Name = "StepPictureBox"
        Me.StepPictureBox.Size = New System.Drawing.Size(185, 50)
        Me.StepPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.StepPictureBox.TabIndex = 5
        Me.StepPictureBox.TabStop = False
        '
        'BannerLabel
        '
        Me.BannerLabel.AutoSize = True
        Me.BannerLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BannerLabel.Location = New System.Drawing.Point(17, 260)
        Me.BannerLabel.Margin = New System.Windows.Forms.Padding(17)
        Me.BannerLabel.Name = "BannerLabel"
        Me.BannerLabel.Size = New System.Drawing.Size(482, 77)
        Me.BannerLabel.TabIndex = 1
        '
        'HeaderLabel2
        '
        Me.HeaderLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderLabel2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.HeaderLabel2.Location = New System.Drawing.Point(17, 199)
        Me.HeaderLabel2.Margin = New System.Windows.Forms.Padding(17, 0, 17, 0)
        Me.HeaderLabel2.Name = "HeaderLabel2"
        Me.HeaderLabel2.Size = New System.Drawing.Size(482, 44)
        Me.HeaderLabel2.TabIndex = 0
        Me.HeaderLabel2.Text = "The export is now complete. Thank you for using MailChimp!"
        Me.HeaderLabel2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.HeaderLabel2.UseMnemonic = False
        '
        'HelpLinkLabel
        '
        Me.HelpLinkLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpLinkLabel.LinkColor = System.Drawing.SystemColors.ControlText
        Me.HelpLinkLabel.Location = New System.Drawing.Point(43, 259)
        Me.HelpLinkLabel.Margin = New System.Windows.Forms.Padding(43, 8, 43, 8)
        Me.HelpLinkLabel.Name = "HelpLinkLabel"
        Me.HelpLinkLabel.Size = New System.Drawing.Size(430, 16)
        Me.HelpLinkLabel.TabIndex = 3
        Me.HelpLinkLabel.TabStop = True
        Me.HelpLinkLabel.Text = "http://mailchimp.com"
        Me.HelpLinkLabel.UseMnemonic = False
        '
        'LoginStatusLabel1
        '
        Me.LoginStatusLabel1.AutoSize = True
        Me.LoginStatusLabel1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoginStatusLabel1.Location = New System.Drawing.Point(43, 227)
        Me.LoginStatusLabel1.Margin = New System.Windows.Forms.Padding(43, 8, 43, 8)
        Me.LoginStatusLabel1.Name = "LoginStatusLabel1"
        Me.LoginStatusLabel1.Size = New System.Drawing.Size(112, 16)
        Me.LoginStatusLabel1.TabIndex = 2
        Me.LoginStatusLabel1.Text = "Learn more here:"
        Me.LoginStatusLabel1.UseMnemonic = False
        '
        'LoginStatusLabel2
        '
        Me.LoginStatusLabel2.AutoSize = True
        Me.LoginStatusLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginStatusLabel2.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoginStatusLabel2.Location = New System.Drawing.Point(43, 142)
        Me.LoginStatusLabel2.Margin = New System.Windows.Forms.Padding(43, 0, 43, 8)
        Me.LoginStatusLabel2.Name = "LoginStatusLabel2"
        Me.LoginStatusLabel2.Size = New System.Drawing.Size(430, 69)
        Me.LoginStatusLabel2.TabIndex = 1
        Me.LoginStatusLabel2.Text = "All of your contacts have been successfully exported from MailChimp and imported i" & _
            "nto newsletter2go."
        Me.LoginStatusLabel2.UseMnemonic = False
        '
        'ExportWorker
        '
        Me.ExportWorker.WorkerReportsProgress = True
        Me.ExportWorker.WorkerSupportsCancellation = True
        '
        'CampaignMenu
        '
        Me.CampaignMenu.AllowMerge = False
        Me.CampaignMenu.BackColor = System.Drawing.Color.Transparent
        Me.CampaignMenu.Name = "cms"
        Me.CampaignMenu.ShowImageMargin = False
        Me.CampaignMenu.Size = New System.Drawing.Size(36, 4)
        '
        'AutoResponderMenu
        '
        Me.AutoResponderMenu.AllowMerge = False
        Me.AutoResponderMenu.BackColor = System.Drawing.Color.White
        Me.AutoResponderMenu.Name = "cms"
        Me.AutoResponderMenu.ShowImageMargin = False
        Me.AutoResponderMenu.Size = New System.Drawing.Size(36, 4)
        '
        'LogoBox
        '
        Me.LogoBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogoBox.Location = New System.Drawing.Point(3, 99)
        Me.LogoBox.Name = "LogoBox"
        Me.LogoBox.Size = New System.Drawing.Size(252, 54)
        Me.LogoBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.LogoBox.TabIndex = 0
        Me.LogoBox.TabStop = False
        '
        'ReportHtmlValueLabel1
        '
        Me.ReportHtmlValueLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportHtmlValueLabel1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportHtmlValueLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.ReportHtmlValueLabel1.Location = New System.Drawing.Point(3, 156)
        Me.ReportHtmlValueLabel1.Name = "ReportHtmlValueLabel1"
        Me.ReportHtmlValueLabel1.Size = New System.Drawing.Size(252, 26)
        Me.ReportHtmlValueLabel1.TabIndex = 0
        Me.ReportHtmlValueLabel1.Text = "MailChimp"
        Me.ReportHtmlValueLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ReportTotalValueLabel1
        '
        Me.ReportTotalValueLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportTotalValueLabel1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportTotalValueLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.ReportTotalValueLabel1.Location = New System.Drawing.Point(261, 156)
        Me.ReportTotalValueLabel1.Name = "ReportTotalValueLabel1"
        Me.ReportTotalValueLabel1.Size = New System.Drawing.Size(252, 26)
        Me.ReportTotalValueLabel1.TabIndex = 1
        Me.ReportTotalValueLabel1.Text = "newsletter2go"
        Me.ReportTotalValueLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ThumbnailPictureBox
        '
        Me.ThumbnailPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ThumbnailPictureBox.Location = New System.Drawing.Point(8, 12)
        Me.ThumbnailPictureBox.Margin = New System.Windows.Forms.Padding(8, 12, 8, 0)
        Me.ThumbnailPictureBox.Name = "ThumbnailPictureBox"
        Me.ThumbnailPictureBox.Size = New System.Drawing.Size(21, 21)
        Me.ThumbnailPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ThumbnailPictureBox.TabIndex = 9
        Me.ThumbnailPictureBox.TabStop = False
        '
        'TitleLabel
        '
        Me.TitleLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(40, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(157, 44)
        Me.TitleLabel.TabIndex = 0
        Me.TitleLabel.Text = "Export to PDF"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TitleLabel.UseMnemonic = False
        '
        'IconPictureBox
        '
        Me.IconPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IconPictureBox.Location = New System.Drawing.Point(8, 12)
        Me.IconPictureBox.Margin = New System.Windows.Forms.Padding(8, 12, 8, 0)
        Me.IconPictureBox.Name = "IconPictureBox"
        Me.IconPictureBox.Size = New System.Drawing.Size(21, 21)
        Me.IconPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.IconPictureBox.TabIndex = 11
        Me.IconPictureBox.TabStop = False
        '
        'HeaderLabel
        '
        Me.HeaderLabel.BackColor = System.Drawing.Color.Transparent
        Me.HeaderLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HeaderLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderLabel.Location = New System.Drawing.Point(40, 0)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Size = New System.Drawing.Size(157, 44)
        Me.HeaderLabel.TabIndex = 0
        Me.HeaderLabel.Text = "Export to Excel"
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.HeaderLabel.UseMnemonic = False
        '
        'PreviewPictureBox
        '
        Me.PreviewPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PreviewPictureBox.Location = New System.Drawing.Point(8, 12)
        Me.PreviewPictureBox.Margin = New System.Windows.Forms.Padding(8, 12, 8, 0)
        Me.PreviewPictureBox.Name = "PreviewPictureBox"
        Me.PreviewPictureBox.Size = New System.Drawing.Size(21, 21)
        Me.PreviewPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PreviewPictureBox.TabIndex = 14
        Me.PreviewPictureBox.TabStop = False
        '
        'SubtitleLabel
        '
        Me.SubtitleLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SubtitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SubtitleLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubtitleLabel.Location = New System.Drawing.Point(40, 0)
        Me.SubtitleLabel.Name = "SubtitleLabel"
        Me.SubtitleLabel.Size = New System.Drawing.Size(157, 44)
        Me.SubtitleLabel.TabIndex = 0
        Me.SubtitleLabel.Text = "Export to PDF"
        Me.SubtitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SubtitleLabel.UseMnemonic = False
        '
        'ClosePictureBox
        '
        Me.ClosePictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ClosePictureBox.Location = New System.Drawing.Point(8, 12)
        Me.ClosePictureBox.Margin = New System.Windows.Forms.Padding(8, 12, 8, 0)
        Me.ClosePictureBox.Name = "ClosePictureBox"
        Me.ClosePictureBox.Size = New System.Drawing.Size(21, 21)
        Me.ClosePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ClosePictureBox.TabIndex = 15
        Me.ClosePictureBox.TabStop = False
        '
        'FooterLabel
        '
        Me.FooterLabel.BackColor = System.Drawing.Color.Transparent
        Me.FooterLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FooterLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FooterLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FooterLabel.Location = New System.Drawing.Point(40, 0)
        Me.FooterLabel.Name = "FooterLabel"
        Me.FooterLabel.Size = New System.Drawing.Size(157, 44)
        Me.FooterLabel.TabIndex = 0
        Me.FooterLabel.Text = "Export to Excel"
        Me.FooterLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FooterLabel.UseMnemonic = False
        '
        'SiteExportLabel
        '
        Me.SiteExportLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SiteExportLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.SiteExportLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SiteExportLabel.EnableUseGreen = False
        Me.SiteExportLabel.ForeColor = System.Drawing.Color.White
        Me.SiteExportLabel.Location = New System.Drawing.Point(420, 6)
        Me.SiteExportLabel.Margin = New System.Windows.Forms.Padding(3, 6, 16, 9)
        Me.SiteExportLabel.MinimumSize = New System.Drawing.Size(86, 23)
        Me.SiteExportLabel.Name = "SiteExportLabel"
        Me.SiteExportLabel.Size = New System.Drawing.Size(86, 23)
        Me.SiteExportLabel.TabIndex = 2
        Me.SiteExportLabel.Text = "Back"
        Me.SiteExportLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CredentialsExportLabel
        '
        Me.CredentialsExportLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.CredentialsExportLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CredentialsExportLabel.EnableUseGreen = False
        Me.CredentialsExportLabel.ForeColor = System.Drawing.Color.White
        Me.CredentialsExportLabel.Location = New System.Drawing.Point(16, 6)
        Me.CredentialsExportLabel.Margin = New System.Windows.Forms.Padding(16, 6, 3, 9)
        Me.CredentialsExportLabel.MinimumSize = New System.Drawing.Size(86, 23)
        Me.CredentialsExportLabel.Name = "CredentialsExportLabel"
        Me.CredentialsExportLabel.Size = New System.Drawing.Size(86, 23)
        Me.CredentialsExportLabel.TabIndex = 0
        Me.CredentialsExportLabel.Text = "Retry"
        Me.CredentialsExportLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ContentPanel2
        '
        Me.ContentPanel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ContentPanel2.Controls.Add(Me.LoginIcon)
        Me.ContentPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentPanel2.Location = New System.Drawing.Point(0, 20)
        Me.ContentPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ContentPanel2.Name = "ContentPanel2"
        Me.LoginLayoutPanel1.SetRowSpan(Me.ContentPanel2, 2)
        Me.ContentPanel2.Size = New System.Drawing.Size(100, 405)
        Me.ContentPanel2.TabIndex = 1
        '
        'LoginIcon
        '
        Me.LoginIcon.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LoginIcon.Location = New System.Drawing.Point(0, 147)
        Me.LoginIcon.Name = "LoginIcon"
        Me.LoginIcon.Size = New System.Drawing.Size(100, 258)
        Me.LoginIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.LoginIcon.TabIndex = 0
        Me.LoginIcon.TabStop = False
        '
        'HeaderLayout
        '
        Me.HeaderLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.HeaderLayout.ColumnCount = 3
        Me.LoginLayoutPanel1.SetColumnSpan(Me.HeaderLayout, 2)
        Me.HeaderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.HeaderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.HeaderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.HeaderLayout.Controls.Add(Me.LoginImage1, 1, 0)
        Me.HeaderLayout.Controls.Add(Me.LoginImage2, 2, 0)
        Me.HeaderLayout.Controls.Add(Me.LoginHintLabel, 0, 0)
        Me.HeaderLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderLayout.Location = New System.Drawing.Point(0, 0)
        Me.HeaderLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.HeaderLayout.Name = "HeaderLayout"
        Me.HeaderLayout.RowCount = 1
        Me.HeaderLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.HeaderLayout.Size = New System.Drawing.Size(622, 20)
        Me.HeaderLayout.TabIndex = 0
        '
        'LoginImage1
        '
        Me.LoginImage1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LoginImage1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginImage1.Image = Global.quameria_ext.My.Resources.Resources.ImageAsset18
        Me.LoginImage1.Location = New System.Drawing.Point(542, 0)
        Me.LoginImage1.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.LoginImage1.Name = "LoginImage1"
        Me.LoginImage1.Size = New System.Drawing.Size(20, 20)
        Me.LoginImage1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LoginImage1.TabIndex = 1
        Me.LoginImage1.TabStop = False
        '
        'LoginImage2
        '
        Me.LoginImage2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LoginImage2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginImage2.Image = Global.quameria_ext.My.Resources.Resources.ImageAsset17
        Me.LoginImage2.Location = New System.Drawing.Point(570, 0)
        Me.LoginImage2.Margin = New System.Windows.Forms.Padding(0, 0, 12, 0)
        Me.LoginImage2.Name = "LoginImage2"
        Me.LoginImage2.Size = New System.Drawing.Size(40, 20)
        Me.LoginImage2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LoginImage2.TabIndex = 2
        Me.LoginImage2.TabStop = False
        '
        'LoginHintLabel
        '
        Me.LoginHintLabel.AutoSize = True
        Me.LoginHintLabel.BackColor = System.Drawing.Color.Transparent
        Me.LoginHintLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginHintLabel.ForeColor = System.Drawing.Color.White
        Me.LoginHintLabel.Location = New System.Drawing.Point(0, 0)
        Me.LoginHintLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.LoginHintLabel.Name = "LoginHintLabel"
        Me.LoginHintLabel.Size = New System.Drawing.Size(542, 20)
        Me.LoginHintLabel.TabIndex = 0
        Me.LoginHintLabel.Text = "Export to MailChimp"
        Me.LoginHintLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LoginHintLabel.UseMnemonic = False
        '
        'LoginLayoutPanel1
        '
        Me.LoginLayoutPanel1.AutoSize = True
        Me.LoginLayoutPanel1.ColumnCount = 2
        Me.LoginLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.LoginLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LoginLayoutPanel1.Controls.Add(Me.HeaderLayout, 0, 0)
        Me.LoginLayoutPanel1.Controls.Add(Me.ContentPanel2, 0, 1)
        Me.LoginLayoutPanel1.Controls.Add(Me.CredentialsFormPanel, 1, 2)
        Me.LoginLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.LoginLayoutPanel1.Name = "LoginLayoutPanel1"
        Me.LoginLayoutPanel1.RowCount = 3
        Me.LoginLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LoginLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LoginLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.LoginLayoutPanel1.Size = New System.Drawing.Size(622, 425)
        Me.LoginLayoutPanel1.TabIndex = 0
        '
        'CredentialsFormPanel
        '
        Me.CredentialsFormPanel.AutoSize = True
        Me.CredentialsFormPanel.ColumnCount = 3
        Me.CredentialsFormPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.CredentialsFormPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 29.50191!))
        Me.CredentialsFormPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.49809!))
        Me.CredentialsFormPanel.Controls.Add(Me.CredentialsExportLabel, 0, 0)
        Me.CredentialsFormPanel.Controls.Add(Me.SiteExportLabel, 2, 0)
        Me.CredentialsFormPanel.Controls.Add(Me.ExportStatusLabel, 1, 0)
        Me.CredentialsFormPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CredentialsFormPanel.Location = New System.Drawing.Point(100, 389)
        Me.CredentialsFormPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.CredentialsFormPanel.MinimumSize = New System.Drawing.Size(522, 38)
        Me.CredentialsFormPanel.Name = "CredentialsFormPanel"
        Me.CredentialsFormPanel.RowCount = 1
        Me.CredentialsFormPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.CredentialsFormPanel.Size = New System.Drawing.Size(522, 38)
        Me.CredentialsFormPanel.TabIndex = 2
        '
        'ExportStatusLabel
        '
        Me.ExportStatusLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExportStatusLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ExportStatusLabel.EnableUseGreen = True
        Me.ExportStatusLabel.ForeColor = System.Drawing.Color.White
        Me.ExportStatusLabel.Location = New System.Drawing.Point(325, 6)
        Me.ExportStatusLabel.Margin = New System.Windows.Forms.Padding(64, 6, 3, 9)
        Me.ExportStatusLabel.MinimumSize = New System.Drawing.Size(86, 23)
        Me.ExportStatusLabel.Name = "ExportStatusLabel"
        Me.ExportStatusLabel.Size = New System.Drawing.Size(86, 23)
        Me.ExportStatusLabel.TabIndex = 1
        Me.ExportStatusLabel.Text = "Continue"
        Me.ExportStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ExportStatusLabel.Visible = False
        '
        'TopPanel
        '
        Me.TopPanel.ColumnCount = 2
        Me.TopPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TopPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TopPanel.Controls.Add(Me.MiddlePanel, 1, 4)
        Me.TopPanel.Controls.Add(Me.BottomPanel, 0, 4)
        Me.TopPanel.Controls.Add(Me.ContentPanel, 1, 3)
        Me.TopPanel.Controls.Add(Me.StepPictureBox, 0, 0)
        Me.TopPanel.Controls.Add(Me.LogoBox, 0, 1)
        Me.TopPanel.Controls.Add(Me.CredentialsImage, 1, 1)
        Me.TopPanel.Controls.Add(Me.ReportTotalValueLabel1, 1, 2)
        Me.TopPanel.Controls.Add(Me.ReportHtmlValueLabel1, 0, 2)
        Me.TopPanel.Controls.Add(Me.ActionPanel, 0, 3)
        Me.TopPanel.Location = New System.Drawing.Point(100, 20)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.RowCount = 6
        Me.TopPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.TopPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TopPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TopPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 68.0!))
        Me.TopPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.TopPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TopPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TopPanel.Size = New System.Drawing.Size(516, 354)
        Me.TopPanel.TabIndex = 5
        Me.TopPanel.Visible = False
        '
        'MiddlePanel
        '
        Me.MiddlePanel.ColumnCount = 2
        Me.MiddlePanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.MiddlePanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MiddlePanel.Controls.Add(Me.FooterLabel, 1, 0)
        Me.MiddlePanel.Controls.Add(Me.ClosePictureBox, 0, 0)
        Me.MiddlePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MiddlePanel.Location = New System.Drawing.Point(287, 250)
        Me.MiddlePanel.Margin = New System.Windows.Forms.Padding(29, 0, 29, 11)
        Me.MiddlePanel.Name = "MiddlePanel"
        Me.MiddlePanel.RowCount = 1
        Me.MiddlePanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MiddlePanel.Size = New System.Drawing.Size(200, 44)
        Me.MiddlePanel.TabIndex = 5
        '
        'BottomPanel
        '
        Me.BottomPanel.ColumnCount = 2
        Me.BottomPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.BottomPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.BottomPanel.Controls.Add(Me.HeaderLabel, 1, 0)
        Me.BottomPanel.Controls.Add(Me.IconPictureBox, 0, 0)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BottomPanel.Location = New System.Drawing.Point(29, 250)
        Me.BottomPanel.Margin = New System.Windows.Forms.Padding(29, 0, 29, 11)
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.RowCount = 1
        Me.BottomPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.BottomPanel.Size = New System.Drawing.Size(200, 44)
        Me.BottomPanel.TabIndex = 4
        '
        'ContentPanel
        '
        Me.ContentPanel.ColumnCount = 2
        Me.ContentPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.ContentPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ContentPanel.Controls.Add(Me.SubtitleLabel, 1, 0)
        Me.ContentPanel.Controls.Add(Me.PreviewPictureBox, 0, 0)
        Me.ContentPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentPanel.Location = New System.Drawing.Point(287, 206)
        Me.ContentPanel.Margin = New System.Windows.Forms.Padding(29, 24, 29, 0)
        Me.ContentPanel.Name = "ContentPanel"
        Me.ContentPanel.RowCount = 1
        Me.ContentPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ContentPanel.Size = New System.Drawing.Size(200, 44)
        Me.ContentPanel.TabIndex = 3
        '
        'ActionPanel
        '
        Me.ActionPanel.ColumnCount = 2
        Me.ActionPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.ActionPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ActionPanel.Controls.Add(Me.TitleLabel, 1, 0)
        Me.ActionPanel.Controls.Add(Me.ThumbnailPictureBox, 0, 0)
        Me.ActionPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActionPanel.Location = New System.Drawing.Point(29, 206)
        Me.ActionPanel.Margin = New System.Windows.Forms.Padding(29, 24, 29, 0)
        Me.ActionPanel.Name = "ActionPanel"
        Me.ActionPanel.RowCount = 1
        Me.ActionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ActionPanel.Size = New System.Drawing.Size(200, 44)
        Me.ActionPanel.TabIndex = 2
        '
        'CredentialsPanel
        '
        Me.CredentialsPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CredentialsPanel.ColumnCount = 1
        Me.CredentialsPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.CredentialsPanel.Controls.Add(Me.BannerLabel, 0, 2)
        Me.CredentialsPanel.Controls.Add(Me.ReportIcon1, 0, 0)
        Me.CredentialsPanel.Controls.Add(Me.HeaderLabel2, 0, 1)
        Me.CredentialsPanel.Location = New System.Drawing.Point(100, 20)
        Me.CredentialsPanel.Name = "CredentialsPanel"
        Me.CredentialsPanel.RowCount = 3
        Me.CredentialsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 81.89301!))
        Me.CredentialsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.107!))
        Me.CredentialsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.CredentialsPanel.Size = New System.Drawing.Size(516, 354)
        Me.CredentialsPanel.TabIndex = 6
        Me.CredentialsPanel.Visible = False
        '
        'ReportIcon1
        '
        Me.ReportIcon1.Location = New System.Drawing.Point(43, 20)
        Me.ReportIcon1.Margin = New System.Windows.Forms.Padding(43, 20, 43, 3)
        Me.ReportIcon1.Name = "ReportIcon1"
        Me.ReportIcon1.Size = New System.Drawing.Size(185, 50)
        Me.ReportIcon1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ReportIcon1.TabIndex = 7
        Me.ReportIcon1.TabStop = False
        '
        'PositionLoginPanel
        '
        Me.PositionLoginPanel.ColumnCount = 4
        Me.PositionLoginPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.PositionLoginPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 58.11966!))
        Me.PositionLoginPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 41.88034!))
        Me.PositionLoginPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 46.0!))
        Me.PositionLoginPanel.Controls.Add(Me.NextPictureBox, 1, 0)
        Me.PositionLoginPanel.Controls.Add(Me.CredentialsHintLabel, 1, 1)
        Me.PositionLoginPanel.Controls.Add(Me.LoginInfoLink, 1, 2)
        Me.PositionLoginPanel.Controls.Add(Me.UsernameLabel, 1, 3)
        Me.PositionLoginPanel.Controls.Add(Me.PasswordPanel, 1, 4)
        Me.PositionLoginPanel.Controls.Add(Me.ButtonPanel, 2, 4)
        Me.PositionLoginPanel.Controls.Add(Me.LoginProgressLabel, 1, 5)
        Me.PositionLoginPanel.Location = New System.Drawing.Point(100, 20)
        Me.PositionLoginPanel.Name = "PositionLoginPanel"
        Me.PositionLoginPanel.RowCount = 6
        Me.PositionLoginPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.PositionLoginPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.PositionLoginPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.PositionLoginPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.PositionLoginPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PositionLoginPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.PositionLoginPanel.Size = New System.Drawing.Size(516, 354)
        Me.PositionLoginPanel.TabIndex = 3
        Me.PositionLoginPanel.Visible = False
        '
        'CredentialsHintLabel
        '
        Me.PositionLoginPanel.SetColumnSpan(Me.CredentialsHintLabel, 2)
        Me.CredentialsHintLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CredentialsHintLabel.Location = New System.Drawing.Point(51, 78)
        Me.CredentialsHintLabel.Name = "CredentialsHintLabel"
        Me.CredentialsHintLabel.Size = New System.Drawing.Size(415, 54)
        Me.CredentialsHintLabel.TabIndex = 0
        Me.CredentialsHintLabel.Text = "Connect to your MailChimp account."
        '
        'LoginInfoLink
        '
        Me.PositionLoginPanel.SetColumnSpan(Me.LoginInfoLink, 2)
        Me.LoginInfoLink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginInfoLink.Location = New System.Drawing.Point(51, 132)
        Me.LoginInfoLink.Name = "LoginInfoLink"
        Me.LoginInfoLink.Size = New System.Drawing.Size(415, 38)
        Me.LoginInfoLink.TabIndex = 1
        Me.LoginInfoLink.TabStop = True
        Me.LoginInfoLink.Text = "Connect to your MailChimp account."
        '
        'UsernameLabel
        '
        Me.PositionLoginPanel.SetColumnSpan(Me.UsernameLabel, 2)
        Me.UsernameLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsernameLabel.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsernameLabel.Location = New System.Drawing.Point(51, 170)
        Me.UsernameLabel.Name = "UsernameLabel"
        Me.UsernameLabel.Size = New System.Drawing.Size(415, 27)
        Me.UsernameLabel.TabIndex = 2
        Me.UsernameLabel.Text = "Enter your login information"
        '
        'PasswordPanel
        '
        Me.PasswordPanel.ColumnCount = 1
        Me.PasswordPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.PasswordPanel.Controls.Add(Me.PasswordLabel, 0, 0)
        Me.PasswordPanel.Controls.Add(Me.LoginUsernameBox, 0, 1)
        Me.PasswordPanel.Controls.Add(Me.ServerLabel, 0, 2)
        Me.PasswordPanel.Controls.Add(Me.LoginPasswordBox, 0, 3)
        Me.PasswordPanel.Controls.Add(Me.RememberCheckBox, 0, 4)
        Me.PasswordPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PasswordPanel.Location = New System.Drawing.Point(51, 200)
        Me.PasswordPanel.Name = "PasswordPanel"
        Me.PasswordPanel.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.PasswordPanel.RowCount = 5
        Me.PasswordPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.PasswordPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.PasswordPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.PasswordPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.PasswordPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.0!))
        Me.PasswordPanel.Size = New System.Drawing.Size(239, 123)
        Me.PasswordPanel.TabIndex = 3
        '
        'PasswordLabel
        '
        Me.PasswordLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PasswordLabel.Location = New System.Drawing.Point(8, 0)
        Me.PasswordLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(223, 22)
        Me.PasswordLabel.TabIndex = 0
        Me.PasswordLabel.Text = "Your API Key"
        Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LoginUsernameBox
        '
        Me.LoginUsernameBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginUsernameBox.Location = New System.Drawing.Point(11, 22)
        Me.LoginUsernameBox.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.LoginUsernameBox.Name = "LoginUsernameBox"
        Me.LoginUsernameBox.Size = New System.Drawing.Size(217, 22)
        Me.LoginUsernameBox.TabIndex = 1
        '
        'ServerLabel
        '
        Me.ServerLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ServerLabel.Location = New System.Drawing.Point(11, 50)
        Me.ServerLabel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.ServerLabel.Name = "ServerLabel"
        Me.ServerLabel.Size = New System.Drawing.Size(217, 16)
        Me.ServerLabel.TabIndex = 2
        Me.ServerLabel.Text = "Your Password"
        Me.ServerLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LoginPasswordBox
        '
        Me.LoginPasswordBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginPasswordBox.Location = New System.Drawing.Point(11, 66)
        Me.LoginPasswordBox.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.LoginPasswordBox.Name = "LoginPasswordBox"
        Me.LoginPasswordBox.Size = New System.Drawing.Size(217, 22)
        Me.LoginPasswordBox.TabIndex = 3
        Me.LoginPasswordBox.UseSystemPasswordChar = True
        '
        'RememberCheckBox
        '
        Me.RememberCheckBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RememberCheckBox.Location = New System.Drawing.Point(11, 91)
        Me.RememberCheckBox.Name = "RememberCheckBox"
        Me.RememberCheckBox.Size = New System.Drawing.Size(217, 29)
        Me.RememberCheckBox.TabIndex = 4
        Me.RememberCheckBox.Text = "Save these login details in my plugin configuration"
        Me.RememberCheckBox.UseVisualStyleBackColor = True
        '
        'ButtonPanel
        '
        Me.ButtonPanel.ColumnCount = 1
        Me.ButtonPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ButtonPanel.Controls.Add(Me.FooterLabel2, 0, 0)
        Me.ButtonPanel.Controls.Add(Me.LoginLink, 0, 1)
        Me.ButtonPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonPanel.Location = New System.Drawing.Point(309, 200)
        Me.ButtonPanel.Margin = New System.Windows.Forms.Padding(16, 3, 3, 3)
        Me.ButtonPanel.Name = "ButtonPanel"
        Me.ButtonPanel.RowCount = 2
        Me.ButtonPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ButtonPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ButtonPanel.Size = New System.Drawing.Size(157, 123)
        Me.ButtonPanel.TabIndex = 4
        '
        'FooterLabel2
        '
        Me.FooterLabel2.AutoSize = True
        Me.FooterLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FooterLabel2.Location = New System.Drawing.Point(16, 0)
        Me.FooterLabel2.Margin = New System.Windows.Forms.Padding(16, 0, 16, 8)
        Me.FooterLabel2.Name = "FooterLabel2"
        Me.FooterLabel2.Size = New System.Drawing.Size(125, 53)
        Me.FooterLabel2.TabIndex = 0
        Me.FooterLabel2.Text = "Where can I find my login data"
        Me.FooterLabel2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LoginLink
        '
        Me.LoginLink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginLink.Location = New System.Drawing.Point(16, 69)
        Me.LoginLink.Margin = New System.Windows.Forms.Padding(16, 8, 16, 0)
        Me.LoginLink.Name = "LoginLink"
        Me.LoginLink.Size = New System.Drawing.Size(125, 54)
        Me.LoginLink.TabIndex = 1
        Me.LoginLink.TabStop = True
        Me.LoginLink.Text = "Where can I find my login data"
        '
        'LoginProgressLabel
        '
        Me.PositionLoginPanel.SetColumnSpan(Me.LoginProgressLabel, 2)
        Me.LoginProgressLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginProgressLabel.Location = New System.Drawing.Point(51, 326)
        Me.LoginProgressLabel.Name = "LoginProgressLabel"
        Me.LoginProgressLabel.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.LoginProgressLabel.Size = New System.Drawing.Size(415, 28)
        Me.LoginProgressLabel.TabIndex = 5
        '
        'CredentialsLayoutPanel
        '
        Me.CredentialsLayoutPanel.ColumnCount = 1
        Me.CredentialsLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.CredentialsLayoutPanel.Controls.Add(Me.BackPictureBox, 0, 0)
        Me.CredentialsLayoutPanel.Controls.Add(Me.ReportImagesValueLabel1, 0, 1)
        Me.CredentialsLayoutPanel.Controls.Add(Me.ProgressLabel, 0, 5)
        Me.CredentialsLayoutPanel.Controls.Add(Me.LoginStatusLabel1, 0, 3)
        Me.CredentialsLayoutPanel.Controls.Add(Me.LoginStatusLabel2, 0, 2)
        Me.CredentialsLayoutPanel.Controls.Add(Me.HelpLinkLabel, 0, 4)
        Me.CredentialsLayoutPanel.Location = New System.Drawing.Point(100, 20)
        Me.CredentialsLayoutPanel.Name = "CredentialsLayoutPanel"
        Me.CredentialsLayoutPanel.RowCount = 6
        Me.CredentialsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 75.35211!))
        Me.CredentialsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 24.64789!))
        Me.CredentialsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 77.0!))
        Me.CredentialsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.CredentialsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.CredentialsLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.CredentialsLayoutPanel.Size = New System.Drawing.Size(516, 354)
        Me.CredentialsLayoutPanel.TabIndex = 4
        Me.CredentialsLayoutPanel.Visible = False
        '
        'BackPictureBox
        '
        Me.BackPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BackPictureBox.Location = New System.Drawing.Point(43, 20)
        Me.BackPictureBox.Margin = New System.Windows.Forms.Padding(43, 20, 43, 3)
        Me.BackPictureBox.Name = "BackPictureBox"
        Me.BackPictureBox.Size = New System.Drawing.Size(185, 50)
        Me.BackPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BackPictureBox.TabIndex = 6
        Me.BackPictureBox.TabStop = False
        '
        'ReportImagesValueLabel1
        '
        Me.ReportImagesValueLabel1.AutoSize = True
        Me.ReportImagesValueLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportImagesValueLabel1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportImagesValueLabel1.Location = New System.Drawing.Point(43, 115)
        Me.ReportImagesValueLabel1.Margin = New System.Windows.Forms.Padding(43, 8, 43, 8)
        Me.ReportImagesValueLabel1.Name = "ReportImagesValueLabel1"
        Me.ReportImagesValueLabel1.Size = New System.Drawing.Size(430, 19)
        Me.ReportImagesValueLabel1.TabIndex = 0
        Me.ReportImagesValueLabel1.Text = "The export was initiated"
        Me.ReportImagesValueLabel1.UseMnemonic = False
        '
        'ProgressLabel
        '
        Me.ProgressLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgressLabel.Location = New System.Drawing.Point(17, 291)
        Me.ProgressLabel.Margin = New System.Windows.Forms.Padding(17, 8, 17, 0)
        Me.ProgressLabel.Name = "ProgressLabel"
        Me.ProgressLabel.Size = New System.Drawing.Size(482, 63)
        Me.ProgressLabel.TabIndex = 4
        Me.ProgressLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ProgressLabel.UseMnemonic = False
        '
        'RefreshWorker
        '
        Me.RefreshWorker.WorkerReportsProgress = True
        Me.RefreshWorker.WorkerSupportsCancellation = True
        '
        'ProgressLayout
        '
        Me.ProgressLayout.ColumnCount = 3
        Me.ProgressLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.ProgressLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ProgressLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ProgressLayout.Controls.Add(Me.ImageSizeLabel, 1, 6)
        Me.ProgressLayout.Controls.Add(Me.HtmlSizeLabel, 1, 5)
        Me.ProgressLayout.Controls.Add(Me.ReportRefreshLabel1, 1, 4)
        Me.ProgressLayout.Controls.Add(Me.ReportTitleLabel1, 0, 1)
        Me.ProgressLayout.Controls.Add(Me.ReportProgress1Label, 0, 3)
        Me.ProgressLayout.Controls.Add(Me.Compression1Picture, 0, 0)
        Me.ProgressLayout.Controls.Add(Me.ReportHtmlSizeLabel1, 0, 4)
        Me.ProgressLayout.Controls.Add(Me.ReportResultLabel1, 0, 5)
        Me.ProgressLayout.Controls.Add(Me.CountLabel, 0, 6)
        Me.ProgressLayout.Controls.Add(Me.ReportJpegLabel1, 2, 4)
        Me.ProgressLayout.Controls.Add(Me.ReportPngLabel1, 2, 5)
        Me.ProgressLayout.Controls.Add(Me.ReportPanel1, 0, 2)
        Me.ProgressLayout.Location = New System.Drawing.Point(100, 20)
        Me.ProgressLayout.Name = "ProgressLayout"
        Me.ProgressLayout.Padding = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.ProgressLayout.RowCount = 8
        Me.ProgressLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.ProgressLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.ProgressLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ProgressLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.ProgressLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.ProgressLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ProgressLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ProgressLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ProgressLayout.Size = New System.Drawing.Size(516, 354)
        Me.ProgressLayout.TabIndex = 2
        Me.ProgressLayout.Visible = False
        '
        'ImageSizeLabel
        '
        Me.ImageSizeLabel.AutoSize = True
        Me.ImageSizeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageSizeLabel.Location = New System.Drawing.Point(39, 264)
        Me.ImageSizeLabel.Name = "ImageSizeLabel"
        Me.ImageSizeLabel.Size = New System.Drawing.Size(224, 34)
        Me.ImageSizeLabel.TabIndex = 9
        Me.ImageSizeLabel.Text = "Data"
        Me.ImageSizeLabel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ImageSizeLabel.Visible = False
        '
        'HtmlSizeLabel
        '
        Me.HtmlSizeLabel.AutoSize = True
        Me.HtmlSizeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlSizeLabel.Location = New System.Drawing.Point(39, 250)
        Me.HtmlSizeLabel.Name = "HtmlSizeLabel"
        Me.HtmlSizeLabel.Size = New System.Drawing.Size(224, 14)
        Me.HtmlSizeLabel.TabIndex = 7
        Me.HtmlSizeLabel.Text = "Data"
        Me.HtmlSizeLabel.Visible = False
        '
        'ReportRefreshLabel1
        '
        Me.ReportRefreshLabel1.AutoSize = True
        Me.ReportRefreshLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportRefreshLabel1.Location = New System.Drawing.Point(36, 226)
        Me.ReportRefreshLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportRefreshLabel1.Name = "ReportRefreshLabel1"
        Me.ReportRefreshLabel1.Size = New System.Drawing.Size(230, 24)
        Me.ReportRefreshLabel1.TabIndex = 4
        Me.ReportRefreshLabel1.Text = "Data"
        Me.ReportRefreshLabel1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ReportRefreshLabel1.Visible = False
        '
        'ReportTitleLabel1
        '
        Me.ReportTitleLabel1.AutoSize = True
        Me.ProgressLayout.SetColumnSpan(Me.ReportTitleLabel1, 3)
        Me.ReportTitleLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportTitleLabel1.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportTitleLabel1.Location = New System.Drawing.Point(20, 90)
        Me.ReportTitleLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportTitleLabel1.Name = "ReportTitleLabel1"
        Me.ReportTitleLabel1.Size = New System.Drawing.Size(476, 48)
        Me.ReportTitleLabel1.TabIndex = 0
        Me.ReportTitleLabel1.Text = "Select the lists from MailChimp to import"
        Me.ReportTitleLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReportProgress1Label
        '
        Me.ReportProgress1Label.AutoSize = True
        Me.ReportProgress1Label.BackColor = System.Drawing.Color.Transparent
        Me.ProgressLayout.SetColumnSpan(Me.ReportProgress1Label, 3)
        Me.ReportProgress1Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportProgress1Label.Location = New System.Drawing.Point(20, 186)
        Me.ReportProgress1Label.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportProgress1Label.Name = "ReportProgress1Label"
        Me.ReportProgress1Label.Size = New System.Drawing.Size(476, 40)
        Me.ReportProgress1Label.TabIndex = 2
        '
        'Compression1Picture
        '
        Me.ProgressLayout.SetColumnSpan(Me.Compression1Picture, 3)
        Me.Compression1Picture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Compression1Picture.Dock = System.Windows.Forms.DockStyle.Top
        Me.Compression1Picture.Location = New System.Drawing.Point(43, 20)
        Me.Compression1Picture.Margin = New System.Windows.Forms.Padding(23, 20, 0, 0)
        Me.Compression1Picture.Name = "Compression1Picture"
        Me.Compression1Picture.Size = New System.Drawing.Size(453, 50)
        Me.Compression1Picture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Compression1Picture.TabIndex = 4
        Me.Compression1Picture.TabStop = False
        '
        'ReportHtmlSizeLabel1
        '
        Me.ReportHtmlSizeLabel1.AutoSize = True
        Me.ReportHtmlSizeLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportHtmlSizeLabel1.Location = New System.Drawing.Point(20, 226)
        Me.ReportHtmlSizeLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportHtmlSizeLabel1.Name = "ReportHtmlSizeLabel1"
        Me.ReportHtmlSizeLabel1.Size = New System.Drawing.Size(16, 24)
        Me.ReportHtmlSizeLabel1.TabIndex = 3
        Me.ReportHtmlSizeLabel1.Text = "Data"
        Me.ReportHtmlSizeLabel1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ReportHtmlSizeLabel1.Visible = False
        '
        'ReportResultLabel1
        '
        Me.ReportResultLabel1.AutoSize = True
        Me.ReportResultLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportResultLabel1.Location = New System.Drawing.Point(20, 250)
        Me.ReportResultLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportResultLabel1.Name = "ReportResultLabel1"
        Me.ReportResultLabel1.Size = New System.Drawing.Size(16, 14)
        Me.ReportResultLabel1.TabIndex = 6
        Me.ReportResultLabel1.Text = "Data"
        Me.ReportResultLabel1.Visible = False
        '
        'CountLabel
        '
        Me.CountLabel.AutoSize = True
        Me.CountLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CountLabel.Location = New System.Drawing.Point(20, 264)
        Me.CountLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.CountLabel.Name = "CountLabel"
        Me.CountLabel.Size = New System.Drawing.Size(16, 34)
        Me.CountLabel.TabIndex = 8
        Me.CountLabel.Text = "Data"
        Me.CountLabel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.CountLabel.Visible = False
        '
        'ReportJpegLabel1
        '
        Me.ReportJpegLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportJpegLabel1.Location = New System.Drawing.Point(266, 226)
        Me.ReportJpegLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportJpegLabel1.Name = "ReportJpegLabel1"
        Me.ReportJpegLabel1.Size = New System.Drawing.Size(230, 24)
        Me.ReportJpegLabel1.TabIndex = 5
        Me.ReportJpegLabel1.Text = "Data"
        Me.ReportJpegLabel1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ReportJpegLabel1.Visible = False
        '
        'ReportPngLabel1
        '
        Me.ReportPngLabel1.AutoSize = True
        Me.ReportPngLabel1.BackColor = System.Drawing.Color.Transparent
        Me.ReportPngLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportPngLabel1.Font = New System.Drawing.Font("Segoe UI", 30.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportPngLabel1.Location = New System.Drawing.Point(266, 250)
        Me.ReportPngLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportPngLabel1.Name = "ReportPngLabel1"
        Me.ProgressLayout.SetRowSpan(Me.ReportPngLabel1, 2)
        Me.ReportPngLabel1.Size = New System.Drawing.Size(230, 48)
        Me.ReportPngLabel1.TabIndex = 10
        Me.ReportPngLabel1.Text = "1000"
        Me.ReportPngLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ReportPngLabel1.Visible = False
        '
        'ReportPanel1
        '
        Me.ReportPanel1.AutoSize = True
        Me.ReportPanel1.ColumnCount = 2
        Me.ProgressLayout.SetColumnSpan(Me.ReportPanel1, 3)
        Me.ReportPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.ReportPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.ReportPanel1.Controls.Add(Me.ReportThumbnail1, 0, 0)
        Me.ReportPanel1.Controls.Add(Me.ReportSizeLabel1, 1, 0)
        Me.ReportPanel1.Controls.Add(Me.JpegCompression1Combo, 1, 1)
        Me.ReportPanel1.Location = New System.Drawing.Point(20, 138)
        Me.ReportPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportPanel1.Name = "ReportPanel1"
        Me.ReportPanel1.RowCount = 2
        Me.ReportPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ReportPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ReportPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.ReportPanel1.Size = New System.Drawing.Size(239, 48)
        Me.ReportPanel1.TabIndex = 1
        '
        'ReportThumbnail1
        '
        Me.ReportThumbnail1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ReportThumbnail1.Location = New System.Drawing.Point(0, 0)
        Me.ReportThumbnail1.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportThumbnail1.Name = "ReportThumbnail1"
        Me.ReportPanel1.SetRowSpan(Me.ReportThumbnail1, 2)
        Me.ReportThumbnail1.Size = New System.Drawing.Size(44, 48)
        Me.ReportThumbnail1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ReportThumbnail1.TabIndex = 17
        Me.ReportThumbnail1.TabStop = False
        '
        'ReportSizeLabel1
        '
        Me.ReportSizeLabel1.AutoSize = True
        Me.ReportSizeLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ReportSizeLabel1.Location = New System.Drawing.Point(60, 0)
        Me.ReportSizeLabel1.Margin = New System.Windows.Forms.Padding(16, 0, 0, 0)
        Me.ReportSizeLabel1.Name = "ReportSizeLabel1"
        Me.ReportSizeLabel1.Size = New System.Drawing.Size(179, 14)
        Me.ReportSizeLabel1.TabIndex = 0
        Me.ReportSizeLabel1.Text = "Select the lists to import"
        '
        'JpegCompression1Combo
        '
        Me.JpegCompression1Combo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.JpegCompression1Combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.JpegCompression1Combo.FormattingEnabled = True
        Me.JpegCompression1Combo.Location = New System.Drawing.Point(60, 22)
        Me.JpegCompression1Combo.Margin = New System.Windows.Forms.Padding(16, 8, 0, 4)
        Me.JpegCompression1Combo.MaximumSize = New System.Drawing.Size(160, 0)
        Me.JpegCompression1Combo.Name = "JpegCompression1Combo"
        Me.JpegCompression1Combo.Size = New System.Drawing.Size(160, 22)
        Me.JpegCompression1Combo.TabIndex = 1
        '
        'LoadingPictureBox
        '
        Me.LoadingPictureBox.Image = CType(resources.GetObject("ks.Image"), System.Drawing.Image)
        Me.LoadingPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.LoadingPictureBox.Name = "LoadingPictureBox"
        Me.LoadingPictureBox.Size = New System.Drawing.Size(83, 40)
        Me.LoadingPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LoadingPictureBox.TabIndex = 76
        Me.LoadingPictureBox.TabStop = False
        Me.LoadingPictureBox.Visible = False
        '
        'Compression2Panel
        '
        Me.Compression2Panel.ColumnCount = 3
        Me.Compression2Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.Compression2Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.Compression2Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.Compression2Panel.Controls.Add(Me.ReportSelect2Panel, 0, 2)
        Me.Compression2Panel.Controls.Add(Me.ReportWeightTitle2Label, 0, 4)
        Me.Compression2Panel.Controls.Add(Me.ReportImagesValue2Label, 1, 7)
        Me.Compression2Panel.Controls.Add(Me.ReportHtmlSizeValue2Label, 1, 6)
        Me.Compression2Panel.Controls.Add(Me.ReportTitle2Label, 0, 1)
        Me.Compression2Panel.Controls.Add(Me.ReportProgress2Label, 0, 3)
        Me.Compression2Panel.Controls.Add(Me.Compression2Picture, 0, 0)
        Me.Compression2Panel.Controls.Add(Me.ReportHtmlSize2Label, 0, 6)
        Me.Compression2Panel.Controls.Add(Me.ReportImages2Label, 0, 7)
        Me.Compression2Panel.Controls.Add(Me.ReportTotalSize2Label, 2, 5)
        Me.Compression2Panel.Controls.Add(Me.ReportResult2Label, 2, 6)
        Me.Compression2Panel.Location = New System.Drawing.Point(100, 20)
        Me.Compression2Panel.Margin = New System.Windows.Forms.Padding(0)
        Me.Compression2Panel.Name = "Compression2Panel"
        Me.Compression2Panel.Padding = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.Compression2Panel.RowCount = 9
        Me.Compression2Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.Compression2Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 46.0!))
        Me.Compression2Panel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.Compression2Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.Compression2Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.Compression2Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.Compression2Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.Compression2Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.Compression2Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.Compression2Panel.Size = New System.Drawing.Size(516, 354)
        Me.Compression2Panel.TabIndex = 1
        Me.Compression2Panel.Visible = False
        '
        'ReportSelect2Panel
        '
        Me.ReportSelect2Panel.ColumnCount = 5
        Me.Compression2Panel.SetColumnSpan(Me.ReportSelect2Panel, 3)
        Me.ReportSelect2Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.ReportSelect2Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 108.0!))
        Me.ReportSelect2Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.ReportSelect2Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 122.0!))
        Me.ReportSelect2Panel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ReportSelect2Panel.Controls.Add(Me.PngOptimization2Label, 1, 1)
        Me.ReportSelect2Panel.Controls.Add(Me.PngOptimization2Combo, 2, 1)
        Me.ReportSelect2Panel.Controls.Add(Me.ReportIcon2Picture, 0, 0)
        Me.ReportSelect2Panel.Controls.Add(Me.JpegCompression2Label, 1, 0)
        Me.ReportSelect2Panel.Controls.Add(Me.ReportJpeg2Label, 3, 0)
        Me.ReportSelect2Panel.Controls.Add(Me.ReportPng2Label, 3, 1)
        Me.ReportSelect2Panel.Controls.Add(Me.ReportRefresh2Label, 4, 0)
        Me.ReportSelect2Panel.Controls.Add(Me.JpgCompression2Trackbar, 2, 0)
        Me.ReportSelect2Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportSelect2Panel.Location = New System.Drawing.Point(20, 136)
        Me.ReportSelect2Panel.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportSelect2Panel.Name = "ReportSelect2Panel"
        Me.ReportSelect2Panel.RowCount = 2
        Me.ReportSelect2Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.ReportSelect2Panel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.ReportSelect2Panel.Size = New System.Drawing.Size(476, 64)
        Me.ReportSelect2Panel.TabIndex = 1
        '
        'PngOptimization2Label
        '
        Me.PngOptimization2Label.AutoSize = True
        Me.PngOptimization2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PngOptimization2Label.Location = New System.Drawing.Point(54, 32)
        Me.PngOptimization2Label.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.PngOptimization2Label.MaximumSize = New System.Drawing.Size(104, 40)
        Me.PngOptimization2Label.Name = "PngOptimization2Label"
        Me.PngOptimization2Label.Size = New System.Drawing.Size(104, 32)
        Me.PngOptimization2Label.TabIndex = 3
        Me.PngOptimization2Label.Text = "Different order"
        Me.PngOptimization2Label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PngOptimization2Combo
        '
        Me.PngOptimization2Combo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PngOptimization2Combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PngOptimization2Combo.FormattingEnabled = True
        Me.PngOptimization2Combo.Location = New System.Drawing.Point(161, 36)
        Me.PngOptimization2Combo.Margin = New System.Windows.Forms.Padding(3, 4, 0, 2)
        Me.PngOptimization2Combo.MaximumSize = New System.Drawing.Size(220, 0)
        Me.PngOptimization2Combo.Name = "PngOptimization2Combo"
        Me.PngOptimization2Combo.Size = New System.Drawing.Size(97, 22)
        Me.PngOptimization2Combo.TabIndex = 4
        '
        'ReportIcon2Picture
        '
        Me.ReportIcon2Picture.Dock = System.Windows.Forms.DockStyle.Left
        Me.ReportIcon2Picture.Location = New System.Drawing.Point(0, 4)
        Me.ReportIcon2Picture.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.ReportIcon2Picture.Name = "ReportIcon2Picture"
        Me.ReportSelect2Panel.SetRowSpan(Me.ReportIcon2Picture, 2)
        Me.ReportIcon2Picture.Size = New System.Drawing.Size(50, 60)
        Me.ReportIcon2Picture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ReportIcon2Picture.TabIndex = 17
        Me.ReportIcon2Picture.TabStop = False
        '
        'JpegCompression2Label
        '
        Me.JpegCompression2Label.AutoSize = True
        Me.JpegCompression2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JpegCompression2Label.Location = New System.Drawing.Point(54, 0)
        Me.JpegCompression2Label.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.JpegCompression2Label.MaximumSize = New System.Drawing.Size(104, 40)
        Me.JpegCompression2Label.Name = "JpegCompression2Label"
        Me.JpegCompression2Label.Size = New System.Drawing.Size(104, 32)
        Me.JpegCompression2Label.TabIndex = 0
        Me.JpegCompression2Label.Text = "First Name" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Contact"
        Me.JpegCompression2Label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ReportJpeg2Label
        '
        Me.ReportJpeg2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportJpeg2Label.Location = New System.Drawing.Point(264, 0)
        Me.ReportJpeg2Label.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.ReportJpeg2Label.Name = "ReportJpeg2Label"
        Me.ReportJpeg2Label.Size = New System.Drawing.Size(113, 32)
        Me.ReportJpeg2Label.TabIndex = 2
        Me.ReportJpeg2Label.Text = "Data"
        Me.ReportJpeg2Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ReportJpeg2Label.UseMnemonic = False
        Me.ReportJpeg2Label.Visible = False
        '
        'ReportPng2Label
        '
        Me.ReportPng2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportPng2Label.Location = New System.Drawing.Point(264, 32)
        Me.ReportPng2Label.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.ReportPng2Label.Name = "ReportPng2Label"
        Me.ReportPng2Label.Size = New System.Drawing.Size(113, 32)
        Me.ReportPng2Label.TabIndex = 6
        Me.ReportPng2Label.Text = "Data"
        Me.ReportPng2Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ReportPng2Label.UseMnemonic = False
        Me.ReportPng2Label.Visible = False
        '
        'ReportRefresh2Label
        '
        Me.ReportRefresh2Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.ReportRefresh2Label.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ReportRefresh2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportRefresh2Label.ForeColor = System.Drawing.Color.White
        Me.ReportRefresh2Label.Location = New System.Drawing.Point(380, 9)
        Me.ReportRefresh2Label.Margin = New System.Windows.Forms.Padding(0, 9, 3, 5)
        Me.ReportRefresh2Label.Name = "ReportRefresh2Label"
        Me.ReportSelect2Panel.SetRowSpan(Me.ReportRefresh2Label, 2)
        Me.ReportRefresh2Label.Size = New System.Drawing.Size(93, 50)
        Me.ReportRefresh2Label.TabIndex = 5
        Me.ReportRefresh2Label.Text = "Data"
        Me.ReportRefresh2Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ReportRefresh2Label.UseMnemonic = False
        '
        'JpgCompression2Trackbar
        '
        Me.JpgCompression2Trackbar.AutoSize = False
        Me.JpgCompression2Trackbar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JpgCompression2Trackbar.Location = New System.Drawing.Point(158, 3)
        Me.JpgCompression2Trackbar.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.JpgCompression2Trackbar.Maximum = 100
        Me.JpgCompression2Trackbar.Minimum = 1
        Me.JpgCompression2Trackbar.Name = "JpgCompression2Trackbar"
        Me.JpgCompression2Trackbar.Size = New System.Drawing.Size(100, 26)
        Me.JpgCompression2Trackbar.SmallChange = 5
        Me.JpgCompression2Trackbar.TabIndex = 1
        Me.JpgCompression2Trackbar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.JpgCompression2Trackbar.Value = 1
        '
        'ReportWeightTitle2Label
        '
        Me.Compression2Panel.SetColumnSpan(Me.ReportWeightTitle2Label, 3)
        Me.ReportWeightTitle2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportWeightTitle2Label.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.ReportWeightTitle2Label.Location = New System.Drawing.Point(20, 210)
        Me.ReportWeightTitle2Label.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportWeightTitle2Label.Name = "ReportWeightTitle2Label"
        Me.ReportWeightTitle2Label.Size = New System.Drawing.Size(476, 38)
        Me.ReportWeightTitle2Label.TabIndex = 3
        Me.ReportWeightTitle2Label.Text = "Select the lists from MailChimp to import"
        Me.ReportWeightTitle2Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReportImagesValue2Label
        '
        Me.ReportImagesValue2Label.AutoSize = True
        Me.ReportImagesValue2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportImagesValue2Label.Location = New System.Drawing.Point(36, 296)
        Me.ReportImagesValue2Label.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportImagesValue2Label.Name = "ReportImagesValue2Label"
        Me.ReportImagesValue2Label.Size = New System.Drawing.Size(230, 24)
        Me.ReportImagesValue2Label.TabIndex = 8
        Me.ReportImagesValue2Label.Text = "Data"
        Me.ReportImagesValue2Label.Visible = False
        '
        'ReportHtmlSizeValue2Label
        '
        Me.ReportHtmlSizeValue2Label.AutoSize = True
        Me.ReportHtmlSizeValue2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportHtmlSizeValue2Label.Location = New System.Drawing.Point(36, 272)
        Me.ReportHtmlSizeValue2Label.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportHtmlSizeValue2Label.Name = "ReportHtmlSizeValue2Label"
        Me.ReportHtmlSizeValue2Label.Size = New System.Drawing.Size(230, 24)
        Me.ReportHtmlSizeValue2Label.TabIndex = 6
        Me.ReportHtmlSizeValue2Label.Text = "Data"
        Me.ReportHtmlSizeValue2Label.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ReportHtmlSizeValue2Label.Visible = False
        '
        'ReportTitle2Label
        '
        Me.ReportTitle2Label.AutoSize = True
        Me.Compression2Panel.SetColumnSpan(Me.ReportTitle2Label, 3)
        Me.ReportTitle2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportTitle2Label.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportTitle2Label.Location = New System.Drawing.Point(20, 90)
        Me.ReportTitle2Label.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportTitle2Label.Name = "ReportTitle2Label"
        Me.ReportTitle2Label.Size = New System.Drawing.Size(476, 46)
        Me.ReportTitle2Label.TabIndex = 0
        Me.ReportTitle2Label.Text = "Select the lists from MailChimp to import"
        Me.ReportTitle2Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReportProgress2Label
        '
        Me.ReportProgress2Label.AutoSize = True
        Me.ReportProgress2Label.BackColor = System.Drawing.Color.Transparent
        Me.Compression2Panel.SetColumnSpan(Me.ReportProgress2Label, 3)
        Me.ReportProgress2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportProgress2Label.Location = New System.Drawing.Point(20, 200)
        Me.ReportProgress2Label.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportProgress2Label.Name = "ReportProgress2Label"
        Me.ReportProgress2Label.Size = New System.Drawing.Size(476, 10)
        Me.ReportProgress2Label.TabIndex = 2
        '
        'Compression2Picture
        '
        Me.Compression2Panel.SetColumnSpan(Me.Compression2Picture, 3)
        Me.Compression2Picture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Compression2Picture.Dock = System.Windows.Forms.DockStyle.Top
        Me.Compression2Picture.Location = New System.Drawing.Point(20, 20)
        Me.Compression2Picture.Margin = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.Compression2Picture.Name = "Compression2Picture"
        Me.Compression2Picture.Size = New System.Drawing.Size(476, 50)
        Me.Compression2Picture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Compression2Picture.TabIndex = 4
        Me.Compression2Picture.TabStop = False
        '
        'ReportHtmlSize2Label
        '
        Me.ReportHtmlSize2Label.AutoSize = True
        Me.ReportHtmlSize2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportHtmlSize2Label.Location = New System.Drawing.Point(20, 272)
        Me.ReportHtmlSize2Label.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportHtmlSize2Label.Name = "ReportHtmlSize2Label"
        Me.ReportHtmlSize2Label.Size = New System.Drawing.Size(16, 24)
        Me.ReportHtmlSize2Label.TabIndex = 5
        Me.ReportHtmlSize2Label.Text = "Data"
        Me.ReportHtmlSize2Label.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ReportHtmlSize2Label.Visible = False
        '
        'ReportImages2Label
        '
        Me.ReportImages2Label.AutoSize = True
        Me.ReportImages2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportImages2Label.Location = New System.Drawing.Point(20, 296)
        Me.ReportImages2Label.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportImages2Label.Name = "ReportImages2Label"
        Me.ReportImages2Label.Size = New System.Drawing.Size(16, 24)
        Me.ReportImages2Label.TabIndex = 7
        Me.ReportImages2Label.Text = "Data"
        Me.ReportImages2Label.Visible = False
        '
        'ReportTotalSize2Label
        '
        Me.ReportTotalSize2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportTotalSize2Label.Location = New System.Drawing.Point(266, 248)
        Me.ReportTotalSize2Label.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportTotalSize2Label.Name = "ReportTotalSize2Label"
        Me.ReportTotalSize2Label.Size = New System.Drawing.Size(230, 24)
        Me.ReportTotalSize2Label.TabIndex = 4
        Me.ReportTotalSize2Label.Text = "Data"
        Me.ReportTotalSize2Label.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ReportTotalSize2Label.Visible = False
        '
        'ReportResult2Label
        '
        Me.ReportResult2Label.AutoSize = True
        Me.ReportResult2Label.BackColor = System.Drawing.Color.Transparent
        Me.ReportResult2Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportResult2Label.Font = New System.Drawing.Font("Segoe UI", 30.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportResult2Label.Location = New System.Drawing.Point(266, 272)
        Me.ReportResult2Label.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportResult2Label.Name = "ReportResult2Label"
        Me.Compression2Panel.SetRowSpan(Me.ReportResult2Label, 2)
        Me.ReportResult2Label.Size = New System.Drawing.Size(230, 48)
        Me.ReportResult2Label.TabIndex = 9
        Me.ReportResult2Label.Text = "1000"
        Me.ReportResult2Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ReportResult2Label.Visible = False
        '
        'MainToolTip
        '
        Me.MainToolTip.OwnerDraw = True
        '
        'frmExportQuameRia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(622, 425)
        Me.ControlBox = False
        Me.Controls.Add(Me.LoadingPictureBox)
        Me.Controls.Add(Me.Compression2Panel)
        Me.Controls.Add(Me.ProgressLayout)
        Me.Controls.Add(Me.PositionLoginPanel)
        Me.Controls.Add(Me.CredentialsLayoutPanel)
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.LoginLayoutPanel1)
        Me.Controls.Add(Me.CredentialsPanel)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportQuameRia"
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.NextPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CredentialsImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StepPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThumbnailPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IconPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PreviewPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClosePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContentPanel2.ResumeLayout(False)
        Me.ContentPanel2.PerformLayout()
        CType(Me.LoginIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HeaderLayout.ResumeLayout(False)
        Me.HeaderLayout.PerformLayout()
        CType(Me.LoginImage1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LoginImage2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LoginLayoutPanel1.ResumeLayout(False)
        Me.LoginLayoutPanel1.PerformLayout()
        Me.CredentialsFormPanel.ResumeLayout(False)
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.MiddlePanel.ResumeLayout(False)
        Me.MiddlePanel.PerformLayout()
        Me.BottomPanel.ResumeLayout(False)
        Me.BottomPanel.PerformLayout()
        Me.ContentPanel.ResumeLayout(False)
        Me.ContentPanel.PerformLayout()
        Me.ActionPanel.ResumeLayout(False)
        Me.ActionPanel.PerformLayout()
        Me.CredentialsPanel.ResumeLayout(False)
        Me.CredentialsPanel.PerformLayout()
        CType(Me.ReportIcon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PositionLoginPanel.ResumeLayout(False)
        Me.PositionLoginPanel.PerformLayout()
        Me.PasswordPanel.ResumeLayout(False)
        Me.PasswordPanel.PerformLayout()
        Me.ButtonPanel.ResumeLayout(False)
        Me.ButtonPanel.PerformLayout()
        Me.CredentialsLayoutPanel.ResumeLayout(False)
        Me.CredentialsLayoutPanel.PerformLayout()
        CType(Me.BackPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ProgressLayout.ResumeLayout(False)
        Me.ProgressLayout.PerformLayout()
        CType(Me.Compression1Picture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReportPanel1.ResumeLayout(False)
        Me.ReportPanel1.PerformLayout()
        CType(Me.ReportThumbnail1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LoadingPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Compression2Panel.ResumeLayout(False)
        Me.Compression2Panel.PerformLayout()
        Me.ReportSelect2Panel.ResumeLayout(False)
        Me.ReportSelect2Panel.PerformLayout()
        CType(Me.ReportIcon2Picture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JpgCompression2Trackbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Compression2Picture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
