Partial Class frmExportQuameRia
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportQuameRia))
        Me.LoginPicture = New System.Windows.Forms.PictureBox()
        Me.SeparatorPicture = New System.Windows.Forms.PictureBox()
        Me.CampaignPicture = New System.Windows.Forms.PictureBox()
        Me.UploadProgressLabel = New System.Windows.Forms.Label()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.CredentialsChangeLink = New System.Windows.Forms.LinkLabel()
        Me.SubtitleLabel = New System.Windows.Forms.Label()
        Me.FooterLabel = New System.Windows.Forms.Label()
        Me.MainWorker = New System.ComponentModel.BackgroundWorker()
        Me.ImageMenu = New System.Windows.Forms.ContextMenuStrip(Me.Components)
        Me.AutoResponderCampaignMenu = New System.Windows.Forms.ContextMenuStrip(Me.Components)
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.CampaignNewPicture = New System.Windows.Forms.PictureBox()
        Me.CampaignNewLabel = New System.Windows.Forms.Label()
        Me.CampaignSelectPicture = New System.Windows.Forms.PictureBox()
        Me.CampaignSelectLabel = New System.Windows.Forms.Label()
        Me.ResponderNewPicture = New System.Windows.Forms.PictureBox()
        Me.ResponderNewLabel = New System.Windows.Forms.Label()
        Me.ResponderSelectPicture = New System.Windows.Forms.PictureBox()
        Me.ResponderSelectLabel = New System.Windows.Forms.Label()
        Me.NextLabel = New msplugin.ExportLabel()
        Me.BackLabel = New msplugin.ExportLabel()
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.LogoPicture = New System.Windows.Forms.PictureBox()
        Me.ButtonLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ArrowPicture = New System.Windows.Forms.PictureBox()
        Me.IconPicture = New System.Windows.Forms.PictureBox()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.ContentLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckboxPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.StoreLabel = New msplugin.ExportLabel()
        Me.PositionCampaignPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ResponderSelectPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.CampaignSelectPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ResponderNewPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.CampaignNewPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.UploadPicture = New System.Windows.Forms.PictureBox()
        Me.PositionLoginPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.UsernameLabel = New System.Windows.Forms.Label()
        Me.LoginInfoLink = New System.Windows.Forms.LinkLabel()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.CredentialsPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.LoginHintLabel = New System.Windows.Forms.Label()
        Me.LoginUsernameBox = New System.Windows.Forms.TextBox()
        Me.ServerLabel = New System.Windows.Forms.Label()
        Me.LoginPasswordBox = New System.Windows.Forms.TextBox()
        Me.RememberCheckBox = New System.Windows.Forms.CheckBox()
        Me.ButtonsPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ErrorLabel = New System.Windows.Forms.Label()
        Me.LoginLink = New System.Windows.Forms.LinkLabel()
        Me.LoginProgressLabel = New System.Windows.Forms.Label()
        Me.LoginOptionsPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.CredentialsPicture = New System.Windows.Forms.PictureBox()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.CredentialsProgressLabel = New System.Windows.Forms.Label()
        Me.ReportWorker = New System.ComponentModel.BackgroundWorker()
        Me.OverlayPicture = New System.Windows.Forms.PictureBox()
        Me.MainToolTip = New System.Windows.Forms.ToolTip(Me.Components)
        Me.ThumbsWorker = New System.ComponentModel.BackgroundWorker()
        Me.ThumbsImageList = New System.Windows.Forms.ImageList(Me.Components)
        Me.ReportResultLabel = New System.Windows.Forms.Label()
        Me.ReportTotalSizeLabel = New System.Windows.Forms.Label()
        Me.ReportImagesLabel = New System.Windows.Forms.Label()
        Me.ReportHtmlSizeLabel = New System.Windows.Forms.Label()
        Me.CompressionPicture = New System.Windows.Forms.PictureBox()
        Me.ReportProgressLabel = New System.Windows.Forms.Label()
        Me.GroupReportTitle = New System.Windows.Forms.Label()
        Me.ReportHtmlSizeValue = New System.Windows.Forms.Label()
        Me.ReportImagesValue = New System.Windows.Forms.Label()
        Me.ReportWeightTitle = New System.Windows.Forms.Label()
        Me.ReportSelectPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.PngOptimizationLabel = New System.Windows.Forms.Label()
        Me.PngOptimizationCombo = New System.Windows.Forms.ComboBox()
        Me.ReportIcon = New System.Windows.Forms.PictureBox()
        Me.JpegCompressionLabel = New System.Windows.Forms.Label()
        Me.ReportJpegLabel = New System.Windows.Forms.Label()
        Me.ReportPngLabel = New System.Windows.Forms.Label()
        Me.ReportRefreshLabel = New ClickableLabel()
        Me.JpegCompressionTrackbar = New DoubleBufferedTrackbar()
        Me.CompressionPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckLinksLabel = New ClickableLabel()
        Me.GroupOptionsLabel = New System.Windows.Forms.Label()
        Me.CopyToClipboardCheck = New System.Windows.Forms.CheckBox()
        Me.ShellTemplateCheck = New System.Windows.Forms.CheckBox()
        CType(Me.LoginPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CampaignPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CampaignNewPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CampaignSelectPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResponderNewPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResponderSelectPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContentPanel.SuspendLayout()
        CType(Me.LogoPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ButtonLayoutPanel.SuspendLayout()
        CType(Me.ArrowPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IconPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContentLayout.SuspendLayout()
        Me.CheckboxPanel.SuspendLayout()
        Me.PositionCampaignPanel.SuspendLayout()
        Me.ResponderSelectPanel.SuspendLayout()
        Me.CampaignSelectPanel.SuspendLayout()
        Me.ResponderNewPanel.SuspendLayout()
        Me.CampaignNewPanel.SuspendLayout()
        Me.ButtonLayout.SuspendLayout()
        CType(Me.UploadPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PositionLoginPanel.SuspendLayout()
        Me.CredentialsPanel.SuspendLayout()
        Me.ButtonsPanel.SuspendLayout()
        Me.LoginOptionsPanel.SuspendLayout()
        CType(Me.CredentialsPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OverlayPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CompressionPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReportSelectPanel.SuspendLayout()
        CType(Me.ReportIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JpegCompressionTrackbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CompressionPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'LoginPicture
        '
        Me.LoginPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LoginPicture.Location = New System.Drawing.Point(48, 20)
        Me.LoginPicture.Margin = New System.Windows.Forms.Padding(0, 20, 43, 3)
        Me.LoginPicture.Name = "LoginPicture"
        Me.LoginPicture.Size = New System.Drawing.Size(185, 50)
        Me.LoginPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.LoginPicture.TabIndex = 4
        Me.LoginPicture.TabStop = False
        '
        'SeparatorPicture
        '
        Me.SeparatorPicture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SeparatorPicture.Location = New System.Drawing.Point(261, 99)
        Me.SeparatorPicture.Name = "SeparatorPicture"
        Me.SeparatorPicture.Size = New System.Drawing.Size(252, 54)
        Me.SeparatorPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.SeparatorPicture.TabIndex = 7
        Me.SeparatorPicture.TabStop = False
        '
        'CampaignPicture
        '
        Me.PositionCampaignPanel.SetColumnSpan(Me.CampaignPicture, 2)
        Me.CampaignPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CampaignPicture.Location = New System.Drawing.Point(43, 20)
        Me.CampaignPicture.Margin = New System.Windows.Forms.Padding(43, 20, 43, 3)
        Me.CampaignPicture.Name = "CampaignPicture"
        Me.CampaignPicture.Size = New System.Drawing.Size(185, 50)
        Me.CampaignPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.CampaignPicture.TabIndex = 5
        Me.CampaignPicture.TabStop = False
        '
        'UploadProgressLabel
        '
        Me.UploadProgressLabel.AutoSize = True
        Me.UploadProgressLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UploadProgressLabel.Location = New System.Drawing.Point(17, 195)
        Me.UploadProgressLabel.Margin = New System.Windows.Forms.Padding(17)
        Me.UploadProgressLabel.Name = "UploadProgressLabel"
        Me.UploadProgressLabel.Size = New System.Drawing.Size(482, 142)
        Me.UploadProgressLabel.TabIndex = 1
        '
        'HeaderLabel
        '
        Me.HeaderLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.HeaderLabel.Location = New System.Drawing.Point(17, 161)
        Me.HeaderLabel.Margin = New System.Windows.Forms.Padding(17, 0, 17, 0)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Size = New System.Drawing.Size(482, 17)
        Me.HeaderLabel.TabIndex = 0
        Me.HeaderLabel.Text = "Direct import of your email templates into a QuameRia campaign, zero hassle, just" & _
    " one process."
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.HeaderLabel.UseMnemonic = False
        '
        'CredentialsChangeLink
        '
        Me.CredentialsChangeLink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CredentialsChangeLink.LinkColor = System.Drawing.SystemColors.ControlText
        Me.CredentialsChangeLink.Location = New System.Drawing.Point(43, 259)
        Me.CredentialsChangeLink.Margin = New System.Windows.Forms.Padding(43, 8, 43, 8)
        Me.CredentialsChangeLink.Name = "CredentialsChangeLink"
        Me.CredentialsChangeLink.Size = New System.Drawing.Size(430, 16)
        Me.CredentialsChangeLink.TabIndex = 3
        Me.CredentialsChangeLink.TabStop = True
        Me.CredentialsChangeLink.Text = "https://www.mailchimp.com"
        Me.CredentialsChangeLink.UseMnemonic = False
        '
        'SubtitleLabel
        '
        Me.SubtitleLabel.AutoSize = True
        Me.SubtitleLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubtitleLabel.Location = New System.Drawing.Point(43, 227)
        Me.SubtitleLabel.Margin = New System.Windows.Forms.Padding(43, 8, 43, 8)
        Me.SubtitleLabel.Name = "SubtitleLabel"
        Me.SubtitleLabel.Size = New System.Drawing.Size(112, 16)
        Me.SubtitleLabel.TabIndex = 2
        Me.SubtitleLabel.Text = "Step 1: Sign In"
        Me.SubtitleLabel.UseMnemonic = False
        '
        'FooterLabel
        '
        Me.FooterLabel.AutoSize = True
        Me.FooterLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FooterLabel.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FooterLabel.Location = New System.Drawing.Point(43, 142)
        Me.FooterLabel.Margin = New System.Windows.Forms.Padding(43, 0, 43, 8)
        Me.FooterLabel.Name = "FooterLabel"
        Me.FooterLabel.Size = New System.Drawing.Size(430, 69)
        Me.FooterLabel.TabIndex = 1
        Me.FooterLabel.Text = "Ready to connect your QuameRia account with Email Design Wizard? Follow the instr" & _
    "uctions below and setup will only take a minute."
        Me.FooterLabel.UseMnemonic = False
        '
        'MainWorker
        '
        Me.MainWorker.WorkerReportsProgress = True
        Me.MainWorker.WorkerSupportsCancellation = True
        '
        'ImageMenu
        '
        Me.ImageMenu.AllowMerge = False
        Me.ImageMenu.BackColor = System.Drawing.Color.Transparent
        Me.ImageMenu.Name = "ImageMenu"
        Me.ImageMenu.ShowImageMargin = False
        Me.ImageMenu.Size = New System.Drawing.Size(36, 4)
        '
        'AutoResponderCampaignMenu
        '
        Me.AutoResponderCampaignMenu.AllowMerge = False
        Me.AutoResponderCampaignMenu.BackColor = System.Drawing.Color.White
        Me.AutoResponderCampaignMenu.Name = "ImageMenu"
        Me.AutoResponderCampaignMenu.Size = New System.Drawing.Size(61, 4)
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogoPictureBox.Location = New System.Drawing.Point(3, 99)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(252, 54)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.LogoPictureBox.TabIndex = 0
        Me.LogoPictureBox.TabStop = False
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DescriptionLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescriptionLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.DescriptionLabel.Location = New System.Drawing.Point(3, 156)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(252, 26)
        Me.DescriptionLabel.TabIndex = 0
        Me.DescriptionLabel.Text = "Sender Email"
        Me.DescriptionLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TitleLabel
        '
        Me.TitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.TitleLabel.Location = New System.Drawing.Point(261, 156)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(252, 26)
        Me.TitleLabel.TabIndex = 1
        Me.TitleLabel.Text = "QuameRia"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CampaignNewPicture
        '
        Me.CampaignNewPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CampaignNewPicture.Location = New System.Drawing.Point(8, 12)
        Me.CampaignNewPicture.Margin = New System.Windows.Forms.Padding(8, 12, 8, 0)
        Me.CampaignNewPicture.Name = "CampaignNewPicture"
        Me.CampaignNewPicture.Size = New System.Drawing.Size(21, 21)
        Me.CampaignNewPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.CampaignNewPicture.TabIndex = 9
        Me.CampaignNewPicture.TabStop = False
        '
        'CampaignNewLabel
        '
        Me.CampaignNewLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CampaignNewLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CampaignNewLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CampaignNewLabel.Location = New System.Drawing.Point(40, 0)
        Me.CampaignNewLabel.Name = "CampaignNewLabel"
        Me.CampaignNewLabel.Size = New System.Drawing.Size(157, 44)
        Me.CampaignNewLabel.TabIndex = 0
        Me.CampaignNewLabel.Text = "Infusionsoft"
        Me.CampaignNewLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CampaignNewLabel.UseMnemonic = False
        '
        'CampaignSelectPicture
        '
        Me.CampaignSelectPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CampaignSelectPicture.Location = New System.Drawing.Point(8, 12)
        Me.CampaignSelectPicture.Margin = New System.Windows.Forms.Padding(8, 12, 8, 0)
        Me.CampaignSelectPicture.Name = "CampaignSelectPicture"
        Me.CampaignSelectPicture.Size = New System.Drawing.Size(21, 21)
        Me.CampaignSelectPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.CampaignSelectPicture.TabIndex = 11
        Me.CampaignSelectPicture.TabStop = False
        '
        'CampaignSelectLabel
        '
        Me.CampaignSelectLabel.BackColor = System.Drawing.Color.Transparent
        Me.CampaignSelectLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CampaignSelectLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CampaignSelectLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CampaignSelectLabel.Location = New System.Drawing.Point(40, 0)
        Me.CampaignSelectLabel.Name = "CampaignSelectLabel"
        Me.CampaignSelectLabel.Size = New System.Drawing.Size(157, 44)
        Me.CampaignSelectLabel.TabIndex = 0
        Me.CampaignSelectLabel.Text = "Drip"
        Me.CampaignSelectLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CampaignSelectLabel.UseMnemonic = False
        '
        'ResponderNewPicture
        '
        Me.ResponderNewPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ResponderNewPicture.Location = New System.Drawing.Point(8, 12)
        Me.ResponderNewPicture.Margin = New System.Windows.Forms.Padding(8, 12, 8, 0)
        Me.ResponderNewPicture.Name = "ResponderNewPicture"
        Me.ResponderNewPicture.Size = New System.Drawing.Size(21, 21)
        Me.ResponderNewPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ResponderNewPicture.TabIndex = 14
        Me.ResponderNewPicture.TabStop = False
        '
        'ResponderNewLabel
        '
        Me.ResponderNewLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ResponderNewLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResponderNewLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResponderNewLabel.Location = New System.Drawing.Point(40, 0)
        Me.ResponderNewLabel.Name = "ResponderNewLabel"
        Me.ResponderNewLabel.Size = New System.Drawing.Size(157, 44)
        Me.ResponderNewLabel.TabIndex = 0
        Me.ResponderNewLabel.Text = "Infusionsoft"
        Me.ResponderNewLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ResponderNewLabel.UseMnemonic = False
        '
        'ResponderSelectPicture
        '
        Me.ResponderSelectPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ResponderSelectPicture.Location = New System.Drawing.Point(8, 12)
        Me.ResponderSelectPicture.Margin = New System.Windows.Forms.Padding(8, 12, 8, 0)
        Me.ResponderSelectPicture.Name = "ResponderSelectPicture"
        Me.ResponderSelectPicture.Size = New System.Drawing.Size(21, 21)
        Me.ResponderSelectPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ResponderSelectPicture.TabIndex = 15
        Me.ResponderSelectPicture.TabStop = False
        '
        'ResponderSelectLabel
        '
        Me.ResponderSelectLabel.BackColor = System.Drawing.Color.Transparent
        Me.ResponderSelectLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ResponderSelectLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResponderSelectLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResponderSelectLabel.Location = New System.Drawing.Point(40, 0)
        Me.ResponderSelectLabel.Name = "ResponderSelectLabel"
        Me.ResponderSelectLabel.Size = New System.Drawing.Size(157, 44)
        Me.ResponderSelectLabel.TabIndex = 0
        Me.ResponderSelectLabel.Text = StringTable.wy(10418)
        Me.ResponderSelectLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ResponderSelectLabel.UseMnemonic = False
        '
        'NextLabel
        '
        Me.NextLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NextLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.NextLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NextLabel.EnableUseGreen = False
        Me.NextLabel.ForeColor = System.Drawing.Color.White
        Me.NextLabel.Location = New System.Drawing.Point(420, 6)
        Me.NextLabel.Margin = New System.Windows.Forms.Padding(3, 6, 16, 9)
        Me.NextLabel.MinimumSize = New System.Drawing.Size(86, 23)
        Me.NextLabel.Name = "NextLabel"
        Me.NextLabel.Size = New System.Drawing.Size(86, 23)
        Me.NextLabel.TabIndex = 2
        Me.NextLabel.Text = "Cancel"
        Me.NextLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BackLabel
        '
        Me.BackLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.BackLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BackLabel.EnableUseGreen = False
        Me.BackLabel.ForeColor = System.Drawing.Color.White
        Me.BackLabel.Location = New System.Drawing.Point(16, 6)
        Me.BackLabel.Margin = New System.Windows.Forms.Padding(16, 6, 3, 9)
        Me.BackLabel.MinimumSize = New System.Drawing.Size(86, 23)
        Me.BackLabel.Name = "BackLabel"
        Me.BackLabel.Size = New System.Drawing.Size(86, 23)
        Me.BackLabel.TabIndex = 0
        Me.BackLabel.Text = "Back"
        Me.BackLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ContentPanel
        '
        Me.ContentPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ContentPanel.Controls.Add(Me.LogoPicture)
        Me.ContentPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentPanel.Location = New System.Drawing.Point(0, 20)
        Me.ContentPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.ContentPanel.Name = "ContentPanel"
        Me.ContentLayout.SetRowSpan(Me.ContentPanel, 2)
        Me.ContentPanel.Size = New System.Drawing.Size(100, 503)
        Me.ContentPanel.TabIndex = 1
        '
        'LogoPicture
        '
        Me.LogoPicture.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LogoPicture.Location = New System.Drawing.Point(0, 245)
        Me.LogoPicture.Name = "LogoPicture"
        Me.LogoPicture.Size = New System.Drawing.Size(100, 258)
        Me.LogoPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.LogoPicture.TabIndex = 0
        Me.LogoPicture.TabStop = False
        '
        'ButtonLayoutPanel
        '
        Me.ButtonLayoutPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.ButtonLayoutPanel.ColumnCount = 3
        Me.ContentLayout.SetColumnSpan(Me.ButtonLayoutPanel, 2)
        Me.ButtonLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ButtonLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.ButtonLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.ButtonLayoutPanel.Controls.Add(Me.ArrowPicture, 1, 0)
        Me.ButtonLayoutPanel.Controls.Add(Me.IconPicture, 2, 0)
        Me.ButtonLayoutPanel.Controls.Add(Me.InfoLabel, 0, 0)
        Me.ButtonLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.ButtonLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonLayoutPanel.Name = "ButtonLayoutPanel"
        Me.ButtonLayoutPanel.RowCount = 1
        Me.ButtonLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ButtonLayoutPanel.Size = New System.Drawing.Size(622, 20)
        Me.ButtonLayoutPanel.TabIndex = 0
        '
        'ArrowPicture
        '
        Me.ArrowPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ArrowPicture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ArrowPicture.Location = New System.Drawing.Point(542, 0)
        Me.ArrowPicture.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.ArrowPicture.Name = "ArrowPicture"
        Me.ArrowPicture.Size = New System.Drawing.Size(20, 20)
        Me.ArrowPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ArrowPicture.TabIndex = 1
        Me.ArrowPicture.TabStop = False
        '
        'IconPicture
        '
        Me.IconPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IconPicture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IconPicture.Location = New System.Drawing.Point(570, 0)
        Me.IconPicture.Margin = New System.Windows.Forms.Padding(0, 0, 12, 0)
        Me.IconPicture.Name = "IconPicture"
        Me.IconPicture.Size = New System.Drawing.Size(40, 20)
        Me.IconPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IconPicture.TabIndex = 2
        Me.IconPicture.TabStop = False
        '
        'InfoLabel
        '
        Me.InfoLabel.AutoSize = True
        Me.InfoLabel.BackColor = System.Drawing.Color.Transparent
        Me.InfoLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InfoLabel.ForeColor = System.Drawing.Color.White
        Me.InfoLabel.Location = New System.Drawing.Point(0, 0)
        Me.InfoLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New System.Drawing.Size(542, 20)
        Me.InfoLabel.TabIndex = 0
        Me.InfoLabel.Text = "Export to QuameRia"
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.InfoLabel.UseMnemonic = False
        '
        'ContentLayout
        '
        Me.ContentLayout.AutoSize = True
        Me.ContentLayout.ColumnCount = 2
        Me.ContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.ContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ContentLayout.Controls.Add(Me.ButtonLayoutPanel, 0, 0)
        Me.ContentLayout.Controls.Add(Me.ContentPanel, 0, 1)
        Me.ContentLayout.Controls.Add(Me.CheckboxPanel, 1, 2)
        Me.ContentLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentLayout.Location = New System.Drawing.Point(0, 0)
        Me.ContentLayout.Name = "ContentLayout"
        Me.ContentLayout.RowCount = 3
        Me.ContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.ContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.ContentLayout.Size = New System.Drawing.Size(622, 523)
        Me.ContentLayout.TabIndex = 0
        '
        'CheckboxPanel
        '
        Me.CheckboxPanel.AutoSize = True
        Me.CheckboxPanel.ColumnCount = 3
        Me.CheckboxPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.CheckboxPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 29.50191!))
        Me.CheckboxPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.49809!))
        Me.CheckboxPanel.Controls.Add(Me.BackLabel, 0, 0)
        Me.CheckboxPanel.Controls.Add(Me.NextLabel, 2, 0)
        Me.CheckboxPanel.Controls.Add(Me.StoreLabel, 1, 0)
        Me.CheckboxPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckboxPanel.Location = New System.Drawing.Point(100, 487)
        Me.CheckboxPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckboxPanel.MinimumSize = New System.Drawing.Size(522, 38)
        Me.CheckboxPanel.Name = "CheckboxPanel"
        Me.CheckboxPanel.RowCount = 1
        Me.CheckboxPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.CheckboxPanel.Size = New System.Drawing.Size(522, 38)
        Me.CheckboxPanel.TabIndex = 2
        '
        'StoreLabel
        '
        Me.StoreLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.StoreLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.StoreLabel.EnableUseGreen = True
        Me.StoreLabel.ForeColor = System.Drawing.Color.White
        Me.StoreLabel.Location = New System.Drawing.Point(325, 6)
        Me.StoreLabel.Margin = New System.Windows.Forms.Padding(64, 6, 3, 9)
        Me.StoreLabel.MinimumSize = New System.Drawing.Size(86, 23)
        Me.StoreLabel.Name = "StoreLabel"
        Me.StoreLabel.Size = New System.Drawing.Size(86, 23)
        Me.StoreLabel.TabIndex = 1
        Me.StoreLabel.Text = "Back"
        Me.StoreLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.StoreLabel.Visible = False
        '
        'PositionCampaignPanel
        '
        Me.PositionCampaignPanel.ColumnCount = 2
        Me.PositionCampaignPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PositionCampaignPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PositionCampaignPanel.Controls.Add(Me.ResponderSelectPanel, 1, 4)
        Me.PositionCampaignPanel.Controls.Add(Me.CampaignSelectPanel, 0, 4)
        Me.PositionCampaignPanel.Controls.Add(Me.ResponderNewPanel, 1, 3)
        Me.PositionCampaignPanel.Controls.Add(Me.CampaignPicture, 0, 0)
        Me.PositionCampaignPanel.Controls.Add(Me.LogoPictureBox, 0, 1)
        Me.PositionCampaignPanel.Controls.Add(Me.SeparatorPicture, 1, 1)
        Me.PositionCampaignPanel.Controls.Add(Me.TitleLabel, 1, 2)
        Me.PositionCampaignPanel.Controls.Add(Me.DescriptionLabel, 0, 2)
        Me.PositionCampaignPanel.Controls.Add(Me.CampaignNewPanel, 0, 3)
        Me.PositionCampaignPanel.Location = New System.Drawing.Point(100, 20)
        Me.PositionCampaignPanel.Name = "PositionCampaignPanel"
        Me.PositionCampaignPanel.RowCount = 6
        Me.PositionCampaignPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.PositionCampaignPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.PositionCampaignPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.PositionCampaignPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 68.0!))
        Me.PositionCampaignPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.PositionCampaignPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.PositionCampaignPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.PositionCampaignPanel.Size = New System.Drawing.Size(516, 354)
        Me.PositionCampaignPanel.TabIndex = 5
        Me.PositionCampaignPanel.Visible = False
        '
        'ResponderSelectPanel
        '
        Me.ResponderSelectPanel.ColumnCount = 2
        Me.ResponderSelectPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.ResponderSelectPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ResponderSelectPanel.Controls.Add(Me.ResponderSelectLabel, 1, 0)
        Me.ResponderSelectPanel.Controls.Add(Me.ResponderSelectPicture, 0, 0)
        Me.ResponderSelectPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResponderSelectPanel.Location = New System.Drawing.Point(287, 250)
        Me.ResponderSelectPanel.Margin = New System.Windows.Forms.Padding(29, 0, 29, 11)
        Me.ResponderSelectPanel.Name = "ResponderSelectPanel"
        Me.ResponderSelectPanel.RowCount = 1
        Me.ResponderSelectPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ResponderSelectPanel.Size = New System.Drawing.Size(200, 44)
        Me.ResponderSelectPanel.TabIndex = 5
        '
        'CampaignSelectPanel
        '
        Me.CampaignSelectPanel.ColumnCount = 2
        Me.CampaignSelectPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.CampaignSelectPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.CampaignSelectPanel.Controls.Add(Me.CampaignSelectLabel, 1, 0)
        Me.CampaignSelectPanel.Controls.Add(Me.CampaignSelectPicture, 0, 0)
        Me.CampaignSelectPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CampaignSelectPanel.Location = New System.Drawing.Point(29, 250)
        Me.CampaignSelectPanel.Margin = New System.Windows.Forms.Padding(29, 0, 29, 11)
        Me.CampaignSelectPanel.Name = "CampaignSelectPanel"
        Me.CampaignSelectPanel.RowCount = 1
        Me.CampaignSelectPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.CampaignSelectPanel.Size = New System.Drawing.Size(200, 44)
        Me.CampaignSelectPanel.TabIndex = 4
        '
        'ResponderNewPanel
        '
        Me.ResponderNewPanel.ColumnCount = 2
        Me.ResponderNewPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.ResponderNewPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ResponderNewPanel.Controls.Add(Me.ResponderNewLabel, 1, 0)
        Me.ResponderNewPanel.Controls.Add(Me.ResponderNewPicture, 0, 0)
        Me.ResponderNewPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResponderNewPanel.Location = New System.Drawing.Point(287, 206)
        Me.ResponderNewPanel.Margin = New System.Windows.Forms.Padding(29, 24, 29, 0)
        Me.ResponderNewPanel.Name = "ResponderNewPanel"
        Me.ResponderNewPanel.RowCount = 1
        Me.ResponderNewPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ResponderNewPanel.Size = New System.Drawing.Size(200, 44)
        Me.ResponderNewPanel.TabIndex = 3
        '
        'CampaignNewPanel
        '
        Me.CampaignNewPanel.ColumnCount = 2
        Me.CampaignNewPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.CampaignNewPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.CampaignNewPanel.Controls.Add(Me.CampaignNewLabel, 1, 0)
        Me.CampaignNewPanel.Controls.Add(Me.CampaignNewPicture, 0, 0)
        Me.CampaignNewPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CampaignNewPanel.Location = New System.Drawing.Point(29, 206)
        Me.CampaignNewPanel.Margin = New System.Windows.Forms.Padding(29, 24, 29, 0)
        Me.CampaignNewPanel.Name = "CampaignNewPanel"
        Me.CampaignNewPanel.RowCount = 1
        Me.CampaignNewPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.CampaignNewPanel.Size = New System.Drawing.Size(200, 44)
        Me.CampaignNewPanel.TabIndex = 2
        '
        'ButtonLayout
        '
        Me.ButtonLayout.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ButtonLayout.ColumnCount = 1
        Me.ButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ButtonLayout.Controls.Add(Me.UploadProgressLabel, 0, 2)
        Me.ButtonLayout.Controls.Add(Me.UploadPicture, 0, 0)
        Me.ButtonLayout.Controls.Add(Me.HeaderLabel, 0, 1)
        Me.ButtonLayout.Location = New System.Drawing.Point(100, 20)
        Me.ButtonLayout.Name = "ButtonLayout"
        Me.ButtonLayout.RowCount = 3
        Me.ButtonLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 90.0!))
        Me.ButtonLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.ButtonLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 175.0!))
        Me.ButtonLayout.Size = New System.Drawing.Size(516, 354)
        Me.ButtonLayout.TabIndex = 6
        Me.ButtonLayout.Visible = False
        '
        'UploadPicture
        '
        Me.UploadPicture.Location = New System.Drawing.Point(43, 20)
        Me.UploadPicture.Margin = New System.Windows.Forms.Padding(43, 20, 43, 3)
        Me.UploadPicture.Name = "UploadPicture"
        Me.UploadPicture.Size = New System.Drawing.Size(185, 50)
        Me.UploadPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.UploadPicture.TabIndex = 7
        Me.UploadPicture.TabStop = False
        '
        'PositionLoginPanel
        '
        Me.PositionLoginPanel.ColumnCount = 4
        Me.PositionLoginPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.PositionLoginPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 58.11966!))
        Me.PositionLoginPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 41.88034!))
        Me.PositionLoginPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.PositionLoginPanel.Controls.Add(Me.LoginPicture, 1, 0)
        Me.PositionLoginPanel.Controls.Add(Me.UsernameLabel, 1, 1)
        Me.PositionLoginPanel.Controls.Add(Me.LoginInfoLink, 1, 2)
        Me.PositionLoginPanel.Controls.Add(Me.PasswordLabel, 1, 3)
        Me.PositionLoginPanel.Controls.Add(Me.CredentialsPanel, 1, 4)
        Me.PositionLoginPanel.Controls.Add(Me.ButtonsPanel, 2, 4)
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
        'UsernameLabel
        '
        Me.PositionLoginPanel.SetColumnSpan(Me.UsernameLabel, 2)
        Me.UsernameLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsernameLabel.Location = New System.Drawing.Point(51, 78)
        Me.UsernameLabel.Name = "UsernameLabel"
        Me.UsernameLabel.Size = New System.Drawing.Size(411, 54)
        Me.UsernameLabel.TabIndex = 0
        Me.UsernameLabel.Text = "LinkLabel1"
        '
        'LoginInfoLink
        '
        Me.PositionLoginPanel.SetColumnSpan(Me.LoginInfoLink, 2)
        Me.LoginInfoLink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginInfoLink.Location = New System.Drawing.Point(51, 132)
        Me.LoginInfoLink.Name = "LoginInfoLink"
        Me.LoginInfoLink.Size = New System.Drawing.Size(411, 38)
        Me.LoginInfoLink.TabIndex = 1
        Me.LoginInfoLink.TabStop = True
        Me.LoginInfoLink.Text = "LinkLabel1"
        '
        'PasswordLabel
        '
        Me.PositionLoginPanel.SetColumnSpan(Me.PasswordLabel, 2)
        Me.PasswordLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PasswordLabel.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordLabel.Location = New System.Drawing.Point(51, 170)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(411, 27)
        Me.PasswordLabel.TabIndex = 2
        Me.PasswordLabel.Text = "Enter your QuameRia account details below to connect to Email Design Wizard."
        '
        'CredentialsPanel
        '
        Me.CredentialsPanel.ColumnCount = 1
        Me.CredentialsPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.CredentialsPanel.Controls.Add(Me.LoginHintLabel, 0, 0)
        Me.CredentialsPanel.Controls.Add(Me.LoginUsernameBox, 0, 1)
        Me.CredentialsPanel.Controls.Add(Me.ServerLabel, 0, 2)
        Me.CredentialsPanel.Controls.Add(Me.LoginPasswordBox, 0, 3)
        Me.CredentialsPanel.Controls.Add(Me.RememberCheckBox, 0, 4)
        Me.CredentialsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CredentialsPanel.Location = New System.Drawing.Point(51, 200)
        Me.CredentialsPanel.Name = "CredentialsPanel"
        Me.CredentialsPanel.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.CredentialsPanel.RowCount = 5
        Me.CredentialsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.CredentialsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.CredentialsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.CredentialsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.CredentialsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.0!))
        Me.CredentialsPanel.Size = New System.Drawing.Size(236, 123)
        Me.CredentialsPanel.TabIndex = 3
        '
        'LoginHintLabel
        '
        Me.LoginHintLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginHintLabel.Location = New System.Drawing.Point(8, 0)
        Me.LoginHintLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.LoginHintLabel.Name = "LoginHintLabel"
        Me.LoginHintLabel.Size = New System.Drawing.Size(220, 22)
        Me.LoginHintLabel.TabIndex = 0
        Me.LoginHintLabel.Text = "API Password"
        Me.LoginHintLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LoginUsernameBox
        '
        Me.LoginUsernameBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginUsernameBox.Location = New System.Drawing.Point(11, 22)
        Me.LoginUsernameBox.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.LoginUsernameBox.Name = "LoginUsernameBox"
        Me.LoginUsernameBox.Size = New System.Drawing.Size(214, 22)
        Me.LoginUsernameBox.TabIndex = 1
        '
        'ServerLabel
        '
        Me.ServerLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ServerLabel.Location = New System.Drawing.Point(11, 50)
        Me.ServerLabel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.ServerLabel.Name = "ServerLabel"
        Me.ServerLabel.Size = New System.Drawing.Size(214, 16)
        Me.ServerLabel.TabIndex = 2
        Me.ServerLabel.Text = "API Key (Only if you want to import lists)"
        Me.ServerLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LoginPasswordBox
        '
        Me.LoginPasswordBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginPasswordBox.Location = New System.Drawing.Point(11, 66)
        Me.LoginPasswordBox.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.LoginPasswordBox.Name = "LoginPasswordBox"
        Me.LoginPasswordBox.Size = New System.Drawing.Size(214, 22)
        Me.LoginPasswordBox.TabIndex = 3
        Me.LoginPasswordBox.UseSystemPasswordChar = True
        '
        'RememberCheckBox
        '
        Me.RememberCheckBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RememberCheckBox.Location = New System.Drawing.Point(11, 91)
        Me.RememberCheckBox.Name = "RememberCheckBox"
        Me.RememberCheckBox.Size = New System.Drawing.Size(214, 29)
        Me.RememberCheckBox.TabIndex = 4
        Me.RememberCheckBox.Text = "Use Secure Connection (SSL)"
        Me.RememberCheckBox.UseVisualStyleBackColor = True
        '
        'ButtonsPanel
        '
        Me.ButtonsPanel.ColumnCount = 1
        Me.ButtonsPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ButtonsPanel.Controls.Add(Me.ErrorLabel, 0, 0)
        Me.ButtonsPanel.Controls.Add(Me.LoginLink, 0, 1)
        Me.ButtonsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonsPanel.Location = New System.Drawing.Point(306, 200)
        Me.ButtonsPanel.Margin = New System.Windows.Forms.Padding(16, 3, 3, 3)
        Me.ButtonsPanel.Name = "ButtonsPanel"
        Me.ButtonsPanel.RowCount = 2
        Me.ButtonsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ButtonsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ButtonsPanel.Size = New System.Drawing.Size(156, 123)
        Me.ButtonsPanel.TabIndex = 4
        '
        'ErrorLabel
        '
        Me.ErrorLabel.AutoSize = True
        Me.ErrorLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ErrorLabel.Location = New System.Drawing.Point(16, 0)
        Me.ErrorLabel.Margin = New System.Windows.Forms.Padding(16, 0, 16, 8)
        Me.ErrorLabel.Name = "ErrorLabel"
        Me.ErrorLabel.Size = New System.Drawing.Size(124, 53)
        Me.ErrorLabel.TabIndex = 0
        Me.ErrorLabel.Text = "... Or sign in if you already have a QuameRia account"
        Me.ErrorLabel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LoginLink
        '
        Me.LoginLink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginLink.Location = New System.Drawing.Point(16, 69)
        Me.LoginLink.Margin = New System.Windows.Forms.Padding(16, 8, 16, 0)
        Me.LoginLink.Name = "LoginLink"
        Me.LoginLink.Size = New System.Drawing.Size(124, 54)
        Me.LoginLink.TabIndex = 1
        Me.LoginLink.TabStop = True
        Me.LoginLink.Text = "... Or sign in if you already have a QuameRia account"
        '
        'LoginProgressLabel
        '
        Me.PositionLoginPanel.SetColumnSpan(Me.LoginProgressLabel, 2)
        Me.LoginProgressLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginProgressLabel.Location = New System.Drawing.Point(51, 326)
        Me.LoginProgressLabel.Name = "LoginProgressLabel"
        Me.LoginProgressLabel.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.LoginProgressLabel.Size = New System.Drawing.Size(411, 28)
        Me.LoginProgressLabel.TabIndex = 5
        '
        'LoginOptionsPanel
        '
        Me.LoginOptionsPanel.ColumnCount = 1
        Me.LoginOptionsPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LoginOptionsPanel.Controls.Add(Me.CredentialsPicture, 0, 0)
        Me.LoginOptionsPanel.Controls.Add(Me.StatusLabel, 0, 1)
        Me.LoginOptionsPanel.Controls.Add(Me.CredentialsProgressLabel, 0, 5)
        Me.LoginOptionsPanel.Controls.Add(Me.SubtitleLabel, 0, 3)
        Me.LoginOptionsPanel.Controls.Add(Me.FooterLabel, 0, 2)
        Me.LoginOptionsPanel.Controls.Add(Me.CredentialsChangeLink, 0, 4)
        Me.LoginOptionsPanel.Location = New System.Drawing.Point(100, 20)
        Me.LoginOptionsPanel.Name = "LoginOptionsPanel"
        Me.LoginOptionsPanel.RowCount = 6
        Me.LoginOptionsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 75.35211!))
        Me.LoginOptionsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 24.64789!))
        Me.LoginOptionsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 77.0!))
        Me.LoginOptionsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.LoginOptionsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.LoginOptionsPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.LoginOptionsPanel.Size = New System.Drawing.Size(516, 354)
        Me.LoginOptionsPanel.TabIndex = 4
        Me.LoginOptionsPanel.Visible = False
        '
        'CredentialsPicture
        '
        Me.CredentialsPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CredentialsPicture.Location = New System.Drawing.Point(43, 20)
        Me.CredentialsPicture.Margin = New System.Windows.Forms.Padding(43, 20, 43, 3)
        Me.CredentialsPicture.Name = "CredentialsPicture"
        Me.CredentialsPicture.Size = New System.Drawing.Size(185, 50)
        Me.CredentialsPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.CredentialsPicture.TabIndex = 6
        Me.CredentialsPicture.TabStop = False
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusLabel.Location = New System.Drawing.Point(43, 115)
        Me.StatusLabel.Margin = New System.Windows.Forms.Padding(43, 8, 43, 8)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(430, 19)
        Me.StatusLabel.TabIndex = 0
        Me.StatusLabel.Text = "Need QuameRia? No problem."
        Me.StatusLabel.UseMnemonic = False
        '
        'CredentialsProgressLabel
        '
        Me.CredentialsProgressLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CredentialsProgressLabel.Location = New System.Drawing.Point(17, 291)
        Me.CredentialsProgressLabel.Margin = New System.Windows.Forms.Padding(17, 8, 17, 0)
        Me.CredentialsProgressLabel.Name = "CredentialsProgressLabel"
        Me.CredentialsProgressLabel.Size = New System.Drawing.Size(482, 63)
        Me.CredentialsProgressLabel.TabIndex = 4
        Me.CredentialsProgressLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CredentialsProgressLabel.UseMnemonic = False
        '
        'ReportWorker
        '
        Me.ReportWorker.WorkerReportsProgress = True
        Me.ReportWorker.WorkerSupportsCancellation = True
        '
        'OverlayPicture
        '
        Me.OverlayPicture.Image = CType(resources.GetObject("OverlayPicture.Image"), System.Drawing.Image)
        Me.OverlayPicture.Location = New System.Drawing.Point(0, 0)
        Me.OverlayPicture.Name = "OverlayPicture"
        Me.OverlayPicture.Size = New System.Drawing.Size(83, 40)
        Me.OverlayPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.OverlayPicture.TabIndex = 76
        Me.OverlayPicture.TabStop = False
        Me.OverlayPicture.Visible = False
        '
        'MainToolTip
        '
        Me.MainToolTip.OwnerDraw = True
        '
        'ThumbsWorker
        '
        Me.ThumbsWorker.WorkerReportsProgress = True
        Me.ThumbsWorker.WorkerSupportsCancellation = True
        '
        'ThumbsImageList
        '
        Me.ThumbsImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ThumbsImageList.ImageSize = New System.Drawing.Size(70, 70)
        Me.ThumbsImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'ReportResultLabel
        '
        Me.ReportResultLabel.AutoSize = True
        Me.ReportResultLabel.BackColor = System.Drawing.Color.Transparent
        Me.ReportResultLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportResultLabel.Font = New System.Drawing.Font("Segoe UI", 30.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportResultLabel.Location = New System.Drawing.Point(266, 264)
        Me.ReportResultLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportResultLabel.Name = "ReportResultLabel"
        Me.CompressionPanel.SetRowSpan(Me.ReportResultLabel, 2)
        Me.ReportResultLabel.Size = New System.Drawing.Size(230, 48)
        Me.ReportResultLabel.TabIndex = 9
        Me.ReportResultLabel.Text = "-"
        Me.ReportResultLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ReportResultLabel.Visible = False
        '
        'ReportTotalSizeLabel
        '
        Me.ReportTotalSizeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportTotalSizeLabel.Location = New System.Drawing.Point(266, 240)
        Me.ReportTotalSizeLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportTotalSizeLabel.Name = "ReportTotalSizeLabel"
        Me.ReportTotalSizeLabel.Size = New System.Drawing.Size(230, 24)
        Me.ReportTotalSizeLabel.TabIndex = 4
        Me.ReportTotalSizeLabel.Text = "-"
        Me.ReportTotalSizeLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ReportTotalSizeLabel.Visible = False
        '
        'ReportImagesLabel
        '
        Me.ReportImagesLabel.AutoSize = True
        Me.ReportImagesLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportImagesLabel.Location = New System.Drawing.Point(20, 288)
        Me.ReportImagesLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportImagesLabel.Name = "ReportImagesLabel"
        Me.ReportImagesLabel.Size = New System.Drawing.Size(16, 24)
        Me.ReportImagesLabel.TabIndex = 7
        Me.ReportImagesLabel.Text = "-"
        Me.ReportImagesLabel.Visible = False
        '
        'ReportHtmlSizeLabel
        '
        Me.ReportHtmlSizeLabel.AutoSize = True
        Me.ReportHtmlSizeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportHtmlSizeLabel.Location = New System.Drawing.Point(20, 264)
        Me.ReportHtmlSizeLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportHtmlSizeLabel.Name = "ReportHtmlSizeLabel"
        Me.ReportHtmlSizeLabel.Size = New System.Drawing.Size(16, 24)
        Me.ReportHtmlSizeLabel.TabIndex = 5
        Me.ReportHtmlSizeLabel.Text = "-"
        Me.ReportHtmlSizeLabel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ReportHtmlSizeLabel.Visible = False
        '
        'CompressionPicture
        '
        Me.CompressionPanel.SetColumnSpan(Me.CompressionPicture, 3)
        Me.CompressionPicture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CompressionPicture.Dock = System.Windows.Forms.DockStyle.Top
        Me.CompressionPicture.Location = New System.Drawing.Point(20, 20)
        Me.CompressionPicture.Margin = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.CompressionPicture.Name = "CompressionPicture"
        Me.CompressionPicture.Size = New System.Drawing.Size(476, 50)
        Me.CompressionPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.CompressionPicture.TabIndex = 4
        Me.CompressionPicture.TabStop = False
        '
        'ReportProgressLabel
        '
        Me.ReportProgressLabel.AutoSize = True
        Me.ReportProgressLabel.BackColor = System.Drawing.Color.Transparent
        Me.CompressionPanel.SetColumnSpan(Me.ReportProgressLabel, 3)
        Me.ReportProgressLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportProgressLabel.Location = New System.Drawing.Point(20, 192)
        Me.ReportProgressLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportProgressLabel.Name = "ReportProgressLabel"
        Me.ReportProgressLabel.Size = New System.Drawing.Size(476, 10)
        Me.ReportProgressLabel.TabIndex = 2
        '
        'GroupReportTitle
        '
        Me.GroupReportTitle.AutoSize = True
        Me.GroupReportTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.CompressionPanel.SetColumnSpan(Me.GroupReportTitle, 3)
        Me.GroupReportTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupReportTitle.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupReportTitle.Location = New System.Drawing.Point(20, 106)
        Me.GroupReportTitle.Margin = New System.Windows.Forms.Padding(0, 6, 0, 4)
        Me.GroupReportTitle.Name = "GroupReportTitle"
        Me.GroupReportTitle.Size = New System.Drawing.Size(476, 18)
        Me.GroupReportTitle.TabIndex = 0
        Me.GroupReportTitle.Text = "Email Subscribers Platform"
        Me.GroupReportTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReportHtmlSizeValue
        '
        Me.ReportHtmlSizeValue.AutoSize = True
        Me.ReportHtmlSizeValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportHtmlSizeValue.Location = New System.Drawing.Point(36, 264)
        Me.ReportHtmlSizeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportHtmlSizeValue.Name = "ReportHtmlSizeValue"
        Me.ReportHtmlSizeValue.Size = New System.Drawing.Size(230, 24)
        Me.ReportHtmlSizeValue.TabIndex = 6
        Me.ReportHtmlSizeValue.Text = "-"
        Me.ReportHtmlSizeValue.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ReportHtmlSizeValue.Visible = False
        '
        'ReportImagesValue
        '
        Me.ReportImagesValue.AutoSize = True
        Me.ReportImagesValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportImagesValue.Location = New System.Drawing.Point(36, 288)
        Me.ReportImagesValue.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportImagesValue.Name = "ReportImagesValue"
        Me.ReportImagesValue.Size = New System.Drawing.Size(230, 24)
        Me.ReportImagesValue.TabIndex = 8
        Me.ReportImagesValue.Text = "-"
        Me.ReportImagesValue.Visible = False
        '
        'ReportWeightTitle
        '
        Me.CompressionPanel.SetColumnSpan(Me.ReportWeightTitle, 3)
        Me.ReportWeightTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportWeightTitle.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.ReportWeightTitle.Location = New System.Drawing.Point(20, 202)
        Me.ReportWeightTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportWeightTitle.Name = "ReportWeightTitle"
        Me.ReportWeightTitle.Size = New System.Drawing.Size(476, 38)
        Me.ReportWeightTitle.TabIndex = 3
        Me.ReportWeightTitle.Text = "Email Subscribers Platform"
        Me.ReportWeightTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReportSelectPanel
        '
        Me.ReportSelectPanel.ColumnCount = 5
        Me.CompressionPanel.SetColumnSpan(Me.ReportSelectPanel, 3)
        Me.ReportSelectPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.ReportSelectPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 108.0!))
        Me.ReportSelectPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.ReportSelectPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 122.0!))
        Me.ReportSelectPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ReportSelectPanel.Controls.Add(Me.PngOptimizationLabel, 1, 1)
        Me.ReportSelectPanel.Controls.Add(Me.PngOptimizationCombo, 2, 1)
        Me.ReportSelectPanel.Controls.Add(Me.ReportIcon, 0, 0)
        Me.ReportSelectPanel.Controls.Add(Me.JpegCompressionLabel, 1, 0)
        Me.ReportSelectPanel.Controls.Add(Me.ReportJpegLabel, 3, 0)
        Me.ReportSelectPanel.Controls.Add(Me.ReportPngLabel, 3, 1)
        Me.ReportSelectPanel.Controls.Add(Me.ReportRefreshLabel, 4, 0)
        Me.ReportSelectPanel.Controls.Add(Me.JpegCompressionTrackbar, 2, 0)
        Me.ReportSelectPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportSelectPanel.Location = New System.Drawing.Point(20, 128)
        Me.ReportSelectPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.ReportSelectPanel.Name = "ReportSelectPanel"
        Me.ReportSelectPanel.RowCount = 2
        Me.ReportSelectPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.ReportSelectPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.ReportSelectPanel.Size = New System.Drawing.Size(476, 64)
        Me.ReportSelectPanel.TabIndex = 1
        '
        'PngOptimizationLabel
        '
        Me.PngOptimizationLabel.AutoSize = True
        Me.PngOptimizationLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PngOptimizationLabel.Location = New System.Drawing.Point(54, 32)
        Me.PngOptimizationLabel.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.PngOptimizationLabel.MaximumSize = New System.Drawing.Size(104, 40)
        Me.PngOptimizationLabel.Name = "PngOptimizationLabel"
        Me.PngOptimizationLabel.Size = New System.Drawing.Size(104, 32)
        Me.PngOptimizationLabel.TabIndex = 3
        Me.PngOptimizationLabel.Text = StringTable.wy(13548)
        Me.PngOptimizationLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PngOptimizationCombo
        '
        Me.PngOptimizationCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PngOptimizationCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PngOptimizationCombo.FormattingEnabled = True
        Me.PngOptimizationCombo.Location = New System.Drawing.Point(161, 36)
        Me.PngOptimizationCombo.Margin = New System.Windows.Forms.Padding(3, 4, 0, 2)
        Me.PngOptimizationCombo.MaximumSize = New System.Drawing.Size(220, 0)
        Me.PngOptimizationCombo.Name = "PngOptimizationCombo"
        Me.PngOptimizationCombo.Size = New System.Drawing.Size(97, 22)
        Me.PngOptimizationCombo.TabIndex = 4
        '
        'ReportIcon
        '
        Me.ReportIcon.Dock = System.Windows.Forms.DockStyle.Left
        Me.ReportIcon.Location = New System.Drawing.Point(0, 4)
        Me.ReportIcon.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.ReportIcon.Name = "ReportIcon"
        Me.ReportSelectPanel.SetRowSpan(Me.ReportIcon, 2)
        Me.ReportIcon.Size = New System.Drawing.Size(50, 60)
        Me.ReportIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ReportIcon.TabIndex = 17
        Me.ReportIcon.TabStop = False
        '
        'JpegCompressionLabel
        '
        Me.JpegCompressionLabel.AutoSize = True
        Me.JpegCompressionLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JpegCompressionLabel.Location = New System.Drawing.Point(54, 0)
        Me.JpegCompressionLabel.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.JpegCompressionLabel.MaximumSize = New System.Drawing.Size(104, 40)
        Me.JpegCompressionLabel.Name = "JpegCompressionLabel"
        Me.JpegCompressionLabel.Size = New System.Drawing.Size(104, 32)
        Me.JpegCompressionLabel.TabIndex = 0
        Me.JpegCompressionLabel.Text = StringTable.wy(13482)
        Me.JpegCompressionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ReportJpegLabel
        '
        Me.ReportJpegLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportJpegLabel.Location = New System.Drawing.Point(264, 0)
        Me.ReportJpegLabel.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.ReportJpegLabel.Name = "ReportJpegLabel"
        Me.ReportJpegLabel.Size = New System.Drawing.Size(113, 32)
        Me.ReportJpegLabel.TabIndex = 2
        Me.ReportJpegLabel.Text = "-"
        Me.ReportJpegLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ReportJpegLabel.UseMnemonic = False
        Me.ReportJpegLabel.Visible = False
        '
        'ReportPngLabel
        '
        Me.ReportPngLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportPngLabel.Location = New System.Drawing.Point(264, 32)
        Me.ReportPngLabel.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.ReportPngLabel.Name = "ReportPngLabel"
        Me.ReportPngLabel.Size = New System.Drawing.Size(113, 32)
        Me.ReportPngLabel.TabIndex = 6
        Me.ReportPngLabel.Text = "-"
        Me.ReportPngLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ReportPngLabel.UseMnemonic = False
        Me.ReportPngLabel.Visible = False
        '
        'ReportRefreshLabel
        '
        Me.ReportRefreshLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.ReportRefreshLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ReportRefreshLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportRefreshLabel.ForeColor = System.Drawing.Color.White
        Me.ReportRefreshLabel.Location = New System.Drawing.Point(380, 9)
        Me.ReportRefreshLabel.Margin = New System.Windows.Forms.Padding(0, 9, 3, 5)
        Me.ReportRefreshLabel.Name = "ReportRefreshLabel"
        Me.ReportSelectPanel.SetRowSpan(Me.ReportRefreshLabel, 2)
        Me.ReportRefreshLabel.Size = New System.Drawing.Size(93, 50)
        Me.ReportRefreshLabel.TabIndex = 5
        Me.ReportRefreshLabel.Text = "-"
        Me.ReportRefreshLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ReportRefreshLabel.UseMnemonic = False
        '
        'JpegCompressionTrackbar
        '
        Me.JpegCompressionTrackbar.AutoSize = False
        Me.JpegCompressionTrackbar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JpegCompressionTrackbar.Location = New System.Drawing.Point(158, 3)
        Me.JpegCompressionTrackbar.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.JpegCompressionTrackbar.Maximum = 100
        Me.JpegCompressionTrackbar.Minimum = 1
        Me.JpegCompressionTrackbar.Name = "JpegCompressionTrackbar"
        Me.JpegCompressionTrackbar.Size = New System.Drawing.Size(100, 26)
        Me.JpegCompressionTrackbar.SmallChange = 5
        Me.JpegCompressionTrackbar.TabIndex = 1
        Me.JpegCompressionTrackbar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.JpegCompressionTrackbar.Value = 1
        '
        'CompressionPanel
        '
        Me.CompressionPanel.ColumnCount = 3
        Me.CompressionPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.CompressionPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.CompressionPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.CompressionPanel.Controls.Add(Me.CheckLinksLabel, 0, 15)
        Me.CompressionPanel.Controls.Add(Me.ReportSelectPanel, 0, 2)
        Me.CompressionPanel.Controls.Add(Me.ReportWeightTitle, 0, 4)
        Me.CompressionPanel.Controls.Add(Me.ReportImagesValue, 1, 7)
        Me.CompressionPanel.Controls.Add(Me.ReportHtmlSizeValue, 1, 6)
        Me.CompressionPanel.Controls.Add(Me.GroupReportTitle, 0, 1)
        Me.CompressionPanel.Controls.Add(Me.ReportProgressLabel, 0, 3)
        Me.CompressionPanel.Controls.Add(Me.CompressionPicture, 0, 0)
        Me.CompressionPanel.Controls.Add(Me.ReportHtmlSizeLabel, 0, 6)
        Me.CompressionPanel.Controls.Add(Me.ReportImagesLabel, 0, 7)
        Me.CompressionPanel.Controls.Add(Me.ReportTotalSizeLabel, 2, 5)
        Me.CompressionPanel.Controls.Add(Me.ReportResultLabel, 2, 6)
        Me.CompressionPanel.Controls.Add(Me.GroupOptionsLabel, 0, 9)
        Me.CompressionPanel.Controls.Add(Me.CopyToClipboardCheck, 0, 10)
        Me.CompressionPanel.Controls.Add(Me.ShellTemplateCheck, 0, 11)
        Me.CompressionPanel.Location = New System.Drawing.Point(100, 0)
        Me.CompressionPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.CompressionPanel.Name = "CompressionPanel"
        Me.CompressionPanel.Padding = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.CompressionPanel.RowCount = 17
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.CompressionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.CompressionPanel.Size = New System.Drawing.Size(516, 487)
        Me.CompressionPanel.TabIndex = 1
        Me.CompressionPanel.Visible = False
        '
        'CheckLinksLabel
        '
        Me.CheckLinksLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.CompressionPanel.SetColumnSpan(Me.CheckLinksLabel, 2)
        Me.CheckLinksLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckLinksLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.CheckLinksLabel.ForeColor = System.Drawing.Color.White
        Me.CheckLinksLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckLinksLabel.Location = New System.Drawing.Point(28, 448)
        Me.CheckLinksLabel.Margin = New System.Windows.Forms.Padding(8, 2, 0, 1)
        Me.CheckLinksLabel.Name = "CheckLinksLabel"
        Me.CheckLinksLabel.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.CheckLinksLabel.Size = New System.Drawing.Size(114, 23)
        Me.CheckLinksLabel.TabIndex = 12
        Me.CheckLinksLabel.Text = "?Help"
        Me.CheckLinksLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupOptionsLabel
        '
        Me.GroupOptionsLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.CompressionPanel.SetColumnSpan(Me.GroupOptionsLabel, 3)
        Me.GroupOptionsLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupOptionsLabel.Location = New System.Drawing.Point(20, 322)
        Me.GroupOptionsLabel.Margin = New System.Windows.Forms.Padding(0, 4, 0, 6)
        Me.GroupOptionsLabel.Name = "GroupOptionsLabel"
        Me.GroupOptionsLabel.Size = New System.Drawing.Size(476, 18)
        Me.GroupOptionsLabel.TabIndex = 10
        Me.GroupOptionsLabel.Text = "Advanced"
        '
        'CopyToClipboardCheck
        '
        Me.CopyToClipboardCheck.AutoSize = True
        Me.CompressionPanel.SetColumnSpan(Me.CopyToClipboardCheck, 3)
        Me.CopyToClipboardCheck.Location = New System.Drawing.Point(28, 346)
        Me.CopyToClipboardCheck.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.CopyToClipboardCheck.Name = "CopyToClipboardCheck"
        Me.CopyToClipboardCheck.Size = New System.Drawing.Size(156, 18)
        Me.CopyToClipboardCheck.TabIndex = 11
        Me.CopyToClipboardCheck.Text = "Include Attachment"
        Me.CopyToClipboardCheck.UseVisualStyleBackColor = True
        '
        'ShellTemplateCheck
        '
        Me.ShellTemplateCheck.AutoSize = True
        Me.CompressionPanel.SetColumnSpan(Me.ShellTemplateCheck, 3)
        Me.ShellTemplateCheck.Location = New System.Drawing.Point(28, 366)
        Me.ShellTemplateCheck.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.ShellTemplateCheck.Name = "ShellTemplateCheck"
        Me.ShellTemplateCheck.Size = New System.Drawing.Size(117, 18)
        Me.ShellTemplateCheck.TabIndex = 11
        Me.ShellTemplateCheck.Text = "Include Extensions"
        Me.ShellTemplateCheck.UseVisualStyleBackColor = True
        '
        'frmExportQuameRia
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(622, 523)
        Me.ControlBox = False
        Me.Controls.Add(Me.OverlayPicture)
        Me.Controls.Add(Me.CompressionPanel)
        Me.Controls.Add(Me.PositionCampaignPanel)
        Me.Controls.Add(Me.LoginOptionsPanel)
        Me.Controls.Add(Me.ButtonLayout)
        Me.Controls.Add(Me.PositionLoginPanel)
        Me.Controls.Add(Me.ContentLayout)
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
        CType(Me.LoginPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CampaignPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CampaignNewPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CampaignSelectPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResponderNewPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResponderSelectPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContentPanel.ResumeLayout(False)
        Me.ContentPanel.PerformLayout()
        CType(Me.LogoPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ButtonLayoutPanel.ResumeLayout(False)
        Me.ButtonLayoutPanel.PerformLayout()
        CType(Me.ArrowPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IconPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContentLayout.ResumeLayout(False)
        Me.ContentLayout.PerformLayout()
        Me.CheckboxPanel.ResumeLayout(False)
        Me.PositionCampaignPanel.ResumeLayout(False)
        Me.PositionCampaignPanel.PerformLayout()
        Me.ResponderSelectPanel.ResumeLayout(False)
        Me.ResponderSelectPanel.PerformLayout()
        Me.CampaignSelectPanel.ResumeLayout(False)
        Me.CampaignSelectPanel.PerformLayout()
        Me.ResponderNewPanel.ResumeLayout(False)
        Me.ResponderNewPanel.PerformLayout()
        Me.CampaignNewPanel.ResumeLayout(False)
        Me.CampaignNewPanel.PerformLayout()
        Me.ButtonLayout.ResumeLayout(False)
        Me.ButtonLayout.PerformLayout()
        CType(Me.UploadPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PositionLoginPanel.ResumeLayout(False)
        Me.PositionLoginPanel.PerformLayout()
        Me.CredentialsPanel.ResumeLayout(False)
        Me.CredentialsPanel.PerformLayout()
        Me.ButtonsPanel.ResumeLayout(False)
        Me.ButtonsPanel.PerformLayout()
        Me.LoginOptionsPanel.ResumeLayout(False)
        Me.LoginOptionsPanel.PerformLayout()
        CType(Me.CredentialsPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OverlayPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CompressionPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReportSelectPanel.ResumeLayout(False)
        Me.ReportSelectPanel.PerformLayout()
        CType(Me.ReportIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JpegCompressionTrackbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CompressionPanel.ResumeLayout(False)
        Me.CompressionPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
