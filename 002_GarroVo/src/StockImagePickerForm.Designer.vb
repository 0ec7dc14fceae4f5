<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StockImagePickerForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        tlpMain = New FocusScrollTableLayoutPanel
        pnlLeft = New Panel
        picWatermark = New PictureBox
        tlpTop = New TableLayoutPanel
        ToolstripPanel = New Panel
        LibraryToolStripControl = New CustomToolStrip
        GarroVoButton = New ToolStripButton
        FileButton = New ToolStripButton
        tssSep1 = New ToolStripSeparator
        UnsplashButton = New ToolStripButton
        PixabayButton = New ToolStripButton
        PexelsButton = New ToolStripButton
        GiphyButton = New ToolStripButton
        picHelp = New PictureBox
        picTitleClose = New PictureBox
        lblTitle = New Label
        MainImageSearchBox = New GarroVo.ImageSearchBox
        PreviewPanelControl = New AutoScrollPanel
        GifPictureBox = New PictureBox
        EnterSearchTermLabel = New Label
        picSpinner = New PictureBox
        lblResults = New Label
        BottomLayoutPanel = New TableLayoutPanel
        lblEsc = New Label
        lblOk = New Label
        chkCrop = New CheckBox
        ServiceLinkLabel = New LinkLabel
        MainToolTip = New ToolTip(components)
        tlpMain.SuspendLayout()
        pnlLeft.SuspendLayout()
        CType(picWatermark, System.ComponentModel.ISupportInitialize).BeginInit()
        tlpTop.SuspendLayout()
        ToolstripPanel.SuspendLayout()
        CType(picHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picTitleClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(GifPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picSpinner, System.ComponentModel.ISupportInitialize).BeginInit()
        BottomLayoutPanel.SuspendLayout()
        SuspendLayout()
        ' 
        ' tlpMain
        ' 
        tlpMain.BackColor = System.Drawing.Color.FromArgb(CByte(204), CByte(199), CByte(173))
        tlpMain.ColumnCount = 2
        tlpMain.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120F))
        tlpMain.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        tlpMain.Controls.Add(pnlLeft, 0, 0)
        tlpMain.Controls.Add(tlpTop, 1, 0)
        tlpMain.Controls.Add(PreviewPanelControl, 1, 1)
        tlpMain.Controls.Add(GifPictureBox, 1, 0)
        tlpMain.Controls.Add(EnterSearchTermLabel, 1, 1)
        tlpMain.Controls.Add(picSpinner, 1, 1)
        tlpMain.Controls.Add(lblResults, 1, 1)
        tlpMain.Controls.Add(BottomLayoutPanel, 1, 2)
        tlpMain.Dock = DockStyle.Fill
        tlpMain.Location = New Point(0, 0)
        tlpMain.Name = "tlpMain"
        tlpMain.RowCount = 3
        tlpMain.RowStyles.Add(New RowStyle(SizeType.Absolute, 32F))
        tlpMain.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        tlpMain.RowStyles.Add(New RowStyle(SizeType.Absolute, 46F))
        tlpMain.Size = New Size(853, 687)
        tlpMain.TabIndex = 0
        ' 
        ' pnlLeft
        ' 
        pnlLeft.BackColor = System.Drawing.Color.FromArgb(CByte(200), CByte(228), CByte(235))
        pnlLeft.Controls.Add(picWatermark)
        pnlLeft.Dock = DockStyle.Fill
        pnlLeft.Location = New Point(0, 0)
        pnlLeft.Margin = New Padding(0)
        pnlLeft.Name = "pnlLeft"
        tlpMain.SetRowSpan(pnlLeft, 3)
        pnlLeft.Size = New Size(120, 687)
        pnlLeft.TabIndex = 0
        ' 
        ' picWatermark
        ' 
        picWatermark.Dock = DockStyle.Bottom
        picWatermark.Location = New Point(0, 608)
        picWatermark.Name = "picWatermark"
        picWatermark.Size = New Size(120, 79)
        picWatermark.SizeMode = PictureBoxSizeMode.CenterImage
        picWatermark.TabIndex = 2
        picWatermark.TabStop = False
        ' 
        ' tlpTop
        ' 
        tlpTop.BackColor = System.Drawing.Color.Transparent
        tlpTop.ColumnCount = 4
        tlpTop.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpTop.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        tlpTop.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 200F))
        tlpTop.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpTop.Controls.Add(ToolstripPanel, 0, 0)
        tlpTop.Controls.Add(picHelp, 3, 0)
        tlpTop.Controls.Add(picTitleClose, 1, 0)
        tlpTop.Controls.Add(lblTitle, 0, 0)
        tlpTop.Controls.Add(MainImageSearchBox, 2, 0)
        tlpTop.Dock = DockStyle.Fill
        tlpTop.Location = New Point(1, 1)
        tlpTop.Margin = New Padding(0)
        tlpTop.Name = "tlpTop"
        tlpTop.RowCount = 1
        tlpTop.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        tlpTop.Size = New Size(852, 30)
        tlpTop.TabIndex = 0
        ' 
        ' ToolstripPanel
        ' 
        ToolstripPanel.Controls.Add(LibraryToolStripControl)
        ToolstripPanel.Location = New Point(34, 0)
        ToolstripPanel.Margin = New Padding(0)
        ToolstripPanel.Name = "pnlToolstrip"
        ToolstripPanel.Padding = New Padding(0, 2, 0, 0)
        ToolstripPanel.Size = New Size(343, 30)
        ToolstripPanel.TabIndex = 3
        ' 
        ' LibraryToolStripControl
        ' 
        LibraryToolStripControl.BackColor = System.Drawing.Color.White
        LibraryToolStripControl.Dock = DockStyle.Fill
        LibraryToolStripControl.GripStyle = ToolStripGripStyle.Hidden
        LibraryToolStripControl.ImageScalingSize = New Size(16, 16)
        LibraryToolStripControl.Items.AddRange(New ToolStripItem() {GarroVoButton, FileButton, tssSep1, UnsplashButton, PixabayButton, PexelsButton, GiphyButton})
        LibraryToolStripControl.Location = New Point(0, 2)
        LibraryToolStripControl.Name = "tspLibraries"
        LibraryToolStripControl.Size = New Size(343, 28)
        LibraryToolStripControl.TabIndex = 8
        ' 
        ' GarroVoButton
        ' 
        GarroVoButton.Image = My.Resources.Resources.Logo
        GarroVoButton.ImageScaling = ToolStripItemImageScaling.None
        GarroVoButton.Name = "tsbGarroVo"
        GarroVoButton.Size = New Size(33, 25)
        GarroVoButton.Text = "GarroVo Library"
        ' 
        ' FileButton
        ' 
        FileButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        FileButton.Image = My.Resources.Resources.File
        FileButton.ImageScaling = ToolStripItemImageScaling.None
        FileButton.Name = "tsbFile"
        FileButton.Size = New Size(23, 25)
        FileButton.Text = "Files on your computer"
        ' 
        ' tssSep1
        ' 
        tssSep1.Name = "tssSep1"
        tssSep1.Size = New Size(6, 28)
        ' 
        ' UnsplashButton
        ' 
        UnsplashButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        UnsplashButton.Image = My.Resources.Resources.UnsplashLogoSmall
        UnsplashButton.ImageScaling = ToolStripItemImageScaling.None
        UnsplashButton.Name = "tsbUnsplash"
        UnsplashButton.Size = New Size(23, 25)
        UnsplashButton.Text = "Unsplash stock photo library"
        ' 
        ' PixabayButton
        ' 
        PixabayButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        PixabayButton.Image = My.Resources.Resources.PixabayLogoSmall
        PixabayButton.ImageScaling = ToolStripItemImageScaling.None
        PixabayButton.Name = "tsbPixabay"
        PixabayButton.Size = New Size(23, 25)
        PixabayButton.Text = "Pixabay stock photo library"
        ' 
        ' PexelsButton
        ' 
        PexelsButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        PexelsButton.Image = My.Resources.Resources.PexelsLogoSmall
        PexelsButton.ImageScaling = ToolStripItemImageScaling.None
        PexelsButton.Name = "tsbPexels"
        PexelsButton.Size = New Size(23, 25)
        PexelsButton.Text = "Pexels stock photo library"
        ' 
        ' GiphyButton
        ' 
        GiphyButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        GiphyButton.Image = My.Resources.Resources.GiphyLogoSmall
        GiphyButton.ImageScaling = ToolStripItemImageScaling.None
        GiphyButton.Name = "tsbGiphy"
        GiphyButton.Size = New Size(23, 25)
        ' 
        ' picHelp
        ' 
        picHelp.Dock = DockStyle.Fill
        picHelp.ErrorImage = My.Resources.Resources.Help
        picHelp.Image = My.Resources.Resources.Help
        picHelp.Location = New Point(831, 1)
        picHelp.Margin = New Padding(1)
        picHelp.Name = "picHelp"
        picHelp.Size = New Size(20, 28)
        picHelp.SizeMode = PictureBoxSizeMode.CenterImage
        picHelp.TabIndex = 2
        picHelp.TabStop = False
        ' 
        ' picTitleClose
        ' 
        picTitleClose.Dock = DockStyle.Fill
        picTitleClose.Image = My.Resources.Resources.XBox
        picTitleClose.InitialImage = My.Resources.Resources.XBox
        picTitleClose.Location = New Point(5, 5)
        picTitleClose.Margin = New Padding(1)
        picTitleClose.Name = "picTitleClose"
        picTitleClose.Size = New Size(24, 24)
        picTitleClose.SizeMode = PictureBoxSizeMode.CenterImage
        picTitleClose.TabIndex = 0
        picTitleClose.TabStop = False
        ' 
        ' lblTitle
        ' 
        lblTitle.Dock = DockStyle.Fill
        lblTitle.Location = New Point(5, 0)
        lblTitle.Margin = New Padding(5, 0, 0, 0)
        lblTitle.Name = "lblTitle"
        lblTitle.Size = New Size(24, 30)
        lblTitle.TabIndex = 1
        lblTitle.Text = " "
        lblTitle.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' MainImageSearchBox
        ' 
        MainImageSearchBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        MainImageSearchBox.Location = New Point(537, 4)
        MainImageSearchBox.Margin = New Padding(15, 4, 15, 5)
        MainImageSearchBox.Name = "imsMain"
        MainImageSearchBox.Size = New Size(285, 20)
        MainImageSearchBox.TabIndex = 7
        ' 
        ' PreviewPanelControl
        ' 
        PreviewPanelControl.BackColor = System.Drawing.Color.FromArgb(CByte(214), CByte(210), CByte(182))
        PreviewPanelControl.Dock = DockStyle.Fill
        PreviewPanelControl.Location = New Point(120, 32)
        PreviewPanelControl.Margin = New Padding(0)
        PreviewPanelControl.Name = "pnlPreview"
        PreviewPanelControl.Padding = New Padding(10)
        tlpMain.SetRowSpan(PreviewPanelControl, 2)
        PreviewPanelControl.Size = New Size(733, 605)
        PreviewPanelControl.TabIndex = 3
        ' 
        ' GifPictureBox
        ' 
        GifPictureBox.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        GifPictureBox.BackColor = System.Drawing.Color.FromArgb(CByte(200), CByte(228), CByte(235))
        GifPictureBox.Location = New Point(207, 298)
        GifPictureBox.Name = "picGif"
        GifPictureBox.Size = New Size(60, 60)
        GifPictureBox.SizeMode = PictureBoxSizeMode.CenterImage
        GifPictureBox.TabIndex = 12
        GifPictureBox.TabStop = False
        GifPictureBox.Visible = False
        ' 
        ' EnterSearchTermLabel
        ' 
        EnterSearchTermLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        EnterSearchTermLabel.AutoEllipsis = True
        EnterSearchTermLabel.BackColor = System.Drawing.Color.Transparent
        EnterSearchTermLabel.Font = New Font("Segoe UI", 9F)
        EnterSearchTermLabel.ForeColor = System.Drawing.Color.FromArgb(CByte(133), CByte(133), CByte(133))
        EnterSearchTermLabel.Location = New Point(123, 326)
        EnterSearchTermLabel.Margin = New Padding(3, 0, 3, 0)
        EnterSearchTermLabel.Name = "lblEnterSearchTerm"
        EnterSearchTermLabel.Size = New Size(152, 30)
        EnterSearchTermLabel.TabIndex = 3
        EnterSearchTermLabel.Text = "Enter a search term"
        EnterSearchTermLabel.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' picSpinner
        ' 
        picSpinner.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom
        picSpinner.BackColor = System.Drawing.Color.FromArgb(CByte(200), CByte(228), CByte(235))
        picSpinner.ErrorImage = Nothing
        picSpinner.InitialImage = My.Resources.Resources.Preloader_Small
        picSpinner.Location = New Point(239, 332)
        picSpinner.Margin = New Padding(0)
        picSpinner.Name = "picSpinner"
        picSpinner.Size = New Size(52, 17)
        picSpinner.SizeMode = PictureBoxSizeMode.CenterImage
        picSpinner.TabIndex = 11
        picSpinner.TabStop = False
        ' 
        ' lblResults
        ' 
        lblResults.Anchor = AnchorStyles.Top
        lblResults.BackColor = System.Drawing.Color.Transparent
        lblResults.Font = New Font("Segoe UI", 9F)
        lblResults.ForeColor = System.Drawing.Color.FromArgb(CByte(133), CByte(133), CByte(133))
        lblResults.Location = New Point(126, 3)
        lblResults.Margin = New Padding(3, 0, 3, 0)
        lblResults.Name = "lblResults"
        lblResults.Size = New Size(147, 24)
        lblResults.TabIndex = 5
        lblResults.Text = "935 results"
        lblResults.TextAlign = ContentAlignment.MiddleCenter
        lblResults.Visible = False
        ' 
        ' BottomLayoutPanel
        ' 
        BottomLayoutPanel.BackColor = System.Drawing.Color.FromArgb(CByte(140), CByte(166), CByte(154))
        BottomLayoutPanel.ColumnCount = 4
        BottomLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        BottomLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        BottomLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        BottomLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        BottomLayoutPanel.Controls.Add(lblEsc, 3, 0)
        BottomLayoutPanel.Controls.Add(lblOk, 2, 0)
        BottomLayoutPanel.Controls.Add(chkCrop, 0, 0)
        BottomLayoutPanel.Controls.Add(ServiceLinkLabel, 1, 0)
        BottomLayoutPanel.Dock = DockStyle.Fill
        BottomLayoutPanel.Location = New Point(120, 641)
        BottomLayoutPanel.Margin = New Padding(0)
        BottomLayoutPanel.Name = "tlpBottom"
        BottomLayoutPanel.RowCount = 1
        BottomLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 46F))
        BottomLayoutPanel.Size = New Size(733, 46)
        BottomLayoutPanel.TabIndex = 0
        ' 
        ' lblEsc
        ' 
        lblEsc.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        lblEsc.AutoSize = True
        lblEsc.BackColor = System.Drawing.Color.FromArgb(CByte(214), CByte(210), CByte(182))
        lblEsc.ForeColor = System.Drawing.Color.FromArgb(CByte(36), CByte(28), CByte(14))
        lblEsc.Location = New Point(607, 13)
        lblEsc.Margin = New Padding(3, 9, 3, 0)
        lblEsc.Name = "lblEsc"
        lblEsc.Size = New Size(123, 20)
        lblEsc.TabIndex = 1
        lblEsc.Text = "Cancel"
        lblEsc.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' lblOk
        ' 
        lblOk.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        lblOk.AutoSize = True
        lblOk.BackColor = System.Drawing.Color.FromArgb(CByte(214), CByte(210), CByte(182))
        lblOk.ForeColor = System.Drawing.Color.FromArgb(CByte(36), CByte(28), CByte(14))
        lblOk.Location = New Point(430, 13)
        lblOk.Margin = New Padding(3, 9, 3, 0)
        lblOk.Name = "lblOk"
        lblOk.Size = New Size(171, 20)
        lblOk.TabIndex = 0
        lblOk.Text = "OK"
        lblOk.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' chkCrop
        ' 
        chkCrop.Anchor = AnchorStyles.Left
        chkCrop.Margin = New Padding(10, 0, 0, 0)
        chkCrop.Name = "chkCrop"
        chkCrop.Size = New Size(51, 46)
        chkCrop.TabIndex = 2
        chkCrop.Text = "Crop"
        chkCrop.UseVisualStyleBackColor = True
        ' 
        ' ServiceLinkLabel
        ' 
        ServiceLinkLabel.Anchor = AnchorStyles.Left
        ServiceLinkLabel.AutoSize = True
        ServiceLinkLabel.ForeColor = System.Drawing.Color.FromArgb(CByte(36), CByte(28), CByte(14))
        ServiceLinkLabel.LinkBehavior = LinkBehavior.NeverUnderline
        ServiceLinkLabel.LinkColor = System.Drawing.Color.FromArgb(CByte(36), CByte(28), CByte(14))
        ServiceLinkLabel.Location = New Point(64, 16)
        ServiceLinkLabel.Margin = New Padding(3, 16, 3, 0)
        ServiceLinkLabel.Name = "llbService"
        ServiceLinkLabel.Size = New Size(0, 16)
        ServiceLinkLabel.TabIndex = 3
        ' 
        ' MainToolTip
        ' 
        MainToolTip.AutoPopDelay = 30000
        MainToolTip.InitialDelay = 500
        MainToolTip.ReshowDelay = 100
        MainToolTip.ShowAlways = True
        MainToolTip.ToolTipIcon = ToolTipIcon.Info
        MainToolTip.ToolTipTitle = "Hallo"
        ' 
        ' StockImagePickerForm
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        ClientSize = New Size(853, 687)
        Controls.Add(tlpMain)
        Font = New Font("Segoe UI", 9F)
        Name = "StockImagePickerForm"
        tlpMain.ResumeLayout(False)
        pnlLeft.ResumeLayout(False)
        CType(picWatermark, System.ComponentModel.ISupportInitialize).EndInit()
        tlpTop.ResumeLayout(False)
        ToolstripPanel.ResumeLayout(False)
        CType(picHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(picTitleClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(GifPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(picSpinner, System.ComponentModel.ISupportInitialize).EndInit()
        BottomLayoutPanel.ResumeLayout(False)
        BottomLayoutPanel.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents MainToolTip As ToolTip
    Friend tlpMain As FocusScrollTableLayoutPanel
    Friend pnlLeft As Panel
    Friend picWatermark As PictureBox
    Friend tlpTop As TableLayoutPanel
    Friend picHelp As PictureBox
    Friend WithEvents picTitleClose As PictureBox
    Friend lblTitle As Label
    Friend WithEvents PreviewPanelControl As AutoScrollPanel
    Friend WithEvents EnterSearchTermLabel As Label
    Friend picSpinner As PictureBox
    Friend lblResults As Label
    Friend WithEvents LibraryToolStripControl As CustomToolStrip
    Friend WithEvents GarroVoButton As ToolStripButton
    Friend WithEvents UnsplashButton As ToolStripButton
    Friend WithEvents BottomLayoutPanel As TableLayoutPanel
    Friend WithEvents lblOk As Label
    Friend WithEvents lblEsc As Label
    Friend WithEvents ToolstripPanel As Panel
    Friend WithEvents PixabayButton As ToolStripButton
    Friend WithEvents MainImageSearchBox As GarroVo.ImageSearchBox
    Friend tssSep1 As ToolStripSeparator
    Friend WithEvents FileButton As ToolStripButton
    Friend chkCrop As CheckBox
    Friend WithEvents PexelsButton As ToolStripButton
    Friend WithEvents ServiceLinkLabel As LinkLabel
    Friend WithEvents GiphyButton As ToolStripButton
    Friend WithEvents GifPictureBox As PictureBox
End Class
