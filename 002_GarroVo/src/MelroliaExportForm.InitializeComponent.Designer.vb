Partial Class MelroliaExportForm
	Inherits System.Windows.Forms.Form
    Private Const DESIGN_MENU_BORDER As Integer = 10
    Private Const DESIGN_MENU_SIZE_HEIGHT As Integer = 79
    Private Const DESIGN_MENU_LABEL_HEIGHT As Integer = 22
    Private Const WM_CONTEXTMENU As Integer = &H7B

	Private components As System.ComponentModel.IContainer

	Friend WithEvents MainToolTip As System.Windows.Forms.ToolTip
	Friend WithEvents ofdOpen As System.Windows.Forms.OpenFileDialog
	Friend WithEvents sfdSave As System.Windows.Forms.SaveFileDialog
	Public WithEvents TextEditTimer As System.Windows.Forms.Timer
	Public WithEvents ZoomTimer As System.Windows.Forms.Timer
	Public WithEvents ResizeEndTimer As System.Windows.Forms.Timer
	Public WithEvents ToolbarTimer As System.Windows.Forms.Timer
	Friend WithEvents BlockEditorContextMenu As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents StyleAnimationTimer As System.Windows.Forms.Timer
	Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
	Friend WithEvents ScrollTimer As System.Windows.Forms.Timer
	Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
	Friend WithEvents BackgroundWorker3 As System.ComponentModel.BackgroundWorker
	Friend WithEvents BackgroundWorker4 As System.ComponentModel.BackgroundWorker
	Friend WithEvents BackgroundWorker5 As System.ComponentModel.BackgroundWorker
	Friend WithEvents Timer2 As System.Windows.Forms.Timer
	Friend WithEvents BackgroundWorker6 As System.ComponentModel.BackgroundWorker
	Friend WithEvents OverlayPicture1 As PictureBox
	Friend WithEvents OverlayPicture2 As PictureBox
	Friend WithEvents OverlayPanel As Panel
	Friend WithEvents BackgroundWorker7 As System.ComponentModel.BackgroundWorker
	Friend WithEvents BackgroundWorker8 As System.ComponentModel.BackgroundWorker
	Friend WithEvents pnlLightbox As MenuPanel
	Friend WithEvents LoadingIndicator As Label
	Friend WithEvents tlpMain As FocusScrollTableLayoutPanel
	Friend WithEvents StylesHeaderLayout As TableLayoutPanel
	Friend WithEvents StylesTitleLabel As Label
	Friend WithEvents StylesHeaderLabel As Label
	Friend WithEvents StylesHeaderPicture As PictureBox
	Friend WithEvents MenuLayout As TableLayoutPanel
	Friend WithEvents MenuExtraPanel1 As MenuPanel
	Friend WithEvents LogoPanel As MenuPanel
	Friend WithEvents LogoPicture As PictureBox
	Friend WithEvents MenuHelpPanel As MenuPanel
	Friend WithEvents MenuOpenPanel As MenuPanel
	Friend WithEvents MenuPreviewPanel As MenuPanel
	Friend WithEvents MenuSavePanel As MenuPanel
	Friend WithEvents MenuExportPanel As MenuPanel
	Friend WithEvents MenuNewPanel As MenuPanel
	Friend WithEvents MenuExtraPanel2 As MenuPanel
	Friend WithEvents tlpLibraries As TableLayoutPanel
	Friend WithEvents LibrariesInfoLabel As Label
	Friend WithEvents LibrariesElements As StyleLibraryControl
	Friend WithEvents TemplatePanelHost As FocusScrollTableLayoutPanel
	Friend WithEvents tlpTPFields As FocusScrollTableLayoutPanel
	Friend WithEvents lblTPTitle As Label
	Friend WithEvents lblTPPreheder As Label
	Friend WithEvents TitleFieldPanel As Panel
	Friend WithEvents PreheaderFieldPanel As Panel
	Friend WithEvents FieldButtonsLayout As TableLayoutPanel
	Friend WithEvents FieldUpPicture As PictureBox
	Friend WithEvents FieldDownPicture As PictureBox
	Friend WithEvents FieldsBrowser As WebBrowser
	Friend WithEvents tspUndo As CustomToolStrip
	Friend WithEvents UndoButton As ToolStripButton
	Friend WithEvents RedoButton As ToolStripButton
	Friend WithEvents ZoomOutButton As ToolStripButton
	Friend WithEvents ZoomInButton As ToolStripButton
	Friend WithEvents MainBrowser As WebBrowser
	Friend WithEvents SettingsLayout As FocusScrollTableLayoutPanel
	Friend WithEvents SettingsLabel1 As Label
	Friend WithEvents SettingsLabel2 As Label
	Friend WithEvents SettingsPanel As MenuPanel
	Friend WithEvents pnlLeft As Panel
	Friend WithEvents ContentPanel1 As Panel
	Friend WithEvents ContentPicture1 As PictureBox
	Friend WithEvents ContentLayout1 As FocusScrollTableLayoutPanel
	Friend WithEvents ContentScrollPanel1 As Panel
	Friend WithEvents ContentItemsPanel1 As MenuPanel
	Friend WithEvents ContentUpArrow1 As ScrollArrowButton
	Friend WithEvents ContentDownArrow1 As ScrollArrowButton
	Friend WithEvents ContentComboBox1 As BlockComboBox
	Friend WithEvents ContentPanel2 As Panel
	Friend WithEvents ContentPicture2 As PictureBox
	Friend WithEvents ContentLabel2 As Label
	Friend WithEvents ContentLayout2 As FocusScrollTableLayoutPanel
	Friend WithEvents ContentScrollPanel2 As Panel
	Friend WithEvents ContentItemsPanel2 As MenuPanel
	Friend WithEvents ContentUpArrow2 As ScrollArrowButton
	Friend WithEvents ContentDownArrow2 As ScrollArrowButton
	Friend WithEvents ContentComboBox2 As BlockComboBox
	Friend WithEvents ContentPanel3 As Panel
	Friend WithEvents ContentPicture3 As PictureBox
	Friend WithEvents ContentLayout3 As FocusScrollTableLayoutPanel
	Friend WithEvents ContentScrollPanel3 As Panel
	Friend WithEvents ContentItemsPanel3 As MenuPanel
	Friend WithEvents ContentUpArrow3 As ScrollArrowButton
	Friend WithEvents ContentDownArrow3 As ScrollArrowButton
	Friend WithEvents ContentComboBox3 As BlockComboBox
	Friend WithEvents ContentPanel4 As Panel
	Friend WithEvents ContentPicture4 As PictureBox
	Friend WithEvents ContentLayout4 As FocusScrollTableLayoutPanel
	Friend WithEvents ContentScrollPanel4 As Panel
	Friend WithEvents ContentItemsPanel4 As MenuPanel
	Friend WithEvents ContentUpArrow4 As ScrollArrowButton
	Friend WithEvents ContentDownArrow4 As ScrollArrowButton
	Friend WithEvents ContentComboBox4 As BlockComboBox
	Friend WithEvents BlocksPanel As Panel
	Friend WithEvents BlocksLayout As FocusScrollTableLayoutPanel
	Friend WithEvents BlocksScrollPanel As Panel
	Friend WithEvents BlocksItemsPanel As MenuPanel
	Friend WithEvents BlocksUpArrow As ScrollArrowButton
	Friend WithEvents BlocksDownArrow As ScrollArrowButton
	Friend WithEvents BlocksComboBox As BlockComboBox
	Friend WithEvents LibrariesHeaderLayout As TableLayoutPanel
	Friend WithEvents LibrariesTitleLabel As Label
	Friend WithEvents LibrariesHeaderPicture As PictureBox
	Friend WithEvents RightLayout As TableLayoutPanel
	Friend WithEvents pnlStyles As MenuPanel
	Friend WithEvents jai As StyleLibraryControl
	Friend WithEvents PageBackColorCombo As ColorPalettePicker
	Friend WithEvents tlpStyles As TableLayoutPanel
	Friend WithEvents StyleBackColorLabel As Label
	Friend WithEvents StyleExpandLabel As Label
	Friend WithEvents StylePaletteLabel As Label
	Friend WithEvents StylesElements As StyleLibraryControl
	Friend WithEvents tlpStyleSave As TableLayoutPanel
	Friend WithEvents SavePagePicture As PictureBox
	Friend WithEvents DeletePagePicture As PictureBox
	Friend WithEvents StyleExtraPicture As PictureBox
	Friend WithEvents cboStyles As BlockComboBox
	Friend WithEvents StylesSidePanel As MenuPanel
	Friend WithEvents ToolPanel1 As CustomToolStrip
	Friend WithEvents ToolPanel1Button1 As ToolStripButton
	Friend WithEvents ToolPanel1Button2 As ToolStripButton
	Friend WithEvents ToolPanel1Button3 As ToolStripButton
	Friend WithEvents ToolPanel1Button4 As ToolStripButton
	Friend WithEvents ToolPanel1Button5 As ToolStripButton
	Friend WithEvents ToolPanel1Button6 As ToolStripButton
	Friend WithEvents ToolPanel1Button7 As ToolStripButton
	Friend WithEvents ToolPanel1Button8 As ToolStripButton
	Friend WithEvents ToolPanel1Button9 As ToolStripButton
	Friend WithEvents ToolPanel1Button10 As ToolStripButton
	Friend WithEvents ToolPanel1Button11 As ToolStripDropDownButton
	Friend WithEvents ToolPanel1Button12 As ToolStripButton
	Friend WithEvents ToolPanel1Button13 As ToolStripButton
	Friend WithEvents ToolPanel1Button14 As ToolStripButton
	Friend WithEvents ToolPanel1Button15 As ToolStripButton
	Friend WithEvents ToolPanel1Button16 As ToolStripButton
	Friend WithEvents TextPanel As CustomToolStrip
	Friend WithEvents FontBoldButton As ToolStripButton
	Friend WithEvents FontItalicButton As ToolStripButton
	Friend WithEvents FontUnderlineButton As ToolStripButton
	Friend WithEvents FontStrikeThroughButton As ToolStripButton
	Friend WithEvents FontForeColorButton As ToolStripDropDownButton
	Friend WithEvents FontBackColorButton As ToolStripDropDownButton
	Friend WithEvents TextPanelButton1 As ToolStripButton
	Friend WithEvents TextPanelButton2 As ToolStripButton
	Friend WithEvents LinkButton As ToolStripButton
	Friend WithEvents TextPanelButton3 As ToolStripButton
	Friend WithEvents TextPanelButton4 As ToolStripButton
	Friend WithEvents FontJustifyLeftButton As ToolStripButton
	Friend WithEvents FontJustifyCenterButton As ToolStripButton
	Friend WithEvents FontJustifyRightButton As ToolStripButton
	Friend WithEvents FontIndentButton As ToolStripButton
	Friend WithEvents FontOutdentButton As ToolStripButton
	Friend WithEvents FontOrderListButton As ToolStripButton
	Friend WithEvents FontUnorderListButton As ToolStripButton
	Friend WithEvents TextPanelButton5 As ToolStripDropDownButton
	Friend WithEvents FontEraseButton As ToolStripButton
	Friend WithEvents TextPanelButton6 As ToolStripButton
	Friend WithEvents TextPanelButton7 As ToolStripButton
	Friend WithEvents TextPanelButton8 As ToolStripButton
	Friend WithEvents TextPanelButton9 As ToolStripButton
	Friend WithEvents ToolPanel2 As CustomToolStrip
	Friend WithEvents ToolPanel2Button1 As ToolStripButton
	Friend WithEvents ToolPanel2Button2 As ToolStripButton
	Friend WithEvents ToolPanel2Button3 As ToolStripButton
	Friend WithEvents ToolPanel2Button4 As ToolStripButton
	Friend WithEvents ToolPanel2Button5 As ToolStripButton
	Friend WithEvents ToolPanel2Button6 As ToolStripButton
	Friend WithEvents ToolPanel2Button7 As ToolStripDropDownButton
	Friend WithEvents ToolPanel2Button8 As ToolStripButton
	Friend WithEvents ToolPanel2Button9 As ToolStripButton
	Friend WithEvents ToolPanel2Button10 As ToolStripButton
	Friend WithEvents ToolPanel2Button11 As ToolStripButton
	Friend WithEvents ToolPanel2Button12 As ToolStripButton
	Friend WithEvents ToolPanel3 As CustomToolStrip
	Friend WithEvents ToolPanel3Button1 As ToolStripButton
	Friend WithEvents ToolPanel3Button2 As ToolStripButton
	Friend WithEvents ToolPanel3Button3 As ToolStripButton
	Friend WithEvents ToolPanel3Button4 As ToolStripButton
	Friend WithEvents ToolPanel3Button5 As ToolStripDropDownButton
	Friend WithEvents ToolPanel3Button6 As ToolStripButton
	Friend WithEvents ToolPanel3Button7 As ToolStripButton
	Friend WithEvents ToolPanel3Button8 As ToolStripButton
	Friend WithEvents ToolPanel3Button9 As ToolStripButton
	Friend WithEvents ToolPanel3Button10 As ToolStripButton
	Friend WithEvents ToolPanel4 As CustomToolStrip
	Friend WithEvents ToolPanel4Button1 As ToolStripButton
	Friend WithEvents ToolPanel4Button2 As ToolStripButton
	Friend WithEvents ToolPanel4Button3 As ToolStripButton
	Friend WithEvents ToolPanel4Separator1 As ToolStripSeparator
	Friend WithEvents ToolPanel4Button4 As ToolStripButton
	Friend WithEvents ToolPanel4Button5 As ToolStripButton
	Friend WithEvents ToolPanel4Button6 As ToolStripButton
	Friend WithEvents ToolPanel4Separator2 As ToolStripSeparator
	Friend WithEvents ToolPanel4Button7 As ToolStripDropDownButton
	Friend WithEvents ToolPanel4Button8 As ToolStripDropDownButton
	Friend WithEvents ToolPanel4Button9 As ToolStripButton
	Friend WithEvents ToolPanel4Separator3 As ToolStripSeparator
	Friend WithEvents ToolPanel4Button10 As ToolStripDropDownButton
	Friend WithEvents ToolPanel4Button11 As ToolStripButton
	Friend WithEvents ToolPanel4Button12 As ToolStripDropDownButton
	Friend WithEvents ToolPanel4Button13 As ToolStripDropDownButton
	Friend WithEvents BlockPanel As CustomToolStrip
	Friend WithEvents BlockPanelButton1 As ToolStripButton
	Friend WithEvents BlockPanelButton2 As ToolStripButton
	Friend WithEvents BlockPanelButton3 As ToolStripButton
	Friend WithEvents BlockPanelButton4 As ToolStripButton
	Friend WithEvents tssBlockStyle As ToolStripSeparator
	Friend WithEvents BlockPanelButton5 As ToolStripDropDownButton
	Friend WithEvents BlockPanelButton6 As ToolStripButton
	Friend WithEvents BlockPanelButton7 As ToolStripDropDownButton
	Friend WithEvents BlockPanelButton8 As ToolStripDropDownButton
	Friend WithEvents BlockPanelButton9 As ToolStripButton
	Friend WithEvents BlockPanelButton10 As ToolStripButton
	Friend WithEvents PageContextMenu As CustomContextMenu
	Friend WithEvents PbPreheaderEditorToggleView As PictureBox
	Friend WithEvents PbPreheaderDesktopPreview As PictureBox
	Friend WithEvents PbPreheaderMobilePreview As PictureBox
	Friend WithEvents pbBlocksFullView As PictureBox
	Friend WithEvents pbTextsFullView As PictureBox
	Friend WithEvents pbButtonsFullView As PictureBox
	Friend WithEvents pbImagesFullView As PictureBox
	Friend WithEvents pbSocialsFullView As PictureBox
	Friend WithEvents pbBlocksSearch As PictureBox
	Friend WithEvents pbTextsSearch As PictureBox
	Friend WithEvents pbButtonsSearch As PictureBox
	Friend WithEvents pbImagesSearch As PictureBox
	Friend WithEvents pbSocialsSearch As PictureBox
	Friend WithEvents BlocksSearchButton As PictureBox
	Friend WithEvents TextsSearchButton As PictureBox
	Friend WithEvents ButtonsSearchButton As PictureBox
	Friend WithEvents ImagesSearchButton As PictureBox
	Friend WithEvents SocialsSearchButton As PictureBox
	Friend WithEvents TextsCategoryButton As PictureBox
	Friend WithEvents BlocksButton As PictureBox
	Friend WithEvents MelroliaTPAdvStyleButton As PictureBox
	Friend WithEvents MelroliaTPAdvSelectorButton As PictureBox
	Friend WithEvents MelroliaTPAdvLibButton As PictureBox
	Friend WithEvents btnTempSaveAs As PictureBox
	Friend WithEvents btnTempImportTemplate As PictureBox
	Friend WithEvents PreviewPanel As PreviewPanel
	Friend WithEvents SendEmailButton As Panel
	Friend WithEvents PreheaderPanel As Panel
	Friend WithEvents PreheaderDivider As Panel
	Friend WithEvents SplitDividerPanel As Panel
	Friend WithEvents IndicatorPanel As Panel
	Friend WithEvents MapPanel As Panel
	Friend WithEvents LibraryBlendPanel As Panel
	Friend WithEvents TopPanel As Panel
	Friend WithEvents pnlStyleTools As Panel
	Friend WithEvents plTipIcon As Panel
	Friend WithEvents templateBox As Panel
	Friend WithEvents paneUnfiltered As Panel
	Friend WithEvents BlocksHeaderPanel As Panel
	Friend WithEvents TextsHeaderPanel As Panel
	Friend WithEvents ButtonsHeaderPanel As Panel
	Friend WithEvents ImagesHeaderPanel As Panel
	Friend WithEvents SocialsHeaderPanel As Panel
	Friend WithEvents BlocksLibraryHeader As Panel
	Friend WithEvents TextLibraryHeader As Panel
	Friend WithEvents ButtonLibraryHeader As Panel
	Friend WithEvents ImageLibraryHeader As Panel
	Friend WithEvents SocialLibraryHeader As Panel
	Friend WithEvents PreheaderLabel As Label
	Friend WithEvents ImagesLabel As Label
	Friend WithEvents cbxTATextSizes As ComboBox
	Friend WithEvents cbxDeviceWidthFreq As ComboBox
	Friend WithEvents tbbOptionsPopupMenu As ToolStripDropDownButton
	Friend WithEvents tbdSources As ToolStripDropDownButton
	Friend WithEvents PasteButton As ToolStripButton
	Friend WithEvents CopyButton As ToolStripButton
	Friend WithEvents tsbBlockStyle As ToolStripButton
	Friend WithEvents tsbBlockBorder As ToolStripButton
	Friend WithEvents tsbBlockBackground As ToolStripButton
	Friend WithEvents tsbBlockAdvanced As ToolStripButton
	Friend WithEvents tbl_TransposeButton As ToolStripButton
	Friend WithEvents izy As ToolStripButton
	Friend WithEvents ixv As ToolStripButton
	Friend WithEvents jda As ToolStripButton
	Friend WithEvents sep_Align As ToolStripSeparator
	Friend WithEvents tbdSep_LockMedia_Crop As ToolStripSeparator
	Friend WithEvents tssBlockSeparator1 As ToolStripSeparator
	Friend WithEvents tssBlockSeparator2 As ToolStripSeparator
	Friend WithEvents SelectionStatusLabel As ToolStripLabel
	Friend WithEvents tmrRecent As System.Windows.Forms.Timer
	Friend WithEvents DropDelayTimer As System.Windows.Forms.Timer

	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.PbPreheaderEditorToggleView = New PictureBox()
		Me.PbPreheaderDesktopPreview = New PictureBox()
		Me.PbPreheaderMobilePreview = New PictureBox()
		Me.pbBlocksFullView = New PictureBox()
		Me.pbTextsFullView = New PictureBox()
		Me.pbButtonsFullView = New PictureBox()
		Me.pbImagesFullView = New PictureBox()
		Me.pbSocialsFullView = New PictureBox()
		Me.pbBlocksSearch = New PictureBox()
		Me.pbTextsSearch = New PictureBox()
		Me.pbButtonsSearch = New PictureBox()
		Me.pbImagesSearch = New PictureBox()
		Me.pbSocialsSearch = New PictureBox()
		Me.BlocksSearchButton = New PictureBox()
		Me.TextsSearchButton = New PictureBox()
		Me.ButtonsSearchButton = New PictureBox()
		Me.ImagesSearchButton = New PictureBox()
		Me.SocialsSearchButton = New PictureBox()
		Me.TextsCategoryButton = New PictureBox()
		Me.BlocksButton = New PictureBox()
		Me.MelroliaTPAdvStyleButton = New PictureBox()
		Me.MelroliaTPAdvSelectorButton = New PictureBox()
		Me.MelroliaTPAdvLibButton = New PictureBox()
		Me.btnTempSaveAs = New PictureBox()
		Me.btnTempImportTemplate = New PictureBox()
		Me.PreviewPanel = New PreviewPanel()
		Me.SendEmailButton = New Panel()
		Me.PreheaderPanel = New Panel()
		Me.PreheaderDivider = New Panel()
		Me.SplitDividerPanel = New Panel()
		Me.IndicatorPanel = New Panel()
		Me.MapPanel = New Panel()
		Me.LibraryBlendPanel = New Panel()
		Me.TopPanel = New Panel()
		Me.pnlStyleTools = New Panel()
		Me.plTipIcon = New Panel()
		Me.templateBox = New Panel()
		Me.paneUnfiltered = New Panel()
		Me.BlocksHeaderPanel = New Panel()
		Me.TextsHeaderPanel = New Panel()
		Me.ButtonsHeaderPanel = New Panel()
		Me.ImagesHeaderPanel = New Panel()
		Me.SocialsHeaderPanel = New Panel()
		Me.BlocksLibraryHeader = New Panel()
		Me.TextLibraryHeader = New Panel()
		Me.ButtonLibraryHeader = New Panel()
		Me.ImageLibraryHeader = New Panel()
		Me.SocialLibraryHeader = New Panel()
		Me.PreheaderLabel = New Label()
		Me.ImagesLabel = New Label()
		Me.cbxTATextSizes = New ComboBox()
		Me.cbxDeviceWidthFreq = New ComboBox()
		Me.tbbOptionsPopupMenu = New ToolStripDropDownButton()
		Me.tbdSources = New ToolStripDropDownButton()
		Me.PasteButton = New ToolStripButton()
		Me.CopyButton = New ToolStripButton()
		Me.tsbBlockStyle = New ToolStripButton()
		Me.tsbBlockBorder = New ToolStripButton()
		Me.tsbBlockBackground = New ToolStripButton()
		Me.tsbBlockAdvanced = New ToolStripButton()
		Me.tbl_TransposeButton = New ToolStripButton()
		Me.izy = New ToolStripButton()
		Me.ixv = New ToolStripButton()
		Me.jda = New ToolStripButton()
		Me.sep_Align = New ToolStripSeparator()
		Me.tbdSep_LockMedia_Crop = New ToolStripSeparator()
		Me.tssBlockSeparator1 = New ToolStripSeparator()
		Me.tssBlockSeparator2 = New ToolStripSeparator()
		Me.SelectionStatusLabel = New ToolStripLabel()
		Me.tmrRecent = New System.Windows.Forms.Timer(Me.components)
		Me.DropDelayTimer = New System.Windows.Forms.Timer(Me.components)
		Dim UndoSeparator, ToolPanel1Separator1, ToolPanel1Separator2, ToolPanel1Separator3, TextPanelSeparator1, TextPanelSeparator2, TextPanelSeparator3, TextPanelSeparator4, TextPanelSeparator5, TextPanelSeparator6, ToolPanel2Separator1, ToolPanel2Separator2, ToolPanel2Separator3, ToolPanel3Separator1, ToolPanel3Separator2, ToolPanel3Separator3, BlockPanelSeparator1, BlockPanelSeparator2 As System.Windows.Forms.ToolStripSeparator
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MelroliaExportForm))
		Me.MainToolTip = New System.Windows.Forms.ToolTip(Me.components)
		Me.ofdOpen = New System.Windows.Forms.OpenFileDialog()
		Me.sfdSave = New System.Windows.Forms.SaveFileDialog()
		Me.TextEditTimer = New System.Windows.Forms.Timer(Me.components)
		Me.ZoomTimer = New System.Windows.Forms.Timer(Me.components)
		Me.ResizeEndTimer = New System.Windows.Forms.Timer(Me.components)
		Me.ToolbarTimer = New System.Windows.Forms.Timer(Me.components)
		Me.BlockEditorContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.StyleAnimationTimer = New System.Windows.Forms.Timer(Me.components)
		Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
		Me.ScrollTimer = New System.Windows.Forms.Timer(Me.components)
		Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
		Me.BackgroundWorker3 = New System.ComponentModel.BackgroundWorker()
		Me.BackgroundWorker4 = New System.ComponentModel.BackgroundWorker()
		Me.BackgroundWorker5 = New System.ComponentModel.BackgroundWorker()
		Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
		Me.BackgroundWorker6 = New System.ComponentModel.BackgroundWorker()
		Me.OverlayPicture1 = New System.Windows.Forms.PictureBox()
		Me.OverlayPicture2 = New System.Windows.Forms.PictureBox()
		Me.OverlayPanel = New System.Windows.Forms.Panel()
		Me.BackgroundWorker7 = New System.ComponentModel.BackgroundWorker()
		Me.BackgroundWorker8 = New System.ComponentModel.BackgroundWorker()
		Me.pnlLightbox = New MenuPanel()
		Me.LoadingIndicator = New System.Windows.Forms.Label()
		Me.tlpMain = New FocusScrollTableLayoutPanel()
		Me.StylesHeaderLayout = New System.Windows.Forms.TableLayoutPanel()
		Me.StylesTitleLabel = New System.Windows.Forms.Label()
		Me.StylesHeaderLabel = New System.Windows.Forms.Label()
		Me.StylesHeaderPicture = New System.Windows.Forms.PictureBox()
		Me.MenuLayout = New System.Windows.Forms.TableLayoutPanel()
		Me.MenuExtraPanel1 = New MenuPanel()
		Me.LogoPanel = New MenuPanel()
		Me.LogoPicture = New System.Windows.Forms.PictureBox()
		Me.MenuHelpPanel = New MenuPanel()
		Me.MenuOpenPanel = New MenuPanel()
		Me.MenuPreviewPanel = New MenuPanel()
		Me.MenuSavePanel = New MenuPanel()
		Me.MenuExportPanel = New MenuPanel()
		Me.MenuNewPanel = New MenuPanel()
		Me.MenuExtraPanel2 = New MenuPanel()
		Me.tlpLibraries = New System.Windows.Forms.TableLayoutPanel()
		Me.LibrariesInfoLabel = New System.Windows.Forms.Label()
		Me.LibrariesElements = New StyleLibraryControl()
		Me.TemplatePanelHost = New FocusScrollTableLayoutPanel()
		Me.tlpTPFields = New FocusScrollTableLayoutPanel()
		Me.lblTPTitle = New System.Windows.Forms.Label()
		Me.lblTPPreheder = New System.Windows.Forms.Label()
		Me.TitleFieldPanel = New System.Windows.Forms.Panel()
		Me.PreheaderFieldPanel = New System.Windows.Forms.Panel()
		Me.FieldButtonsLayout = New System.Windows.Forms.TableLayoutPanel()
		Me.FieldUpPicture = New System.Windows.Forms.PictureBox()
		Me.FieldDownPicture = New System.Windows.Forms.PictureBox()
		Me.FieldsBrowser = New System.Windows.Forms.WebBrowser()
		Me.tspUndo = New CustomToolStrip()
		Me.UndoButton = New System.Windows.Forms.ToolStripButton()
		Me.RedoButton = New System.Windows.Forms.ToolStripButton()
		Me.ZoomOutButton = New System.Windows.Forms.ToolStripButton()
		Me.ZoomInButton = New System.Windows.Forms.ToolStripButton()
		Me.MainBrowser = New System.Windows.Forms.WebBrowser()
		Me.SettingsLayout = New FocusScrollTableLayoutPanel()
		Me.SettingsLabel1 = New System.Windows.Forms.Label()
		Me.SettingsLabel2 = New System.Windows.Forms.Label()
		Me.SettingsPanel = New MenuPanel()
		Me.pnlLeft = New System.Windows.Forms.Panel()
		Me.ContentPanel1 = New System.Windows.Forms.Panel()
		Me.ContentPicture1 = New System.Windows.Forms.PictureBox()
		Me.ContentLayout1 = New FocusScrollTableLayoutPanel()
		Me.ContentScrollPanel1 = New System.Windows.Forms.Panel()
		Me.ContentItemsPanel1 = New MenuPanel()
		Me.ContentUpArrow1 = New ScrollArrowButton()
		Me.ContentDownArrow1 = New ScrollArrowButton()
		Me.ContentComboBox1 = New BlockComboBox()
		Me.ContentPanel2 = New System.Windows.Forms.Panel()
		Me.ContentPicture2 = New System.Windows.Forms.PictureBox()
		Me.ContentLabel2 = New System.Windows.Forms.Label()
		Me.ContentLayout2 = New FocusScrollTableLayoutPanel()
		Me.ContentScrollPanel2 = New System.Windows.Forms.Panel()
		Me.ContentItemsPanel2 = New MenuPanel()
		Me.ContentUpArrow2 = New ScrollArrowButton()
		Me.ContentDownArrow2 = New ScrollArrowButton()
		Me.ContentComboBox2 = New BlockComboBox()
		Me.ContentPanel3 = New System.Windows.Forms.Panel()
		Me.ContentPicture3 = New System.Windows.Forms.PictureBox()
		Me.ContentLayout3 = New FocusScrollTableLayoutPanel()
		Me.ContentScrollPanel3 = New System.Windows.Forms.Panel()
		Me.ContentItemsPanel3 = New MenuPanel()
		Me.ContentUpArrow3 = New ScrollArrowButton()
		Me.ContentDownArrow3 = New ScrollArrowButton()
		Me.ContentComboBox3 = New BlockComboBox()
		Me.ContentPanel4 = New System.Windows.Forms.Panel()
		Me.ContentPicture4 = New System.Windows.Forms.PictureBox()
		Me.ContentLayout4 = New FocusScrollTableLayoutPanel()
		Me.ContentScrollPanel4 = New System.Windows.Forms.Panel()
		Me.ContentItemsPanel4 = New MenuPanel()
		Me.ContentUpArrow4 = New ScrollArrowButton()
		Me.ContentDownArrow4 = New ScrollArrowButton()
		Me.ContentComboBox4 = New BlockComboBox()
		Me.BlocksPanel = New System.Windows.Forms.Panel()
		Me.BlocksLayout = New FocusScrollTableLayoutPanel()
		Me.BlocksScrollPanel = New System.Windows.Forms.Panel()
		Me.BlocksItemsPanel = New MenuPanel()
		Me.BlocksUpArrow = New ScrollArrowButton()
		Me.BlocksDownArrow = New ScrollArrowButton()
		Me.BlocksComboBox = New BlockComboBox()
		Me.LibrariesHeaderLayout = New System.Windows.Forms.TableLayoutPanel()
		Me.LibrariesTitleLabel = New System.Windows.Forms.Label()
		Me.LibrariesHeaderPicture = New System.Windows.Forms.PictureBox()
		Me.RightLayout = New System.Windows.Forms.TableLayoutPanel()
		Me.pnlStyles = New MenuPanel()
		Me.jai = New StyleLibraryControl()
		Me.PageBackColorCombo = New ColorPalettePicker()
		Me.tlpStyles = New System.Windows.Forms.TableLayoutPanel()
		Me.StyleBackColorLabel = New System.Windows.Forms.Label()
		Me.StyleExpandLabel = New System.Windows.Forms.Label()
		Me.StylePaletteLabel = New System.Windows.Forms.Label()
		Me.StylesElements = New StyleLibraryControl()
		Me.tlpStyleSave = New System.Windows.Forms.TableLayoutPanel()
		Me.SavePagePicture = New System.Windows.Forms.PictureBox()
		Me.DeletePagePicture = New System.Windows.Forms.PictureBox()
		Me.StyleExtraPicture = New System.Windows.Forms.PictureBox()
		Me.cboStyles = New BlockComboBox()
		Me.StylesSidePanel = New MenuPanel()
		Me.ToolPanel1 = New CustomToolStrip()
		Me.ToolPanel1Button1 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button2 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button3 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button4 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button5 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button6 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button7 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button8 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button9 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button10 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button11 = New System.Windows.Forms.ToolStripDropDownButton()
		Me.ToolPanel1Button12 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button13 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button14 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button15 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel1Button16 = New System.Windows.Forms.ToolStripButton()
		Me.TextPanel = New CustomToolStrip()
		Me.FontBoldButton = New System.Windows.Forms.ToolStripButton()
		Me.FontItalicButton = New System.Windows.Forms.ToolStripButton()
		Me.FontUnderlineButton = New System.Windows.Forms.ToolStripButton()
		Me.FontStrikeThroughButton = New System.Windows.Forms.ToolStripButton()
		Me.FontForeColorButton = New System.Windows.Forms.ToolStripDropDownButton()
		Me.FontBackColorButton = New System.Windows.Forms.ToolStripDropDownButton()
		Me.TextPanelButton1 = New System.Windows.Forms.ToolStripButton()
		Me.TextPanelButton2 = New System.Windows.Forms.ToolStripButton()
		Me.LinkButton = New System.Windows.Forms.ToolStripButton()
		Me.TextPanelButton3 = New System.Windows.Forms.ToolStripButton()
		Me.TextPanelButton4 = New System.Windows.Forms.ToolStripButton()
		Me.FontJustifyLeftButton = New System.Windows.Forms.ToolStripButton()
		Me.FontJustifyCenterButton = New System.Windows.Forms.ToolStripButton()
		Me.FontJustifyRightButton = New System.Windows.Forms.ToolStripButton()
		Me.FontIndentButton = New System.Windows.Forms.ToolStripButton()
		Me.FontOutdentButton = New System.Windows.Forms.ToolStripButton()
		Me.FontOrderListButton = New System.Windows.Forms.ToolStripButton()
		Me.FontUnorderListButton = New System.Windows.Forms.ToolStripButton()
		Me.TextPanelButton5 = New System.Windows.Forms.ToolStripDropDownButton()
		Me.FontEraseButton = New System.Windows.Forms.ToolStripButton()
		Me.TextPanelButton6 = New System.Windows.Forms.ToolStripButton()
		Me.TextPanelButton7 = New System.Windows.Forms.ToolStripButton()
		Me.TextPanelButton8 = New System.Windows.Forms.ToolStripButton()
		Me.TextPanelButton9 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel2 = New CustomToolStrip()
		Me.ToolPanel2Button1 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel2Button2 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel2Button3 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel2Button4 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel2Button5 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel2Button6 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel2Button7 = New System.Windows.Forms.ToolStripDropDownButton()
		Me.ToolPanel2Button8 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel2Button9 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel2Button10 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel2Button11 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel2Button12 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel3 = New CustomToolStrip()
		Me.ToolPanel3Button1 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel3Button2 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel3Button3 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel3Button4 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel3Button5 = New System.Windows.Forms.ToolStripDropDownButton()
		Me.ToolPanel3Button6 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel3Button7 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel3Button8 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel3Button9 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel3Button10 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel4 = New CustomToolStrip()
		Me.ToolPanel4Button1 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel4Button2 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel4Button3 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel4Separator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.ToolPanel4Button4 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel4Button5 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel4Button6 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel4Separator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.ToolPanel4Button7 = New System.Windows.Forms.ToolStripDropDownButton()
		Me.ToolPanel4Button8 = New System.Windows.Forms.ToolStripDropDownButton()
		Me.ToolPanel4Button9 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel4Separator3 = New System.Windows.Forms.ToolStripSeparator()
		Me.ToolPanel4Button10 = New System.Windows.Forms.ToolStripDropDownButton()
		Me.ToolPanel4Button11 = New System.Windows.Forms.ToolStripButton()
		Me.ToolPanel4Button12 = New System.Windows.Forms.ToolStripDropDownButton()
		Me.ToolPanel4Button13 = New System.Windows.Forms.ToolStripDropDownButton()
		Me.BlockPanel = New CustomToolStrip()
		Me.BlockPanelButton1 = New System.Windows.Forms.ToolStripButton()
		Me.BlockPanelButton2 = New System.Windows.Forms.ToolStripButton()
		Me.BlockPanelButton3 = New System.Windows.Forms.ToolStripButton()
		Me.BlockPanelButton4 = New System.Windows.Forms.ToolStripButton()
		Me.tssBlockStyle = New System.Windows.Forms.ToolStripSeparator()
		Me.BlockPanelButton5 = New System.Windows.Forms.ToolStripDropDownButton()
		Me.BlockPanelButton6 = New System.Windows.Forms.ToolStripButton()
		Me.BlockPanelButton7 = New System.Windows.Forms.ToolStripDropDownButton()
		Me.BlockPanelButton8 = New System.Windows.Forms.ToolStripDropDownButton()
		Me.BlockPanelButton9 = New System.Windows.Forms.ToolStripButton()
		Me.BlockPanelButton10 = New System.Windows.Forms.ToolStripButton()
		Me.PageContextMenu = New CustomContextMenu(Me.components)
		UndoSeparator = New System.Windows.Forms.ToolStripSeparator()
		ToolPanel1Separator1 = New System.Windows.Forms.ToolStripSeparator()
		ToolPanel1Separator2 = New System.Windows.Forms.ToolStripSeparator()
		ToolPanel1Separator3 = New System.Windows.Forms.ToolStripSeparator()
		TextPanelSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		TextPanelSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		TextPanelSeparator3 = New System.Windows.Forms.ToolStripSeparator()
		TextPanelSeparator4 = New System.Windows.Forms.ToolStripSeparator()
		TextPanelSeparator5 = New System.Windows.Forms.ToolStripSeparator()
		TextPanelSeparator6 = New System.Windows.Forms.ToolStripSeparator()
		ToolPanel2Separator1 = New System.Windows.Forms.ToolStripSeparator()
		ToolPanel2Separator2 = New System.Windows.Forms.ToolStripSeparator()
		ToolPanel2Separator3 = New System.Windows.Forms.ToolStripSeparator()
		ToolPanel3Separator1 = New System.Windows.Forms.ToolStripSeparator()
		ToolPanel3Separator2 = New System.Windows.Forms.ToolStripSeparator()
		ToolPanel3Separator3 = New System.Windows.Forms.ToolStripSeparator()
		BlockPanelSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		BlockPanelSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		CType(Me.OverlayPicture1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.OverlayPicture2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.OverlayPanel.SuspendLayout()
		Me.pnlLightbox.SuspendLayout()
		Me.tlpMain.SuspendLayout()
		Me.StylesHeaderLayout.SuspendLayout()
		CType(Me.StylesHeaderPicture, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.MenuLayout.SuspendLayout()
		Me.LogoPanel.SuspendLayout()
		CType(Me.LogoPicture, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tlpLibraries.SuspendLayout()
		Me.TemplatePanelHost.SuspendLayout()
		Me.tlpTPFields.SuspendLayout()
		Me.FieldButtonsLayout.SuspendLayout()
		CType(Me.FieldUpPicture, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.FieldDownPicture, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tspUndo.SuspendLayout()
		Me.SettingsLayout.SuspendLayout()
		Me.pnlLeft.SuspendLayout()
		Me.ContentPanel1.SuspendLayout()
		CType(Me.ContentPicture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ContentLayout1.SuspendLayout()
		Me.ContentScrollPanel1.SuspendLayout()
		Me.ContentPanel2.SuspendLayout()
		CType(Me.ContentPicture2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ContentLayout2.SuspendLayout()
		Me.ContentScrollPanel2.SuspendLayout()
		Me.ContentPanel3.SuspendLayout()
		CType(Me.ContentPicture3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ContentLayout3.SuspendLayout()
		Me.ContentScrollPanel3.SuspendLayout()
		Me.ContentPanel4.SuspendLayout()
		CType(Me.ContentPicture4, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ContentLayout4.SuspendLayout()
		Me.ContentScrollPanel4.SuspendLayout()
		Me.BlocksPanel.SuspendLayout()
		Me.BlocksLayout.SuspendLayout()
		Me.BlocksScrollPanel.SuspendLayout()
		Me.LibrariesHeaderLayout.SuspendLayout()
		CType(Me.LibrariesHeaderPicture, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.RightLayout.SuspendLayout()
		Me.pnlStyles.SuspendLayout()
		Me.tlpStyles.SuspendLayout()
		Me.tlpStyleSave.SuspendLayout()
		CType(Me.SavePagePicture, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DeletePagePicture, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.StyleExtraPicture, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ToolPanel1.SuspendLayout()
		Me.TextPanel.SuspendLayout()
		Me.ToolPanel2.SuspendLayout()
		Me.ToolPanel3.SuspendLayout()
		Me.ToolPanel4.SuspendLayout()
		Me.BlockPanel.SuspendLayout()
		Me.SuspendLayout()
		'
		'UndoSeparator
		'
		UndoSeparator.Margin = New System.Windows.Forms.Padding(1, 1, 1, 0)
		UndoSeparator.Name = StringTable.htk("", 60274)
		UndoSeparator.Size = New System.Drawing.Size(6, 37)
		'
		'ToolPanel1Separator1
		'
		ToolPanel1Separator1.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		ToolPanel1Separator1.Name = StringTable.htk("", 60224)
		ToolPanel1Separator1.Size = New System.Drawing.Size(6, 50)
		'
		'ToolPanel1Separator2
		'
		ToolPanel1Separator2.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		ToolPanel1Separator2.Name = StringTable.htk("", 60275)
		ToolPanel1Separator2.Size = New System.Drawing.Size(6, 50)
		'
		'ToolPanel1Separator3
		'
		ToolPanel1Separator3.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		ToolPanel1Separator3.Name = StringTable.htk("", 58935)
		ToolPanel1Separator3.Size = New System.Drawing.Size(6, 50)
		'
		'TextPanelSeparator1
		'
		TextPanelSeparator1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
		TextPanelSeparator1.Name = StringTable.htk("", 62174)
		TextPanelSeparator1.Size = New System.Drawing.Size(6, 50)
		'
		'TextPanelSeparator2
		'
		TextPanelSeparator2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
		TextPanelSeparator2.Name = StringTable.htk("", 62071)
		TextPanelSeparator2.Size = New System.Drawing.Size(6, 50)
		'
		'TextPanelSeparator3
		'
		TextPanelSeparator3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
		TextPanelSeparator3.Name = StringTable.htk("", 60467)
		TextPanelSeparator3.Size = New System.Drawing.Size(6, 50)
		'
		'TextPanelSeparator4
		'
		TextPanelSeparator4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
		TextPanelSeparator4.Name = StringTable.htk("", 59191)
		TextPanelSeparator4.Size = New System.Drawing.Size(6, 50)
		'
		'TextPanelSeparator5
		'
		TextPanelSeparator5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
		TextPanelSeparator5.Name = StringTable.htk("", 59940)
		TextPanelSeparator5.Size = New System.Drawing.Size(6, 50)
		'
		'TextPanelSeparator6
		'
		TextPanelSeparator6.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
		TextPanelSeparator6.Name = StringTable.htk("", 62526)
		TextPanelSeparator6.Size = New System.Drawing.Size(6, 50)
		'
		'ToolPanel2Separator1
		'
		ToolPanel2Separator1.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		ToolPanel2Separator1.Name = StringTable.htk("", 57889)
		ToolPanel2Separator1.Size = New System.Drawing.Size(6, 30)
		'
		'ToolPanel2Separator2
		'
		ToolPanel2Separator2.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		ToolPanel2Separator2.Name = StringTable.htk("", 63048)
		ToolPanel2Separator2.Size = New System.Drawing.Size(6, 30)
		'
		'ToolPanel2Separator3
		'
		ToolPanel2Separator3.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		ToolPanel2Separator3.Name = StringTable.htk("", 61935)
		ToolPanel2Separator3.Size = New System.Drawing.Size(6, 30)
		'
		'ToolPanel3Separator1
		'
		ToolPanel3Separator1.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		ToolPanel3Separator1.Name = StringTable.htk("", 57493)
		ToolPanel3Separator1.Size = New System.Drawing.Size(6, 50)
		'
		'ToolPanel3Separator2
		'
		ToolPanel3Separator2.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		ToolPanel3Separator2.Name = StringTable.htk("", 62264)
		ToolPanel3Separator2.Size = New System.Drawing.Size(6, 50)
		'
		'ToolPanel3Separator3
		'
		ToolPanel3Separator3.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		ToolPanel3Separator3.Name = StringTable.htk("", 57384)
		ToolPanel3Separator3.Size = New System.Drawing.Size(6, 50)
		'
		'BlockPanelSeparator1
		'
		BlockPanelSeparator1.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		BlockPanelSeparator1.Name = StringTable.htk("", 60742)
		BlockPanelSeparator1.Size = New System.Drawing.Size(6, 50)
		'
		'BlockPanelSeparator2
		'
		BlockPanelSeparator2.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		BlockPanelSeparator2.Name = StringTable.htk("", 61931)
		BlockPanelSeparator2.Size = New System.Drawing.Size(6, 50)
		'
		'Timers, menus and workers
		'
		Me.TextEditTimer.Interval = 2000
		Me.ZoomTimer.Interval = 2000
		Me.ResizeEndTimer.Interval = 200
		Me.ToolbarTimer.Enabled = True
		Me.ToolbarTimer.Interval = 300
		CType(Me.BlockEditorContextMenu, ToolStripDropDown).Font = New System.Drawing.Font(StringTable.htk("", 63315), 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.BlockEditorContextMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
		Me.BlockEditorContextMenu.Name = StringTable.htk("", 61626)
		Me.BlockEditorContextMenu.Size = New System.Drawing.Size(61, 4)
		Me.StyleAnimationTimer.Interval = DESIGN_MENU_BORDER
		Me.BackgroundWorker1.WorkerReportsProgress = True
		Me.BackgroundWorker1.WorkerSupportsCancellation = True
		Me.ScrollTimer.Interval = 50
		Me.BackgroundWorker2.WorkerReportsProgress = True
		Me.BackgroundWorker2.WorkerSupportsCancellation = True
		Me.BackgroundWorker3.WorkerReportsProgress = True
		Me.BackgroundWorker3.WorkerSupportsCancellation = True
		Me.BackgroundWorker4.WorkerReportsProgress = True
		Me.BackgroundWorker4.WorkerSupportsCancellation = True
		Me.BackgroundWorker5.WorkerReportsProgress = True
		Me.BackgroundWorker5.WorkerSupportsCancellation = True
		Me.BackgroundWorker6.WorkerReportsProgress = True
		Me.BackgroundWorker6.WorkerSupportsCancellation = True
		'
		'OverlayPicture1
		'
		Me.OverlayPicture1.BackColor = Color.FromArgb(63, 63, 63)
		Me.OverlayPicture1.Cursor = Cursors.Hand
		Me.OverlayPicture1.Dock = DockStyle.Left
		Me.OverlayPicture1.Location = New System.Drawing.Point(0, 0)
		Me.OverlayPicture1.Name = StringTable.htk("", 60046)
		Me.OverlayPicture1.Size = New System.Drawing.Size(172, 80)
		Me.OverlayPicture1.TabIndex = 17
		Me.OverlayPicture1.TabStop = False
		'
		'OverlayPicture2
		'
		Me.OverlayPicture2.BackColor = Color.FromArgb(63, 63, 63)
		Me.OverlayPicture2.Cursor = Cursors.Hand
		Me.OverlayPicture2.Dock = DockStyle.Left
		Me.OverlayPicture2.Location = New System.Drawing.Point(172, 0)
		Me.OverlayPicture2.Name = StringTable.htk("", 62898)
		Me.OverlayPicture2.Size = New System.Drawing.Size(172, 80)
		Me.OverlayPicture2.TabIndex = 18
		Me.OverlayPicture2.TabStop = False
		'
		'OverlayPanel
		'
		Me.OverlayPanel.Controls.Add(Me.OverlayPicture2)
		Me.OverlayPanel.Controls.Add(Me.OverlayPicture1)
		Me.OverlayPanel.Location = New System.Drawing.Point(0, 0)
		Me.OverlayPanel.Name = StringTable.htk("", 57570)
		Me.OverlayPanel.Size = New System.Drawing.Size(433, 80)
		Me.OverlayPanel.TabIndex = 0
		Me.OverlayPanel.Visible = False
		Me.BackgroundWorker7.WorkerReportsProgress = True
		Me.BackgroundWorker7.WorkerSupportsCancellation = True
		Me.BackgroundWorker8.WorkerReportsProgress = True
		Me.BackgroundWorker8.WorkerSupportsCancellation = True
		'
		'pnlLightbox
		'
		Me.pnlLightbox.BackgroundImageLayout = ImageLayout.None
		Me.pnlLightbox.Controls.Add(Me.LoadingIndicator)
		Me.pnlLightbox.Cursor = Cursors.Default
		Me.pnlLightbox.Location = New System.Drawing.Point(0, 0)
		Me.pnlLightbox.Margin = New System.Windows.Forms.Padding(0)
		Me.pnlLightbox.Name = StringTable.htk("", 59325)
		Me.pnlLightbox.Size = New System.Drawing.Size(20, 20)
		Me.pnlLightbox.TabIndex = 1
		Me.pnlLightbox.Visible = False
		'
		'LoadingIndicator
		'
		Me.LoadingIndicator.AutoEllipsis = True
		Me.LoadingIndicator.BackColor = Color.Transparent
		Me.LoadingIndicator.Cursor = Cursors.Default
		Me.LoadingIndicator.Dock = DockStyle.Fill
		Me.LoadingIndicator.ImageAlign = ContentAlignment.MiddleLeft
		Me.LoadingIndicator.Location = New System.Drawing.Point(0, 0)
		Me.LoadingIndicator.Name = StringTable.htk("", 59068)
		Me.LoadingIndicator.Size = New System.Drawing.Size(20, 20)
		Me.LoadingIndicator.TabIndex = 0
		Me.LoadingIndicator.TextAlign = ContentAlignment.MiddleCenter
		Me.LoadingIndicator.Visible = False
		'
		'tlpMain
		'
		Me.tlpMain.ColumnCount = 3
		Me.tlpMain.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 320.0!))
		Me.tlpMain.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.tlpMain.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 416.0!))
		Me.tlpMain.Controls.Add(Me.StylesHeaderLayout, 2, 1)
		Me.tlpMain.Controls.Add(Me.MenuLayout, 0, 0)
		Me.tlpMain.Controls.Add(Me.tlpLibraries, 0, 2)
		Me.tlpMain.Controls.Add(Me.TemplatePanelHost, 1, 1)
		Me.tlpMain.Controls.Add(Me.pnlLeft, 0, 3)
		Me.tlpMain.Controls.Add(Me.LibrariesHeaderLayout, 0, 1)
		Me.tlpMain.Controls.Add(Me.RightLayout, 2, 2)
		Me.tlpMain.Dock = DockStyle.Fill
		Me.tlpMain.Location = New System.Drawing.Point(0, 0)
		Me.tlpMain.Margin = New System.Windows.Forms.Padding(0)
		Me.tlpMain.Name = StringTable.htk("", 62183)
		Me.tlpMain.jus = False
		Me.tlpMain.RowCount = 5
		Me.tlpMain.RowStyles.Add(New RowStyle(SizeType.Absolute, 80.0!))
		Me.tlpMain.RowStyles.Add(New RowStyle(SizeType.Absolute, 50.0!))
		Me.tlpMain.RowStyles.Add(New RowStyle(SizeType.Absolute, 78.0!))
		Me.tlpMain.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
		Me.tlpMain.RowStyles.Add(New RowStyle(SizeType.Absolute, 4.0!))
		Me.tlpMain.Size = New System.Drawing.Size(1354, 879)
		Me.tlpMain.TabIndex = 2
		'
		'StylesHeaderLayout
		'
		Me.StylesHeaderLayout.ColumnCount = 4
		Me.StylesHeaderLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
		Me.StylesHeaderLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 20.0!))
		Me.StylesHeaderLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 20.0!))
		Me.StylesHeaderLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
		Me.StylesHeaderLayout.Controls.Add(Me.StylesTitleLabel, 3, 0)
		Me.StylesHeaderLayout.Controls.Add(Me.StylesHeaderLabel, 0, 0)
		Me.StylesHeaderLayout.Controls.Add(Me.StylesHeaderPicture, 1, 0)
		Me.StylesHeaderLayout.Dock = DockStyle.Top
		Me.StylesHeaderLayout.Location = New System.Drawing.Point(938, 80)
		Me.StylesHeaderLayout.Margin = New System.Windows.Forms.Padding(0)
		Me.StylesHeaderLayout.Name = StringTable.htk("", 60691)
		Me.StylesHeaderLayout.Padding = New System.Windows.Forms.Padding(0, 28, 0, 0)
		Me.StylesHeaderLayout.RowCount = 1
		Me.StylesHeaderLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
		Me.StylesHeaderLayout.Size = New System.Drawing.Size(416, 50)
		Me.StylesHeaderLayout.TabIndex = 2
		'
		'StylesTitleLabel
		'
		Me.StylesTitleLabel.AutoSize = True
		Me.StylesTitleLabel.BackColor = Color.Transparent
		Me.StylesTitleLabel.Dock = DockStyle.Right
		Me.StylesTitleLabel.Font = New System.Drawing.Font(StringTable.htk("", 63385), 12.75!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
		Me.StylesTitleLabel.ForeColor = Color.White
		Me.StylesTitleLabel.Location = New System.Drawing.Point(350, 28)
		Me.StylesTitleLabel.Name = StringTable.htk("", 61063)
		Me.StylesTitleLabel.Size = New System.Drawing.Size(63, 22)
		Me.StylesTitleLabel.TabIndex = 1
		Me.StylesTitleLabel.Tag = StringTable.htk("", 62646)
		Me.StylesTitleLabel.Text = StringTable.htk("", 62286)
		Me.StylesTitleLabel.TextAlign = ContentAlignment.BottomRight
		'
		'StylesHeaderLabel
		'
		Me.StylesHeaderLabel.AutoSize = True
		Me.StylesHeaderLabel.BackColor = Color.Transparent
		Me.StylesHeaderLabel.Dock = DockStyle.Left
		Me.StylesHeaderLabel.Font = New System.Drawing.Font(StringTable.htk("", 63385), 12.75!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
		Me.StylesHeaderLabel.ForeColor = Color.White
		Me.StylesHeaderLabel.Location = New System.Drawing.Point(3, 28)
		Me.StylesHeaderLabel.Name = StringTable.htk("", 61187)
		Me.StylesHeaderLabel.Size = New System.Drawing.Size(42, 22)
		Me.StylesHeaderLabel.TabIndex = 0
		Me.StylesHeaderLabel.Tag = StringTable.htk("", 59819)
		Me.StylesHeaderLabel.Text = StringTable.htk("", 62912)
		Me.StylesHeaderLabel.TextAlign = ContentAlignment.BottomLeft
		'
		'StylesHeaderPicture
		'
		Me.StylesHeaderPicture.Cursor = Cursors.Hand
		Me.StylesHeaderPicture.Location = New System.Drawing.Point(188, 28)
		Me.StylesHeaderPicture.Margin = New System.Windows.Forms.Padding(0)
		Me.StylesHeaderPicture.Name = StringTable.htk("", 62666)
		Me.StylesHeaderPicture.Size = New System.Drawing.Size(20, 22)
		Me.StylesHeaderPicture.TabIndex = 4
		Me.StylesHeaderPicture.TabStop = False
		'
		'MenuLayout
		'
		Me.MenuLayout.AllowDrop = True
		Me.MenuLayout.BackColor = Color.FromArgb(51, 51, 51)
		Me.MenuLayout.ColumnCount = 9
		Me.tlpMain.SetColumnSpan(Me.MenuLayout, 3)
		Me.MenuLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.MenuLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 124.0!))
		Me.MenuLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 124.0!))
		Me.MenuLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 124.0!))
		Me.MenuLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 124.0!))
		Me.MenuLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 124.0!))
		Me.MenuLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 124.0!))
		Me.MenuLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 124.0!))
		Me.MenuLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70.0!))
		Me.MenuLayout.Controls.Add(Me.MenuExtraPanel1, 1, 0)
		Me.MenuLayout.Controls.Add(Me.LogoPanel, 0, 0)
		Me.MenuLayout.Controls.Add(Me.MenuHelpPanel, 8, 0)
		Me.MenuLayout.Controls.Add(Me.MenuOpenPanel, 4, 0)
		Me.MenuLayout.Controls.Add(Me.MenuPreviewPanel, 7, 0)
		Me.MenuLayout.Controls.Add(Me.MenuSavePanel, 5, 0)
		Me.MenuLayout.Controls.Add(Me.MenuExportPanel, 6, 0)
		Me.MenuLayout.Controls.Add(Me.MenuNewPanel, 3, 0)
		Me.MenuLayout.Controls.Add(Me.MenuExtraPanel2, 2, 0)
		Me.MenuLayout.Dock = DockStyle.Fill
		Me.MenuLayout.Location = New System.Drawing.Point(0, 0)
		Me.MenuLayout.Margin = New System.Windows.Forms.Padding(0)
		Me.MenuLayout.Name = StringTable.htk("", 59106)
		Me.MenuLayout.RowCount = 1
		Me.MenuLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
		Me.MenuLayout.Size = New System.Drawing.Size(1354, 80)
		Me.MenuLayout.TabIndex = 0
		'
		'MenuExtraPanel1
		'
		Me.MenuExtraPanel1.AllowDrop = True
		Me.MenuExtraPanel1.BackColor = Color.Transparent
		Me.MenuExtraPanel1.BackgroundImageLayout = ImageLayout.None
		Me.MenuExtraPanel1.Cursor = Cursors.Hand
		Me.MenuExtraPanel1.Dock = DockStyle.Top
		Me.MenuExtraPanel1.Font = New System.Drawing.Font(StringTable.htk("", 61161), 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.MenuExtraPanel1.ForeColor = Color.White
		Me.MenuExtraPanel1.Location = New System.Drawing.Point(417, 1)
		Me.MenuExtraPanel1.Margin = New System.Windows.Forms.Padding(1, 1, 0, 0)
		Me.MenuExtraPanel1.Name = StringTable.htk("", 61234)
		Me.MenuExtraPanel1.Size = New System.Drawing.Size(WM_CONTEXTMENU, DESIGN_MENU_SIZE_HEIGHT)
		Me.MenuExtraPanel1.TabIndex = 1
		'
		'LogoPanel
		'
		Me.LogoPanel.AllowDrop = True
		Me.LogoPanel.BackColor = Color.Transparent
		Me.LogoPanel.Controls.Add(Me.LogoPicture)
		Me.LogoPanel.Cursor = Cursors.Default
		Me.LogoPanel.Dock = DockStyle.Top
		Me.LogoPanel.Location = New System.Drawing.Point(0, 1)
		Me.LogoPanel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
		Me.LogoPanel.Name = StringTable.htk("", 58427)
		Me.LogoPanel.Size = New System.Drawing.Size(416, DESIGN_MENU_SIZE_HEIGHT)
		Me.LogoPanel.TabIndex = 0
		'
		'LogoPicture
		'
		Me.LogoPicture.Cursor = Cursors.Hand
		Me.LogoPicture.Location = New System.Drawing.Point(200, 5)
		Me.LogoPicture.Margin = New System.Windows.Forms.Padding(0)
		Me.LogoPicture.Name = StringTable.htk("", 60975)
		Me.LogoPicture.Size = New System.Drawing.Size(WM_SETCURSOR, WM_SETCURSOR)
		Me.LogoPicture.SizeMode = PictureBoxSizeMode.AutoSize
		Me.LogoPicture.TabIndex = 0
		Me.LogoPicture.TabStop = False
		'
		'MenuHelpPanel
		'
		Me.MenuHelpPanel.AllowDrop = True
		Me.MenuHelpPanel.BackColor = Color.Transparent
		Me.MenuHelpPanel.BackgroundImageLayout = ImageLayout.None
		Me.MenuHelpPanel.Cursor = Cursors.Hand
		Me.MenuHelpPanel.Dock = DockStyle.Top
		Me.MenuHelpPanel.Font = New System.Drawing.Font(StringTable.htk("", 63385), 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.MenuHelpPanel.ForeColor = Color.White
		Me.MenuHelpPanel.Location = New System.Drawing.Point(1285, 1)
		Me.MenuHelpPanel.Margin = New System.Windows.Forms.Padding(1, 1, 0, 0)
		Me.MenuHelpPanel.Name = StringTable.htk("", 57448)
		Me.MenuHelpPanel.Size = New System.Drawing.Size(69, DESIGN_MENU_SIZE_HEIGHT)
		Me.MenuHelpPanel.TabIndex = 8
		'
		'MenuOpenPanel
		'
		Me.MenuOpenPanel.AllowDrop = True
		Me.MenuOpenPanel.BackColor = Color.Transparent
		Me.MenuOpenPanel.BackgroundImageLayout = ImageLayout.None
		Me.MenuOpenPanel.Cursor = Cursors.Hand
		Me.MenuOpenPanel.Dock = DockStyle.Top
		Me.MenuOpenPanel.Font = New System.Drawing.Font(StringTable.htk("", 61161), 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.MenuOpenPanel.ForeColor = Color.White
		Me.MenuOpenPanel.Location = New System.Drawing.Point(789, 1)
		Me.MenuOpenPanel.Margin = New System.Windows.Forms.Padding(1, 1, 0, 0)
		Me.MenuOpenPanel.Name = StringTable.htk("", 58353)
		Me.MenuOpenPanel.Size = New System.Drawing.Size(WM_CONTEXTMENU, DESIGN_MENU_SIZE_HEIGHT)
		Me.MenuOpenPanel.TabIndex = 4
		CType(Me.MenuOpenPanel, Panel).Text = StringTable.htk("", 59952)
		'
		'MenuPreviewPanel
		'
		Me.MenuPreviewPanel.AllowDrop = True
		Me.MenuPreviewPanel.BackColor = Color.Transparent
		Me.MenuPreviewPanel.BackgroundImageLayout = ImageLayout.None
		Me.MenuPreviewPanel.Cursor = Cursors.Hand
		Me.MenuPreviewPanel.Dock = DockStyle.Top
		Me.MenuPreviewPanel.Font = New System.Drawing.Font(StringTable.htk("", 61161), 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.MenuPreviewPanel.ForeColor = Color.White
		Me.MenuPreviewPanel.Location = New System.Drawing.Point(1161, 1)
		Me.MenuPreviewPanel.Margin = New System.Windows.Forms.Padding(1, 1, 0, 0)
		Me.MenuPreviewPanel.Name = StringTable.htk("", 57871)
		Me.MenuPreviewPanel.Size = New System.Drawing.Size(WM_CONTEXTMENU, DESIGN_MENU_SIZE_HEIGHT)
		Me.MenuPreviewPanel.TabIndex = 7
		'
		'MenuSavePanel
		'
		Me.MenuSavePanel.AllowDrop = True
		Me.MenuSavePanel.BackColor = Color.Transparent
		Me.MenuSavePanel.BackgroundImageLayout = ImageLayout.None
		Me.MenuSavePanel.Cursor = Cursors.Hand
		Me.MenuSavePanel.Dock = DockStyle.Top
		Me.MenuSavePanel.Font = New System.Drawing.Font(StringTable.htk("", 61161), 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.MenuSavePanel.ForeColor = Color.White
		Me.MenuSavePanel.Location = New System.Drawing.Point(913, 1)
		Me.MenuSavePanel.Margin = New System.Windows.Forms.Padding(1, 1, 0, 0)
		Me.MenuSavePanel.Name = StringTable.htk("", 58838)
		Me.MenuSavePanel.Size = New System.Drawing.Size(WM_CONTEXTMENU, DESIGN_MENU_SIZE_HEIGHT)
		Me.MenuSavePanel.TabIndex = 5
		'
		'MenuExportPanel
		'
		Me.MenuExportPanel.AllowDrop = True
		Me.MenuExportPanel.BackColor = Color.Transparent
		Me.MenuExportPanel.BackgroundImageLayout = ImageLayout.None
		Me.MenuExportPanel.Cursor = Cursors.Hand
		Me.MenuExportPanel.Dock = DockStyle.Top
		Me.MenuExportPanel.Font = New System.Drawing.Font(StringTable.htk("", 61161), 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.MenuExportPanel.ForeColor = Color.White
		Me.MenuExportPanel.Location = New System.Drawing.Point(1037, 1)
		Me.MenuExportPanel.Margin = New System.Windows.Forms.Padding(1, 1, 0, 0)
		Me.MenuExportPanel.Name = StringTable.htk("", 63653)
		Me.MenuExportPanel.Size = New System.Drawing.Size(WM_CONTEXTMENU, DESIGN_MENU_SIZE_HEIGHT)
		Me.MenuExportPanel.TabIndex = 6
		'
		'MenuNewPanel
		'
		Me.MenuNewPanel.AllowDrop = True
		Me.MenuNewPanel.BackColor = Color.Transparent
		Me.MenuNewPanel.BackgroundImageLayout = ImageLayout.None
		Me.MenuNewPanel.Cursor = Cursors.Hand
		Me.MenuNewPanel.Dock = DockStyle.Top
		Me.MenuNewPanel.Font = New System.Drawing.Font(StringTable.htk("", 61161), 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.MenuNewPanel.ForeColor = Color.White
		Me.MenuNewPanel.Location = New System.Drawing.Point(665, 1)
		Me.MenuNewPanel.Margin = New System.Windows.Forms.Padding(1, 1, 0, 0)
		Me.MenuNewPanel.Name = StringTable.htk("", 61321)
		Me.MenuNewPanel.Size = New System.Drawing.Size(WM_CONTEXTMENU, DESIGN_MENU_SIZE_HEIGHT)
		Me.MenuNewPanel.TabIndex = 3
		'
		'MenuExtraPanel2
		'
		Me.MenuExtraPanel2.AllowDrop = True
		Me.MenuExtraPanel2.BackColor = Color.Transparent
		Me.MenuExtraPanel2.BackgroundImageLayout = ImageLayout.None
		Me.MenuExtraPanel2.Cursor = Cursors.Hand
		Me.MenuExtraPanel2.Dock = DockStyle.Top
		Me.MenuExtraPanel2.Font = New System.Drawing.Font(StringTable.htk("", 61161), 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.MenuExtraPanel2.ForeColor = Color.White
		Me.MenuExtraPanel2.Location = New System.Drawing.Point(541, 1)
		Me.MenuExtraPanel2.Margin = New System.Windows.Forms.Padding(1, 1, 0, 0)
		Me.MenuExtraPanel2.Name = StringTable.htk("", 62322)
		Me.MenuExtraPanel2.Size = New System.Drawing.Size(WM_CONTEXTMENU, DESIGN_MENU_SIZE_HEIGHT)
		Me.MenuExtraPanel2.TabIndex = 2
		'
		'tlpLibraries
		'
		Me.tlpLibraries.ColumnCount = 1
		Me.tlpLibraries.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.tlpLibraries.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 20.0!))
		Me.tlpLibraries.Controls.Add(Me.LibrariesInfoLabel, 0, 1)
		Me.tlpLibraries.Controls.Add(Me.LibrariesElements, 0, 0)
		Me.tlpLibraries.Dock = DockStyle.Fill
		Me.tlpLibraries.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 134)
		Me.tlpLibraries.Margin = New System.Windows.Forms.Padding(DESIGN_MENU_BORDER, 4, DESIGN_MENU_BORDER, 0)
		Me.tlpLibraries.Name = StringTable.htk("", 60716)
		Me.tlpLibraries.RowCount = 2
		Me.tlpLibraries.RowStyles.Add(New RowStyle(SizeType.Absolute, 48.0!))
		Me.tlpLibraries.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.tlpLibraries.Size = New System.Drawing.Size(300, 74)
		Me.tlpLibraries.TabIndex = 3
		'
		'LibrariesInfoLabel
		'
		Me.LibrariesInfoLabel.AutoSize = True
		Me.LibrariesInfoLabel.Dock = DockStyle.Fill
		Me.LibrariesInfoLabel.Font = New System.Drawing.Font(StringTable.htk("", 58878), 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.LibrariesInfoLabel.ForeColor = Color.White
		Me.LibrariesInfoLabel.Location = New System.Drawing.Point(0, 48)
		Me.LibrariesInfoLabel.Margin = New System.Windows.Forms.Padding(0)
		Me.LibrariesInfoLabel.Name = StringTable.htk("", 63674)
		Me.LibrariesInfoLabel.Size = New System.Drawing.Size(300, 26)
		Me.LibrariesInfoLabel.TabIndex = 1
		Me.LibrariesInfoLabel.Text = StringTable.htk("", 63080)
		Me.LibrariesInfoLabel.TextAlign = ContentAlignment.MiddleLeft
		'
		'LibrariesElements
		'
		Me.LibrariesElements.kjd = True
		Me.LibrariesElements.Dock = DockStyle.Fill
		Me.LibrariesElements.Location = New System.Drawing.Point(0, 0)
		Me.LibrariesElements.Margin = New System.Windows.Forms.Padding(0)
		Me.LibrariesElements.Name = StringTable.htk("", 59686)
		Me.LibrariesElements.SelectorKind = StyleLibraryControl.ElementKind.None
		Me.LibrariesElements.Size = New System.Drawing.Size(300, 48)
		Me.LibrariesElements.HeaderType = StyleLibraryControl.HeaderKind.Library
		Me.LibrariesElements.TabIndex = 0
		'
		'TemplatePanelHost
		'
		Me.TemplatePanelHost.BackColor = Color.FromArgb(63, 63, 63)
		Me.TemplatePanelHost.ColumnCount = 2
		Me.TemplatePanelHost.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.TemplatePanelHost.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 124.0!))
		Me.TemplatePanelHost.Controls.Add(Me.tlpTPFields, 0, 1)
		Me.TemplatePanelHost.Controls.Add(Me.tspUndo, 1, 0)
		Me.TemplatePanelHost.Controls.Add(Me.MainBrowser, 0, 4)
		Me.TemplatePanelHost.Controls.Add(Me.SettingsLayout, 0, 2)
		Me.TemplatePanelHost.Controls.Add(Me.PreviewPanel, 0, 3)
		Me.PreviewPanel.Dock = DockStyle.Fill
		Me.PreheaderPanel.Controls.AddRange(New Control() {Me.PreheaderLabel, Me.PbPreheaderEditorToggleView, Me.SendEmailButton, Me.PbPreheaderMobilePreview, Me.PbPreheaderDesktopPreview})
		Me.PbPreheaderEditorToggleView.Dock = DockStyle.Left
		Me.SendEmailButton.Dock = DockStyle.Left
		Me.PbPreheaderMobilePreview.Dock = DockStyle.Right
		Me.PbPreheaderDesktopPreview.Dock = DockStyle.Right
		Me.TemplatePanelHost.Dock = DockStyle.Fill
		Me.TemplatePanelHost.Location = New System.Drawing.Point(323, 80)
		Me.TemplatePanelHost.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.TemplatePanelHost.Name = StringTable.htk("", 62049)
		Me.TemplatePanelHost.jus = False
		Me.TemplatePanelHost.RowCount = 5
		Me.tlpMain.SetRowSpan(Me.TemplatePanelHost, 3)
		Me.TemplatePanelHost.RowStyles.Add(New RowStyle(SizeType.Absolute, 54.0!))
		Me.TemplatePanelHost.RowStyles.Add(New RowStyle(SizeType.Absolute, 0.0!))
		Me.TemplatePanelHost.RowStyles.Add(New RowStyle(SizeType.Absolute, 0.0!))
		Me.TemplatePanelHost.RowStyles.Add(New RowStyle(SizeType.Absolute, 0.0!))
		Me.TemplatePanelHost.RowStyles.Add(New RowStyle(SizeType.Absolute, 0.0!))
		Me.TemplatePanelHost.Size = New System.Drawing.Size(612, 795)
		Me.TemplatePanelHost.TabIndex = 5
		'
		'tlpTPFields
		'
		Me.tlpTPFields.BackColor = Color.FromArgb(102, 102, 102)
		Me.tlpTPFields.ColumnCount = 4
		Me.TemplatePanelHost.SetColumnSpan(Me.tlpTPFields, 2)
		Me.tlpTPFields.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 104.0!))
		Me.tlpTPFields.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.tlpTPFields.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 48.0!))
		Me.tlpTPFields.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 64.0!))
		Me.tlpTPFields.Controls.Add(Me.lblTPTitle, 0, 0)
		Me.tlpTPFields.Controls.Add(Me.lblTPPreheder, 0, 1)
		Me.tlpTPFields.Controls.Add(Me.TitleFieldPanel, 3, 0)
		Me.tlpTPFields.Controls.Add(Me.PreheaderFieldPanel, 3, 1)
		Me.tlpTPFields.Controls.Add(Me.FieldButtonsLayout, 2, 0)
		Me.tlpTPFields.Controls.Add(Me.FieldsBrowser, 1, 0)
		Me.tlpTPFields.Dock = DockStyle.Fill
		Me.tlpTPFields.ForeColor = Color.White
		Me.tlpTPFields.Location = New System.Drawing.Point(3, 54)
		Me.tlpTPFields.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
		Me.tlpTPFields.Name = StringTable.htk("", 62976)
		Me.tlpTPFields.jus = False
		Me.tlpTPFields.RowCount = 2
		Me.tlpTPFields.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
		Me.tlpTPFields.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
		Me.tlpTPFields.Size = New System.Drawing.Size(609, 1)
		Me.tlpTPFields.TabIndex = 1
		Me.tlpTPFields.Visible = False
		'
		'lblTPTitle
		'
		Me.lblTPTitle.AutoSize = True
		Me.lblTPTitle.Dock = DockStyle.Fill
		Me.lblTPTitle.ForeColor = Color.White
		Me.lblTPTitle.Location = New System.Drawing.Point(3, DESIGN_MENU_BORDER)
		Me.lblTPTitle.Margin = New System.Windows.Forms.Padding(3, DESIGN_MENU_BORDER, 3, 2)
		Me.lblTPTitle.Name = StringTable.htk("", 59907)
		Me.lblTPTitle.Size = New System.Drawing.Size(98, 1)
		Me.lblTPTitle.TabIndex = 4
		Me.lblTPTitle.Text = StringTable.htk("", 60752)
		Me.lblTPTitle.TextAlign = ContentAlignment.MiddleRight
		'
		'lblTPPreheder
		'
		Me.lblTPPreheder.AutoSize = True
		Me.lblTPPreheder.Dock = DockStyle.Fill
		Me.lblTPPreheder.ForeColor = Color.White
		Me.lblTPPreheder.Location = New System.Drawing.Point(2, 4)
		Me.lblTPPreheder.Margin = New System.Windows.Forms.Padding(2, 4, 3, DESIGN_MENU_BORDER)
		Me.lblTPPreheder.Name = StringTable.htk("", 61118)
		Me.lblTPPreheder.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
		Me.lblTPPreheder.Size = New System.Drawing.Size(99, 1)
		Me.lblTPPreheder.TabIndex = 1
		Me.lblTPPreheder.Text = StringTable.htk("", 59997)
		Me.lblTPPreheder.TextAlign = ContentAlignment.MiddleRight
		'
		'TitleFieldPanel
		'
		Me.TitleFieldPanel.Dock = DockStyle.Fill
		Me.TitleFieldPanel.Location = New System.Drawing.Point(545, 9)
		Me.TitleFieldPanel.Margin = New System.Windows.Forms.Padding(0, 9, 0, 1)
		Me.TitleFieldPanel.Name = StringTable.htk("", 58293)
		Me.TitleFieldPanel.Size = New System.Drawing.Size(64, 1)
		Me.TitleFieldPanel.TabIndex = 3
		'
		'PreheaderFieldPanel
		'
		Me.PreheaderFieldPanel.Dock = DockStyle.Fill
		Me.PreheaderFieldPanel.Location = New System.Drawing.Point(545, 3)
		Me.PreheaderFieldPanel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 7)
		Me.PreheaderFieldPanel.Name = StringTable.htk("", 63610)
		Me.PreheaderFieldPanel.Size = New System.Drawing.Size(64, 1)
		Me.PreheaderFieldPanel.TabIndex = 0
		'
		'FieldButtonsLayout
		'
		Me.FieldButtonsLayout.BackColor = Color.FromArgb(116, 116, 116)
		Me.FieldButtonsLayout.ColumnCount = 1
		Me.FieldButtonsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.FieldButtonsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 20.0!))
		Me.FieldButtonsLayout.Controls.Add(Me.FieldUpPicture, 0, 0)
		Me.FieldButtonsLayout.Controls.Add(Me.FieldDownPicture, 0, 1)
		Me.FieldButtonsLayout.Dock = DockStyle.Fill
		Me.FieldButtonsLayout.Location = New System.Drawing.Point(505, 8)
		Me.FieldButtonsLayout.Margin = New System.Windows.Forms.Padding(8, 8, 8, 7)
		Me.FieldButtonsLayout.Name = StringTable.htk("", 63733)
		Me.FieldButtonsLayout.RowCount = 2
		Me.tlpTPFields.SetRowSpan(Me.FieldButtonsLayout, 2)
		Me.FieldButtonsLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
		Me.FieldButtonsLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
		Me.FieldButtonsLayout.Size = New System.Drawing.Size(WM_SETCURSOR, 1)
		Me.FieldButtonsLayout.TabIndex = 2
		'
		'FieldUpPicture
		'
		Me.FieldUpPicture.Cursor = Cursors.Hand
		Me.FieldUpPicture.Dock = DockStyle.Fill
		Me.FieldUpPicture.Location = New System.Drawing.Point(0, 0)
		Me.FieldUpPicture.Margin = New System.Windows.Forms.Padding(0)
		Me.FieldUpPicture.Name = StringTable.htk("", 58723)
		Me.FieldUpPicture.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
		Me.FieldUpPicture.Size = New System.Drawing.Size(WM_SETCURSOR, 1)
		Me.FieldUpPicture.SizeMode = PictureBoxSizeMode.CenterImage
		Me.FieldUpPicture.TabIndex = 0
		Me.FieldUpPicture.TabStop = False
		'
		'FieldDownPicture
		'
		Me.FieldDownPicture.Cursor = Cursors.Hand
		Me.FieldDownPicture.Dock = DockStyle.Fill
		Me.FieldDownPicture.Location = New System.Drawing.Point(0, 0)
		Me.FieldDownPicture.Margin = New System.Windows.Forms.Padding(0)
		Me.FieldDownPicture.Name = StringTable.htk("", 60824)
		Me.FieldDownPicture.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
		Me.FieldDownPicture.Size = New System.Drawing.Size(WM_SETCURSOR, 1)
		Me.FieldDownPicture.SizeMode = PictureBoxSizeMode.CenterImage
		Me.FieldDownPicture.TabIndex = 1
		Me.FieldDownPicture.TabStop = False
		'
		'FieldsBrowser
		'
		Me.FieldsBrowser.AllowNavigation = False
		Me.FieldsBrowser.AllowWebBrowserDrop = False
		Me.FieldsBrowser.Dock = DockStyle.Fill
		Me.FieldsBrowser.IsWebBrowserContextMenuEnabled = False
		Me.FieldsBrowser.Location = New System.Drawing.Point(104, 8)
		Me.FieldsBrowser.Margin = New System.Windows.Forms.Padding(0, 8, 0, 0)
		Me.FieldsBrowser.MinimumSize = New System.Drawing.Size(20, 20)
		Me.FieldsBrowser.Name = StringTable.htk("", 61870)
		Me.tlpTPFields.SetRowSpan(Me.FieldsBrowser, 2)
		Me.FieldsBrowser.ScriptErrorsSuppressed = True
		Me.FieldsBrowser.ScrollBarsEnabled = False
		Me.FieldsBrowser.Size = New System.Drawing.Size(393, 20)
		Me.FieldsBrowser.TabIndex = 5
		'
		'tspUndo
		'
		CType(Me.tspUndo, ToolStrip).AutoSize = False
		Me.tspUndo.BackColor = Color.Transparent
		Me.tspUndo.CanOverflow = False
		CType(Me.tspUndo, ToolStrip).Dock = DockStyle.Fill
		Me.tspUndo.GripMargin = New System.Windows.Forms.Padding(0)
		Me.tspUndo.GripStyle = ToolStripGripStyle.Hidden
		Me.tspUndo.ImageScalingSize = New System.Drawing.Size(24, 24)
		Me.tspUndo.Items.AddRange(New ToolStripItem() {Me.UndoButton, Me.RedoButton, UndoSeparator, Me.ZoomOutButton, Me.ZoomInButton})
		Me.tspUndo.Items.AddRange(New ToolStripItem() {Me.CopyButton, Me.PasteButton, Me.ixv})
		Me.tspUndo.Location = New System.Drawing.Point(488, 0)
		Me.tspUndo.Name = StringTable.htk("", 61396)
		Me.tspUndo.Padding = New System.Windows.Forms.Padding(0, 16, 0, 0)
		Me.tspUndo.RenderMode = ToolStripRenderMode.System
		Me.tspUndo.ShowItemToolTips = False
		Me.tspUndo.Size = New System.Drawing.Size(124, 54)
		Me.tspUndo.TabIndex = 0
		'
		'UndoButton
		'
		Me.UndoButton.AutoSize = False
		Me.UndoButton.AutoToolTip = False
		Me.UndoButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.UndoButton.ImageScaling = ToolStripItemImageScaling.None
		Me.UndoButton.ImageTransparentColor = Color.Magenta
		Me.UndoButton.Margin = New System.Windows.Forms.Padding(0, -4, -1, 0)
		Me.UndoButton.Name = StringTable.htk("", 58682)
		Me.UndoButton.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.UndoButton.Tag = StringTable.htk("", 61813)
		'
		'RedoButton
		'
		Me.RedoButton.AutoSize = False
		Me.RedoButton.AutoToolTip = False
		Me.RedoButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.RedoButton.ImageScaling = ToolStripItemImageScaling.None
		Me.RedoButton.ImageTransparentColor = Color.Magenta
		Me.RedoButton.Margin = New System.Windows.Forms.Padding(-1, -4, 0, 0)
		Me.RedoButton.Name = StringTable.htk("", 57479)
		Me.RedoButton.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.RedoButton.Tag = StringTable.htk("", 63012)
		'
		'ZoomOutButton
		'
		Me.ZoomOutButton.AutoSize = False
		Me.ZoomOutButton.AutoToolTip = False
		Me.ZoomOutButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ZoomOutButton.ForeColor = Color.White
		Me.ZoomOutButton.ImageScaling = ToolStripItemImageScaling.None
		Me.ZoomOutButton.ImageTransparentColor = Color.Magenta
		Me.ZoomOutButton.Margin = New System.Windows.Forms.Padding(0, -4, -1, 0)
		Me.ZoomOutButton.Name = StringTable.htk("", 62129)
		Me.ZoomOutButton.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ZoomOutButton.Tag = StringTable.htk("", 58446)
		'
		'ZoomInButton
		'
		Me.ZoomInButton.AutoSize = False
		Me.ZoomInButton.AutoToolTip = False
		Me.ZoomInButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ZoomInButton.ForeColor = Color.White
		Me.ZoomInButton.ImageScaling = ToolStripItemImageScaling.None
		Me.ZoomInButton.ImageTransparentColor = Color.Magenta
		Me.ZoomInButton.Margin = New System.Windows.Forms.Padding(-1, -4, 0, 0)
		Me.ZoomInButton.Name = StringTable.htk("", 59893)
		Me.ZoomInButton.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ZoomInButton.Tag = StringTable.htk("", 59659)
		'
		'MainBrowser
		'
		Me.MainBrowser.AllowNavigation = False
		Me.MainBrowser.AllowWebBrowserDrop = False
		Me.TemplatePanelHost.SetColumnSpan(Me.MainBrowser, 2)
		Me.MainBrowser.Dock = DockStyle.Fill
		Me.MainBrowser.IsWebBrowserContextMenuEnabled = False
		Me.MainBrowser.Location = New System.Drawing.Point(3, 54)
		Me.MainBrowser.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.MainBrowser.MinimumSize = New System.Drawing.Size(20, 21)
		Me.MainBrowser.Name = StringTable.htk("", 58299)
		Me.MainBrowser.ScriptErrorsSuppressed = True
		Me.MainBrowser.Size = New System.Drawing.Size(606, 741)
		Me.MainBrowser.TabIndex = 2
		Me.MainBrowser.WebBrowserShortcutsEnabled = False
		'
		'SettingsLayout
		'
		Me.SettingsLayout.BackColor = Color.FromArgb(102, 102, 102)
		Me.SettingsLayout.ColumnCount = 2
		Me.TemplatePanelHost.SetColumnSpan(Me.SettingsLayout, 2)
		Me.SettingsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 104.0!))
		Me.SettingsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.SettingsLayout.Controls.Add(Me.SettingsLabel1, 0, 0)
		Me.SettingsLayout.Controls.Add(Me.SettingsLabel2, 0, 1)
		Me.SettingsLayout.Controls.Add(Me.SettingsPanel, 1, 0)
		Me.SettingsLayout.Dock = DockStyle.Fill
		Me.SettingsLayout.Location = New System.Drawing.Point(3, 55)
		Me.SettingsLayout.Margin = New System.Windows.Forms.Padding(3, 1, 0, 0)
		Me.SettingsLayout.Name = StringTable.htk("", 63210)
		Me.SettingsLayout.jus = False
		Me.SettingsLayout.RowCount = 2
		Me.SettingsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 98.0!))
		Me.SettingsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 140.0!))
		Me.SettingsLayout.Size = New System.Drawing.Size(609, 1)
		Me.SettingsLayout.TabIndex = 3
		'
		'SettingsLabel1
		'
		Me.SettingsLabel1.BackColor = Color.FromArgb(102, 102, 102)
		Me.SettingsLabel1.Cursor = Cursors.Hand
		Me.SettingsLabel1.Dock = DockStyle.Fill
		Me.SettingsLabel1.ForeColor = Color.White
		Me.SettingsLabel1.Location = New System.Drawing.Point(12, 17)
		Me.SettingsLabel1.Margin = New System.Windows.Forms.Padding(12, 17, 12, 1)
		Me.SettingsLabel1.Name = StringTable.htk("", 60617)
		Me.SettingsLabel1.Size = New System.Drawing.Size(80, 80)
		Me.SettingsLabel1.TabIndex = 0
		Me.SettingsLabel1.Text = StringTable.htk("", 63206)
		Me.SettingsLabel1.TextAlign = ContentAlignment.BottomCenter
		'
		'SettingsLabel2
		'
		Me.SettingsLabel2.Cursor = Cursors.Hand
		Me.SettingsLabel2.Dock = DockStyle.Fill
		Me.SettingsLabel2.ForeColor = Color.White
		Me.SettingsLabel2.Location = New System.Drawing.Point(12, 108)
		Me.SettingsLabel2.Margin = New System.Windows.Forms.Padding(12, DESIGN_MENU_BORDER, 12, 50)
		Me.SettingsLabel2.Name = StringTable.htk("", 57438)
		Me.SettingsLabel2.Size = New System.Drawing.Size(80, 80)
		Me.SettingsLabel2.TabIndex = 1
		Me.SettingsLabel2.Text = StringTable.htk("", 57489)
		Me.SettingsLabel2.TextAlign = ContentAlignment.BottomCenter
		'
		'SettingsPanel
		'
		Me.SettingsPanel.BackColor = Color.FromArgb(102, 102, 102)
		Me.SettingsPanel.Dock = DockStyle.Fill
		Me.SettingsPanel.Location = New System.Drawing.Point(104, 0)
		Me.SettingsPanel.Margin = New System.Windows.Forms.Padding(0)
		Me.SettingsPanel.Name = StringTable.htk("", 62371)
		Me.SettingsLayout.SetRowSpan(Me.SettingsPanel, 2)
		Me.SettingsPanel.Size = New System.Drawing.Size(505, 238)
		Me.SettingsPanel.TabIndex = 2
		'
		'pnlLeft
		'
		Me.pnlLeft.Controls.Add(Me.ContentPanel1)
		Me.pnlLeft.Controls.Add(Me.ContentPanel2)
		Me.pnlLeft.Controls.Add(Me.ContentPanel3)
		Me.pnlLeft.Controls.Add(Me.ContentPanel4)
		Me.pnlLeft.Controls.Add(Me.BlocksPanel)
		Me.pnlLeft.Dock = DockStyle.Fill
		Me.pnlLeft.Location = New System.Drawing.Point(0, 208)
		Me.pnlLeft.Margin = New System.Windows.Forms.Padding(0)
		Me.pnlLeft.Name = StringTable.htk("", 62475)
		Me.pnlLeft.Size = New System.Drawing.Size(320, 667)
		Me.pnlLeft.TabIndex = 4
		'
		'ContentPanel1
		'
		Me.ContentPanel1.Controls.Add(Me.ContentPicture1)
		Me.ContentPanel1.Controls.Add(Me.ContentLayout1)
		Me.ContentPanel1.Controls.Add(Me.ContentComboBox1)
		Me.ContentPanel1.Dock = DockStyle.Fill
		Me.ContentPanel1.Location = New System.Drawing.Point(0, 0)
		Me.ContentPanel1.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentPanel1.Name = StringTable.htk("", 59414)
		Me.ContentPanel1.Size = New System.Drawing.Size(320, 667)
		Me.ContentPanel1.TabIndex = 0
		Me.ContentPanel1.Tag = StringTable.htk("", 61490)
		Me.ContentPanel1.Visible = False
		'
		'ContentPicture1
		'
		Me.ContentPicture1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		Me.ContentPicture1.BackColor = Color.Transparent
		Me.ContentPicture1.Cursor = Cursors.Hand
		Me.ContentPicture1.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 2)
		Me.ContentPicture1.Name = StringTable.htk("", 63604)
		Me.ContentPicture1.Size = New System.Drawing.Size(300, 52)
		Me.ContentPicture1.TabIndex = 20
		Me.ContentPicture1.TabStop = False
		'
		'ContentLayout1
		'
		Me.ContentLayout1.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentLayout1.ColumnCount = 1
		Me.ContentLayout1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.ContentLayout1.Controls.Add(Me.ContentScrollPanel1, 0, 1)
		Me.ContentLayout1.Controls.Add(Me.ContentUpArrow1, 0, 0)
		Me.ContentLayout1.Controls.Add(Me.ContentDownArrow1, 0, 2)
		Me.ContentLayout1.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 122)
		Me.ContentLayout1.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentLayout1.Name = StringTable.htk("", 63718)
		Me.ContentLayout1.jus = False
		Me.ContentLayout1.RowCount = 3
		Me.ContentLayout1.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.ContentLayout1.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
		Me.ContentLayout1.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.ContentLayout1.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.ContentLayout1.Size = New System.Drawing.Size(300, 378)
		Me.ContentLayout1.TabIndex = 1
		'
		'ContentScrollPanel1
		'
		Me.ContentScrollPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ContentScrollPanel1.Controls.Add(Me.ContentItemsPanel1)
		Me.ContentScrollPanel1.Dock = DockStyle.Fill
		Me.ContentScrollPanel1.Location = New System.Drawing.Point(3, 20)
		Me.ContentScrollPanel1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.ContentScrollPanel1.Name = StringTable.htk("", 63454)
		Me.ContentScrollPanel1.Size = New System.Drawing.Size(294, 338)
		Me.ContentScrollPanel1.TabIndex = 1
		'
		'ContentItemsPanel1
		'
		Me.ContentItemsPanel1.AutoScroll = True
		Me.ContentItemsPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ContentItemsPanel1.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentItemsPanel1.Dock = DockStyle.Left
		Me.ContentItemsPanel1.Location = New System.Drawing.Point(0, 0)
		Me.ContentItemsPanel1.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentItemsPanel1.Name = StringTable.htk("", 61726)
		Me.ContentItemsPanel1.Size = New System.Drawing.Size(294, 338)
		Me.ContentItemsPanel1.TabIndex = 0
		'
		'ContentUpArrow1
		'
		Me.ContentUpArrow1.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentUpArrow1.Direction = ScrollArrowButton.ScrollDirection.Up
		Me.ContentUpArrow1.Dock = DockStyle.Fill
		Me.ContentUpArrow1.Location = New System.Drawing.Point(0, 0)
		Me.ContentUpArrow1.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentUpArrow1.Name = StringTable.htk("", 59944)
		Me.ContentUpArrow1.Size = New System.Drawing.Size(300, 20)
		Me.ContentUpArrow1.TabIndex = 0
		'
		'ContentDownArrow1
		'
		Me.ContentDownArrow1.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentDownArrow1.Direction = ScrollArrowButton.ScrollDirection.Down
		Me.ContentDownArrow1.Dock = DockStyle.Fill
		Me.ContentDownArrow1.Location = New System.Drawing.Point(0, 358)
		Me.ContentDownArrow1.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentDownArrow1.Name = StringTable.htk("", 62881)
		Me.ContentDownArrow1.Size = New System.Drawing.Size(300, 20)
		Me.ContentDownArrow1.TabIndex = 2
		'
		'ContentComboBox1
		'
		Me.ContentComboBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		CType(Me.ContentComboBox1, ComboBox).BackColor = Color.FromArgb(102, 102, 102)
		Me.ContentComboBox1.CueBanner = ""
		Me.ContentComboBox1.Cursor = Cursors.Default
		Me.ContentComboBox1.DrawMode = DrawMode.OwnerDrawVariable
		Me.ContentComboBox1.DropDownHeight = 200
		Me.ContentComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
		Me.ContentComboBox1.DropDownWidth = 162
		Me.ContentComboBox1.FlatStyle = FlatStyle.Popup
		CType(Me.ContentComboBox1, ComboBox).ForeColor = SystemColors.InactiveCaption
		Me.ContentComboBox1.FormattingEnabled = True
		Me.ContentComboBox1.IntegralHeight = False
		Me.ContentComboBox1.IsImageSearch = False
		Me.ContentComboBox1.ListItemHeight = 12
		Me.ContentComboBox1.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, DESIGN_MENU_SIZE_HEIGHT)
		Me.ContentComboBox1.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentComboBox1.Name = StringTable.htk("", 60585)
		Me.ContentComboBox1.Size = New System.Drawing.Size(300, 22)
		Me.ContentComboBox1.TabIndex = 0
		Me.ContentComboBox1.TabStop = False
		'
		'ContentPanel2
		'
		Me.ContentPanel2.Controls.Add(Me.ContentPicture2)
		Me.ContentPanel2.Controls.Add(Me.ContentLabel2)
		Me.ContentPanel2.Controls.Add(Me.ContentLayout2)
		Me.ContentPanel2.Controls.Add(Me.ContentComboBox2)
		Me.ContentPanel2.Dock = DockStyle.Fill
		Me.ContentPanel2.Location = New System.Drawing.Point(0, 0)
		Me.ContentPanel2.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentPanel2.Name = StringTable.htk("", 60349)
		Me.ContentPanel2.Size = New System.Drawing.Size(320, 667)
		Me.ContentPanel2.TabIndex = 1
		Me.ContentPanel2.Tag = StringTable.htk("", 59257)
		Me.ContentPanel2.Visible = False
		'
		'ContentPicture2
		'
		Me.ContentPicture2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		Me.ContentPicture2.BackColor = Color.Transparent
		Me.ContentPicture2.Cursor = Cursors.Hand
		Me.ContentPicture2.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 2)
		Me.ContentPicture2.Name = StringTable.htk("", 61731)
		Me.ContentPicture2.Size = New System.Drawing.Size(300, 52)
		Me.ContentPicture2.TabIndex = 19
		Me.ContentPicture2.TabStop = False
		'
		'ContentLabel2
		'
		Me.ContentLabel2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		Me.ContentLabel2.BackColor = Color.FromArgb(102, 102, 102)
		Me.ContentLabel2.Cursor = Cursors.Hand
		Me.ContentLabel2.ForeColor = Color.White
		Me.ContentLabel2.ImageAlign = ContentAlignment.MiddleLeft
		Me.ContentLabel2.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, DESIGN_MENU_SIZE_HEIGHT)
		Me.ContentLabel2.Name = StringTable.htk("", 58508)
		Me.ContentLabel2.Padding = New System.Windows.Forms.Padding(30, 0, 0, 2)
		Me.ContentLabel2.Size = New System.Drawing.Size(300, 20)
		Me.ContentLabel2.TabIndex = 0
		Me.ContentLabel2.Text = StringTable.htk("", 60053)
		Me.ContentLabel2.TextAlign = ContentAlignment.MiddleLeft
		Me.ContentLabel2.UseMnemonic = False
		'
		'ContentLayout2
		'
		Me.ContentLayout2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		Me.ContentLayout2.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentLayout2.ColumnCount = 1
		Me.ContentLayout2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.ContentLayout2.Controls.Add(Me.ContentScrollPanel2, 0, 1)
		Me.ContentLayout2.Controls.Add(Me.ContentUpArrow2, 0, 0)
		Me.ContentLayout2.Controls.Add(Me.ContentDownArrow2, 0, 2)
		Me.ContentLayout2.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 152)
		Me.ContentLayout2.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentLayout2.Name = StringTable.htk("", 60284)
		Me.ContentLayout2.jus = False
		Me.ContentLayout2.RowCount = 3
		Me.ContentLayout2.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.ContentLayout2.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
		Me.ContentLayout2.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.ContentLayout2.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.ContentLayout2.Size = New System.Drawing.Size(300, 348)
		Me.ContentLayout2.TabIndex = 2
		'
		'ContentScrollPanel2
		'
		Me.ContentScrollPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ContentScrollPanel2.Controls.Add(Me.ContentItemsPanel2)
		Me.ContentScrollPanel2.Dock = DockStyle.Fill
		Me.ContentScrollPanel2.Location = New System.Drawing.Point(3, 20)
		Me.ContentScrollPanel2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.ContentScrollPanel2.Name = StringTable.htk("", 58559)
		Me.ContentScrollPanel2.Size = New System.Drawing.Size(294, 308)
		Me.ContentScrollPanel2.TabIndex = 1
		'
		'ContentItemsPanel2
		'
		Me.ContentItemsPanel2.AutoScroll = True
		Me.ContentItemsPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ContentItemsPanel2.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentItemsPanel2.Dock = DockStyle.Left
		Me.ContentItemsPanel2.Location = New System.Drawing.Point(0, 0)
		Me.ContentItemsPanel2.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentItemsPanel2.Name = StringTable.htk("", 60984)
		Me.ContentItemsPanel2.Size = New System.Drawing.Size(294, 308)
		Me.ContentItemsPanel2.TabIndex = 0
		'
		'ContentUpArrow2
		'
		Me.ContentUpArrow2.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentUpArrow2.Direction = ScrollArrowButton.ScrollDirection.Up
		Me.ContentUpArrow2.Dock = DockStyle.Fill
		Me.ContentUpArrow2.Location = New System.Drawing.Point(0, 0)
		Me.ContentUpArrow2.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentUpArrow2.Name = StringTable.htk("", 62468)
		Me.ContentUpArrow2.Size = New System.Drawing.Size(300, 20)
		Me.ContentUpArrow2.TabIndex = 0
		'
		'ContentDownArrow2
		'
		Me.ContentDownArrow2.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentDownArrow2.Direction = ScrollArrowButton.ScrollDirection.Down
		Me.ContentDownArrow2.Dock = DockStyle.Fill
		Me.ContentDownArrow2.Location = New System.Drawing.Point(0, 328)
		Me.ContentDownArrow2.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentDownArrow2.Name = StringTable.htk("", 61271)
		Me.ContentDownArrow2.Size = New System.Drawing.Size(300, 20)
		Me.ContentDownArrow2.TabIndex = 2
		'
		'ContentComboBox2
		'
		Me.ContentComboBox2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		CType(Me.ContentComboBox2, ComboBox).BackColor = Color.FromArgb(102, 102, 102)
		Me.ContentComboBox2.CueBanner = ""
		Me.ContentComboBox2.Cursor = Cursors.Default
		Me.ContentComboBox2.DrawMode = DrawMode.OwnerDrawVariable
		Me.ContentComboBox2.DropDownHeight = 200
		Me.ContentComboBox2.DropDownStyle = ComboBoxStyle.DropDownList
		Me.ContentComboBox2.FlatStyle = FlatStyle.Popup
		CType(Me.ContentComboBox2, ComboBox).ForeColor = SystemColors.InactiveCaption
		Me.ContentComboBox2.FormattingEnabled = True
		Me.ContentComboBox2.IntegralHeight = False
		Me.ContentComboBox2.IsImageSearch = False
		Me.ContentComboBox2.ListItemHeight = 12
		Me.ContentComboBox2.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 98)
		Me.ContentComboBox2.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentComboBox2.Name = StringTable.htk("", 61824)
		Me.ContentComboBox2.Size = New System.Drawing.Size(300, 22)
		Me.ContentComboBox2.TabIndex = 1
		Me.ContentComboBox2.TabStop = False
		'
		'ContentPanel3
		'
		Me.ContentPanel3.Controls.Add(Me.ContentPicture3)
		Me.ContentPanel3.Controls.Add(Me.ContentLayout3)
		Me.ContentPanel3.Controls.Add(Me.ContentComboBox3)
		Me.ContentPanel3.Dock = DockStyle.Fill
		Me.ContentPanel3.Location = New System.Drawing.Point(0, 0)
		Me.ContentPanel3.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentPanel3.Name = StringTable.htk("", 60217)
		Me.ContentPanel3.Size = New System.Drawing.Size(320, 667)
		Me.ContentPanel3.TabIndex = 2
		Me.ContentPanel3.Tag = StringTable.htk("", 59819)
		Me.ContentPanel3.Visible = False
		'
		'ContentPicture3
		'
		Me.ContentPicture3.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		Me.ContentPicture3.BackColor = Color.Transparent
		Me.ContentPicture3.Cursor = Cursors.Hand
		Me.ContentPicture3.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 2)
		Me.ContentPicture3.Name = StringTable.htk("", 57499)
		Me.ContentPicture3.Size = New System.Drawing.Size(300, 52)
		Me.ContentPicture3.TabIndex = 20
		Me.ContentPicture3.TabStop = False
		'
		'ContentLayout3
		'
		Me.ContentLayout3.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		Me.ContentLayout3.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentLayout3.ColumnCount = 1
		Me.ContentLayout3.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.ContentLayout3.Controls.Add(Me.ContentScrollPanel3, 0, 1)
		Me.ContentLayout3.Controls.Add(Me.ContentUpArrow3, 0, 0)
		Me.ContentLayout3.Controls.Add(Me.ContentDownArrow3, 0, 2)
		Me.ContentLayout3.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 122)
		Me.ContentLayout3.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentLayout3.Name = StringTable.htk("", 59183)
		Me.ContentLayout3.jus = False
		Me.ContentLayout3.RowCount = 3
		Me.ContentLayout3.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.ContentLayout3.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
		Me.ContentLayout3.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.ContentLayout3.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.ContentLayout3.Size = New System.Drawing.Size(300, 366)
		Me.ContentLayout3.TabIndex = 1
		'
		'ContentScrollPanel3
		'
		Me.ContentScrollPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ContentScrollPanel3.Controls.Add(Me.ContentItemsPanel3)
		Me.ContentScrollPanel3.Dock = DockStyle.Fill
		Me.ContentScrollPanel3.Location = New System.Drawing.Point(3, 20)
		Me.ContentScrollPanel3.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.ContentScrollPanel3.Name = StringTable.htk("", 61185)
		Me.ContentScrollPanel3.Size = New System.Drawing.Size(294, 326)
		Me.ContentScrollPanel3.TabIndex = 1
		'
		'ContentItemsPanel3
		'
		Me.ContentItemsPanel3.AutoScroll = True
		Me.ContentItemsPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ContentItemsPanel3.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentItemsPanel3.Dock = DockStyle.Left
		Me.ContentItemsPanel3.Location = New System.Drawing.Point(0, 0)
		Me.ContentItemsPanel3.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentItemsPanel3.Name = StringTable.htk("", 63053)
		Me.ContentItemsPanel3.Size = New System.Drawing.Size(294, 326)
		Me.ContentItemsPanel3.TabIndex = 0
		'
		'ContentUpArrow3
		'
		Me.ContentUpArrow3.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentUpArrow3.Direction = ScrollArrowButton.ScrollDirection.Up
		Me.ContentUpArrow3.Dock = DockStyle.Fill
		Me.ContentUpArrow3.Location = New System.Drawing.Point(0, 0)
		Me.ContentUpArrow3.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentUpArrow3.Name = StringTable.htk("", 62329)
		Me.ContentUpArrow3.Size = New System.Drawing.Size(300, 20)
		Me.ContentUpArrow3.TabIndex = 0
		'
		'ContentDownArrow3
		'
		Me.ContentDownArrow3.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentDownArrow3.Direction = ScrollArrowButton.ScrollDirection.Down
		Me.ContentDownArrow3.Dock = DockStyle.Fill
		Me.ContentDownArrow3.Location = New System.Drawing.Point(0, 346)
		Me.ContentDownArrow3.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentDownArrow3.Name = StringTable.htk("", 62571)
		Me.ContentDownArrow3.Size = New System.Drawing.Size(300, 20)
		Me.ContentDownArrow3.TabIndex = 2
		'
		'ContentComboBox3
		'
		Me.ContentComboBox3.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		CType(Me.ContentComboBox3, ComboBox).BackColor = Color.FromArgb(102, 102, 102)
		Me.ContentComboBox3.CueBanner = ""
		Me.ContentComboBox3.Cursor = Cursors.Default
		Me.ContentComboBox3.DrawMode = DrawMode.OwnerDrawVariable
		Me.ContentComboBox3.DropDownHeight = 200
		Me.ContentComboBox3.DropDownStyle = ComboBoxStyle.DropDownList
		Me.ContentComboBox3.FlatStyle = FlatStyle.Popup
		CType(Me.ContentComboBox3, ComboBox).ForeColor = SystemColors.InactiveCaption
		Me.ContentComboBox3.FormattingEnabled = True
		Me.ContentComboBox3.IntegralHeight = False
		Me.ContentComboBox3.IsImageSearch = False
		Me.ContentComboBox3.ListItemHeight = 12
		Me.ContentComboBox3.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, DESIGN_MENU_SIZE_HEIGHT)
		Me.ContentComboBox3.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentComboBox3.Name = StringTable.htk("", 60530)
		Me.ContentComboBox3.Size = New System.Drawing.Size(300, 22)
		Me.ContentComboBox3.TabIndex = 0
		Me.ContentComboBox3.TabStop = False
		'
		'ContentPanel4
		'
		Me.ContentPanel4.Controls.Add(Me.ContentPicture4)
		Me.ContentPanel4.Controls.Add(Me.ContentLayout4)
		Me.ContentPanel4.Controls.Add(Me.ContentComboBox4)
		Me.ContentPanel4.Dock = DockStyle.Fill
		Me.ContentPanel4.Location = New System.Drawing.Point(0, 0)
		Me.ContentPanel4.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentPanel4.Name = StringTable.htk("", 57371)
		Me.ContentPanel4.Size = New System.Drawing.Size(320, 667)
		Me.ContentPanel4.TabIndex = 3
		Me.ContentPanel4.Tag = StringTable.htk("", 61093)
		Me.ContentPanel4.Visible = False
		'
		'ContentPicture4
		'
		Me.ContentPicture4.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		Me.ContentPicture4.BackColor = Color.Transparent
		Me.ContentPicture4.Cursor = Cursors.Hand
		Me.ContentPicture4.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 2)
		Me.ContentPicture4.Name = StringTable.htk("", 63508)
		Me.ContentPicture4.Size = New System.Drawing.Size(300, 52)
		Me.ContentPicture4.TabIndex = 21
		Me.ContentPicture4.TabStop = False
		'
		'ContentLayout4
		'
		Me.ContentLayout4.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		Me.ContentLayout4.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentLayout4.ColumnCount = 1
		Me.ContentLayout4.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.ContentLayout4.Controls.Add(Me.ContentScrollPanel4, 0, 1)
		Me.ContentLayout4.Controls.Add(Me.ContentUpArrow4, 0, 0)
		Me.ContentLayout4.Controls.Add(Me.ContentDownArrow4, 0, 2)
		Me.ContentLayout4.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 122)
		Me.ContentLayout4.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentLayout4.Name = StringTable.htk("", 63033)
		Me.ContentLayout4.jus = False
		Me.ContentLayout4.RowCount = 3
		Me.ContentLayout4.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.ContentLayout4.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
		Me.ContentLayout4.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.ContentLayout4.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.ContentLayout4.Size = New System.Drawing.Size(300, 373)
		Me.ContentLayout4.TabIndex = 1
		'
		'ContentScrollPanel4
		'
		Me.ContentScrollPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ContentScrollPanel4.Controls.Add(Me.ContentItemsPanel4)
		Me.ContentScrollPanel4.Dock = DockStyle.Fill
		Me.ContentScrollPanel4.Location = New System.Drawing.Point(3, 20)
		Me.ContentScrollPanel4.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.ContentScrollPanel4.Name = StringTable.htk("", 60658)
		Me.ContentScrollPanel4.Size = New System.Drawing.Size(294, 333)
		Me.ContentScrollPanel4.TabIndex = 1
		'
		'ContentItemsPanel4
		'
		Me.ContentItemsPanel4.AutoScroll = True
		Me.ContentItemsPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ContentItemsPanel4.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentItemsPanel4.Dock = DockStyle.Left
		Me.ContentItemsPanel4.Location = New System.Drawing.Point(0, 0)
		Me.ContentItemsPanel4.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentItemsPanel4.Name = StringTable.htk("", 62489)
		Me.ContentItemsPanel4.Size = New System.Drawing.Size(294, 333)
		Me.ContentItemsPanel4.TabIndex = 0
		'
		'ContentUpArrow4
		'
		Me.ContentUpArrow4.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentUpArrow4.Direction = ScrollArrowButton.ScrollDirection.Up
		Me.ContentUpArrow4.Dock = DockStyle.Fill
		Me.ContentUpArrow4.Location = New System.Drawing.Point(0, 0)
		Me.ContentUpArrow4.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentUpArrow4.Name = StringTable.htk("", 61265)
		Me.ContentUpArrow4.Size = New System.Drawing.Size(300, 20)
		Me.ContentUpArrow4.TabIndex = 0
		'
		'ContentDownArrow4
		'
		Me.ContentDownArrow4.BackColor = Color.FromArgb(63, 63, 63)
		Me.ContentDownArrow4.Direction = ScrollArrowButton.ScrollDirection.Down
		Me.ContentDownArrow4.Dock = DockStyle.Fill
		Me.ContentDownArrow4.Location = New System.Drawing.Point(0, 353)
		Me.ContentDownArrow4.Margin = New System.Windows.Forms.Padding(0)
		Me.ContentDownArrow4.Name = StringTable.htk("", 62622)
		Me.ContentDownArrow4.Size = New System.Drawing.Size(300, 20)
		Me.ContentDownArrow4.TabIndex = 2
		'
		'ContentComboBox4
		'
		Me.ContentComboBox4.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		CType(Me.ContentComboBox4, ComboBox).BackColor = Color.FromArgb(102, 102, 102)
		Me.ContentComboBox4.CueBanner = ""
		Me.ContentComboBox4.Cursor = Cursors.Default
		Me.ContentComboBox4.DrawMode = DrawMode.OwnerDrawVariable
		Me.ContentComboBox4.DropDownHeight = 200
		Me.ContentComboBox4.DropDownStyle = ComboBoxStyle.DropDownList
		Me.ContentComboBox4.FlatStyle = FlatStyle.Popup
		CType(Me.ContentComboBox4, ComboBox).ForeColor = SystemColors.InactiveCaption
		Me.ContentComboBox4.FormattingEnabled = True
		Me.ContentComboBox4.IntegralHeight = False
		Me.ContentComboBox4.IsImageSearch = False
		Me.ContentComboBox4.ListItemHeight = 12
		Me.ContentComboBox4.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, DESIGN_MENU_SIZE_HEIGHT)
		Me.ContentComboBox4.Margin = New System.Windows.Forms.Padding(1)
		Me.ContentComboBox4.Name = StringTable.htk("", 59464)
		Me.ContentComboBox4.Size = New System.Drawing.Size(300, 22)
		Me.ContentComboBox4.TabIndex = 0
		Me.ContentComboBox4.TabStop = False
		'
		'BlocksPanel
		'
		Me.BlocksPanel.BackColor = Color.Transparent
		Me.BlocksPanel.Controls.Add(Me.BlocksLayout)
		Me.BlocksPanel.Controls.Add(Me.BlocksComboBox)
		Me.BlocksPanel.Dock = DockStyle.Fill
		Me.BlocksPanel.Location = New System.Drawing.Point(0, 0)
		Me.BlocksPanel.Margin = New System.Windows.Forms.Padding(0)
		Me.BlocksPanel.Name = StringTable.htk("", 57473)
		Me.BlocksPanel.Size = New System.Drawing.Size(320, 667)
		Me.BlocksPanel.TabIndex = 4
		Me.BlocksPanel.Tag = StringTable.htk("", 62646)
		Me.BlocksPanel.Visible = False
		'
		'BlocksLayout
		'
		Me.BlocksLayout.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		Me.BlocksLayout.BackColor = Color.FromArgb(63, 63, 63)
		Me.BlocksLayout.ColumnCount = 1
		Me.BlocksLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.BlocksLayout.Controls.Add(Me.BlocksScrollPanel, 0, 1)
		Me.BlocksLayout.Controls.Add(Me.BlocksUpArrow, 0, 0)
		Me.BlocksLayout.Controls.Add(Me.BlocksDownArrow, 0, 2)
		Me.BlocksLayout.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 65)
		Me.BlocksLayout.Margin = New System.Windows.Forms.Padding(0)
		Me.BlocksLayout.Name = StringTable.htk("", 58748)
		Me.BlocksLayout.jus = False
		Me.BlocksLayout.RowCount = 3
		Me.BlocksLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.BlocksLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
		Me.BlocksLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.BlocksLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 20.0!))
		Me.BlocksLayout.Size = New System.Drawing.Size(300, 435)
		Me.BlocksLayout.TabIndex = 1
		'
		'BlocksScrollPanel
		'
		Me.BlocksScrollPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.BlocksScrollPanel.Controls.Add(Me.BlocksItemsPanel)
		Me.BlocksScrollPanel.Dock = DockStyle.Fill
		Me.BlocksScrollPanel.Location = New System.Drawing.Point(3, 20)
		Me.BlocksScrollPanel.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.BlocksScrollPanel.Name = StringTable.htk("", 61113)
		Me.BlocksScrollPanel.Size = New System.Drawing.Size(294, 395)
		Me.BlocksScrollPanel.TabIndex = 1
		'
		'BlocksItemsPanel
		'
		Me.BlocksItemsPanel.AutoScroll = True
		Me.BlocksItemsPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.BlocksItemsPanel.BackColor = Color.FromArgb(63, 63, 63)
		Me.BlocksItemsPanel.Dock = DockStyle.Left
		Me.BlocksItemsPanel.Location = New System.Drawing.Point(0, 0)
		Me.BlocksItemsPanel.Margin = New System.Windows.Forms.Padding(0)
		Me.BlocksItemsPanel.Name = StringTable.htk("", 57488)
		Me.BlocksItemsPanel.Size = New System.Drawing.Size(294, 395)
		Me.BlocksItemsPanel.TabIndex = 0
		'
		'BlocksUpArrow
		'
		Me.BlocksUpArrow.BackColor = Color.FromArgb(63, 63, 63)
		Me.BlocksUpArrow.Direction = ScrollArrowButton.ScrollDirection.Up
		Me.BlocksUpArrow.Dock = DockStyle.Fill
		Me.BlocksUpArrow.Location = New System.Drawing.Point(0, 0)
		Me.BlocksUpArrow.Margin = New System.Windows.Forms.Padding(0)
		Me.BlocksUpArrow.Name = StringTable.htk("", 58796)
		Me.BlocksUpArrow.Size = New System.Drawing.Size(300, 20)
		Me.BlocksUpArrow.TabIndex = 0
		'
		'BlocksDownArrow
		'
		Me.BlocksDownArrow.BackColor = Color.FromArgb(63, 63, 63)
		Me.BlocksDownArrow.Direction = ScrollArrowButton.ScrollDirection.Down
		Me.BlocksDownArrow.Dock = DockStyle.Fill
		Me.BlocksDownArrow.Location = New System.Drawing.Point(0, 415)
		Me.BlocksDownArrow.Margin = New System.Windows.Forms.Padding(0)
		Me.BlocksDownArrow.Name = StringTable.htk("", 59544)
		Me.BlocksDownArrow.Size = New System.Drawing.Size(300, 20)
		Me.BlocksDownArrow.TabIndex = 2
		'
		'BlocksComboBox
		'
		Me.BlocksComboBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		CType(Me.BlocksComboBox, ComboBox).BackColor = Color.FromArgb(102, 102, 102)
		Me.BlocksComboBox.CueBanner = ""
		Me.BlocksComboBox.Cursor = Cursors.Default
		Me.BlocksComboBox.DrawMode = DrawMode.OwnerDrawVariable
		Me.BlocksComboBox.DropDownHeight = 200
		Me.BlocksComboBox.DropDownStyle = ComboBoxStyle.DropDownList
		Me.BlocksComboBox.DropDownWidth = 200
		Me.BlocksComboBox.FlatStyle = FlatStyle.Popup
		CType(Me.BlocksComboBox, ComboBox).ForeColor = SystemColors.InactiveCaption
		Me.BlocksComboBox.FormattingEnabled = True
		Me.BlocksComboBox.IntegralHeight = False
		Me.BlocksComboBox.IsImageSearch = False
		Me.BlocksComboBox.ListItemHeight = 12
		Me.BlocksComboBox.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 0)
		Me.BlocksComboBox.Margin = New System.Windows.Forms.Padding(0)
		Me.BlocksComboBox.Name = StringTable.htk("", 58572)
		Me.BlocksComboBox.Size = New System.Drawing.Size(300, 22)
		Me.BlocksComboBox.TabIndex = 0
		Me.BlocksComboBox.TabStop = False
		'
		'LibrariesHeaderLayout
		'
		Me.LibrariesHeaderLayout.ColumnCount = 2
		Me.LibrariesHeaderLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
		Me.LibrariesHeaderLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 29.0!))
		Me.LibrariesHeaderLayout.Controls.Add(Me.LibrariesTitleLabel, 0, 0)
		Me.LibrariesHeaderLayout.Controls.Add(Me.LibrariesHeaderPicture, 1, 0)
		Me.LibrariesHeaderLayout.Dock = DockStyle.Fill
		Me.LibrariesHeaderLayout.Location = New System.Drawing.Point(0, 80)
		Me.LibrariesHeaderLayout.Margin = New System.Windows.Forms.Padding(0)
		Me.LibrariesHeaderLayout.Name = StringTable.htk("", 60873)
		Me.LibrariesHeaderLayout.RowCount = 1
		Me.LibrariesHeaderLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
		Me.LibrariesHeaderLayout.Size = New System.Drawing.Size(320, 50)
		Me.LibrariesHeaderLayout.TabIndex = 1
		'
		'LibrariesTitleLabel
		'
		Me.LibrariesTitleLabel.BackColor = Color.Transparent
		Me.LibrariesTitleLabel.Dock = DockStyle.Fill
		Me.LibrariesTitleLabel.Font = New System.Drawing.Font(StringTable.htk("", 63385), 12.75!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
		Me.LibrariesTitleLabel.ForeColor = Color.White
		Me.LibrariesTitleLabel.ImageAlign = ContentAlignment.BottomRight
		Me.LibrariesTitleLabel.Location = New System.Drawing.Point(3, 4)
		Me.LibrariesTitleLabel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 2)
		Me.LibrariesTitleLabel.Name = StringTable.htk("", 61098)
		Me.LibrariesTitleLabel.Padding = New System.Windows.Forms.Padding(4, 8, 0, 0)
		Me.LibrariesTitleLabel.Size = New System.Drawing.Size(285, 44)
		Me.LibrariesTitleLabel.TabIndex = 0
		Me.LibrariesTitleLabel.Text = StringTable.htk("", 63080)
		Me.LibrariesTitleLabel.TextAlign = ContentAlignment.BottomLeft
		Me.LibrariesTitleLabel.UseMnemonic = False
		'
		'LibrariesHeaderPicture
		'
		Me.LibrariesHeaderPicture.Cursor = Cursors.Hand
		Me.LibrariesHeaderPicture.Location = New System.Drawing.Point(291, 25)
		Me.LibrariesHeaderPicture.Margin = New System.Windows.Forms.Padding(0, 25, 0, 0)
		Me.LibrariesHeaderPicture.Name = StringTable.htk("", 57742)
		Me.LibrariesHeaderPicture.Size = New System.Drawing.Size(22, 22)
		Me.LibrariesHeaderPicture.TabIndex = 2
		Me.LibrariesHeaderPicture.TabStop = False
		'
		'RightLayout
		'
		Me.RightLayout.ColumnCount = 2
		Me.RightLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
		Me.RightLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
		Me.RightLayout.Controls.Add(Me.pnlStyles, 1, 0)
		Me.RightLayout.Controls.Add(Me.StylesSidePanel, 0, 0)
		Me.StylesSidePanel.Controls.Add(Me.MapPanel)
		Me.RightLayout.Dock = DockStyle.Fill
		Me.RightLayout.Location = New System.Drawing.Point(938, 130)
		Me.RightLayout.Margin = New System.Windows.Forms.Padding(0)
		Me.RightLayout.Name = StringTable.htk("", 63681)
		Me.RightLayout.RowCount = 1
		Me.tlpMain.SetRowSpan(Me.RightLayout, 2)
		Me.RightLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
		Me.RightLayout.Size = New System.Drawing.Size(416, 745)
		Me.RightLayout.TabIndex = 6
		'
		'pnlStyles
		'
		Me.pnlStyles.Controls.Add(Me.jai)
		Me.pnlStyles.Controls.Add(Me.PageBackColorCombo)
		Me.pnlStyles.Controls.Add(Me.tlpStyles)
		Me.pnlStyles.Controls.Add(Me.tlpStyleSave)
		Me.pnlStyles.Controls.Add(Me.cboStyles)
		Me.pnlStyles.Location = New System.Drawing.Point(208, 0)
		Me.pnlStyles.Margin = New System.Windows.Forms.Padding(0)
		Me.pnlStyles.Name = StringTable.htk("", 63352)
		Me.pnlStyles.Size = New System.Drawing.Size(208, 614)
		Me.pnlStyles.TabIndex = 0
		'
		'jai
		'
		Me.jai.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		Me.jai.BackColor = Color.FromArgb(224, 224, 224)
		Me.jai.kjd = True
		Me.jai.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 412)
		Me.jai.Name = StringTable.htk("", 58443)
		Me.jai.SelectorKind = StyleLibraryControl.ElementKind.None
		Me.jai.Size = New System.Drawing.Size(188, 98)
		Me.jai.HeaderType = StyleLibraryControl.HeaderKind.Library
		Me.jai.TabIndex = 4
		Me.jai.Text = StringTable.htk("", 61057)
		'
		'PageBackColorCombo
		'
		Me.PageBackColorCombo.Anchor = AnchorStyles.Top Or AnchorStyles.Right
		Me.PageBackColorCombo.BackColor = Color.LightSteelBlue
		Me.PageBackColorCombo.CurrentColor = Color.Silver
		Me.PageBackColorCombo.DefaultColor = Color.Silver
		Me.PageBackColorCombo.DefaultEnabled = False
		Me.PageBackColorCombo.Font = New System.Drawing.Font(StringTable.htk("", 63315), 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.PageBackColorCombo.HistoryLabelColor = SystemColors.ControlText
		Me.PageBackColorCombo.Location = New System.Drawing.Point(211, 246)
		Me.PageBackColorCombo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.PageBackColorCombo.Name = StringTable.htk("", 58086)
		Me.PageBackColorCombo.Size = New System.Drawing.Size(42, 22)
		Me.PageBackColorCombo.TabIndex = 3
		Me.PageBackColorCombo.TransparentEnabled = False
		'
		'tlpStyles
		'
		Me.tlpStyles.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		Me.tlpStyles.BackColor = Color.Transparent
		Me.tlpStyles.ColumnCount = 2
		Me.tlpStyles.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
		Me.tlpStyles.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
		Me.tlpStyles.Controls.Add(Me.StyleBackColorLabel, 1, 1)
		Me.tlpStyles.Controls.Add(Me.StyleExpandLabel, 0, 0)
		Me.tlpStyles.Controls.Add(Me.StylePaletteLabel, 0, 1)
		Me.tlpStyles.Controls.Add(Me.StylesElements, 0, 2)
		Me.tlpStyles.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 96)
		Me.tlpStyles.Name = StringTable.htk("", 63088)
		Me.tlpStyles.RowCount = 3
		Me.tlpStyles.RowStyles.Add(New RowStyle(SizeType.Absolute, 28.0!))
		Me.tlpStyles.RowStyles.Add(New RowStyle(SizeType.Absolute, 82.0!))
		Me.tlpStyles.RowStyles.Add(New RowStyle(SizeType.Absolute, 310.0!))
		Me.tlpStyles.Size = New System.Drawing.Size(188, 193)
		Me.tlpStyles.TabIndex = 2
		'
		'StyleBackColorLabel
		'
		Me.StyleBackColorLabel.AutoEllipsis = True
		Me.StyleBackColorLabel.BackColor = Color.Transparent
		Me.StyleBackColorLabel.Cursor = Cursors.Hand
		Me.StyleBackColorLabel.Dock = DockStyle.Fill
		Me.StyleBackColorLabel.FlatStyle = FlatStyle.Flat
		Me.StyleBackColorLabel.Font = New System.Drawing.Font(StringTable.htk("", 58878), 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.StyleBackColorLabel.ForeColor = Color.White
		Me.StyleBackColorLabel.ImageAlign = ContentAlignment.TopCenter
		Me.StyleBackColorLabel.Location = New System.Drawing.Point(94, 28)
		Me.StyleBackColorLabel.Margin = New System.Windows.Forms.Padding(0)
		Me.StyleBackColorLabel.Name = StringTable.htk("", 59356)
		Me.StyleBackColorLabel.Padding = New System.Windows.Forms.Padding(0, 16, 0, 12)
		Me.StyleBackColorLabel.Size = New System.Drawing.Size(94, 82)
		Me.StyleBackColorLabel.TabIndex = 2
		Me.StyleBackColorLabel.Text = StringTable.htk("", 58926)
		Me.StyleBackColorLabel.TextAlign = ContentAlignment.BottomCenter
		Me.StyleBackColorLabel.UseMnemonic = False
		'
		'StyleExpandLabel
		'
		Me.StyleExpandLabel.BackColor = Color.Transparent
		Me.tlpStyles.SetColumnSpan(Me.StyleExpandLabel, 2)
		Me.StyleExpandLabel.Cursor = Cursors.Hand
		Me.StyleExpandLabel.Dock = DockStyle.Fill
		Me.StyleExpandLabel.Font = New System.Drawing.Font(StringTable.htk("", 58878), 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.StyleExpandLabel.ForeColor = Color.White
		Me.StyleExpandLabel.ImageAlign = ContentAlignment.MiddleRight
		Me.StyleExpandLabel.Location = New System.Drawing.Point(0, 0)
		Me.StyleExpandLabel.Margin = New System.Windows.Forms.Padding(0)
		Me.StyleExpandLabel.Name = StringTable.htk("", 59498)
		Me.StyleExpandLabel.Padding = New System.Windows.Forms.Padding(8, 0, 16, 0)
		Me.StyleExpandLabel.Size = New System.Drawing.Size(188, 28)
		Me.StyleExpandLabel.TabIndex = 0
		Me.StyleExpandLabel.Text = StringTable.htk("", 62319)
		Me.StyleExpandLabel.TextAlign = ContentAlignment.MiddleLeft
		'
		'StylePaletteLabel
		'
		Me.StylePaletteLabel.AutoEllipsis = True
		Me.StylePaletteLabel.BackColor = Color.Transparent
		Me.StylePaletteLabel.Cursor = Cursors.Hand
		Me.StylePaletteLabel.Dock = DockStyle.Fill
		Me.StylePaletteLabel.FlatStyle = FlatStyle.Flat
		Me.StylePaletteLabel.Font = New System.Drawing.Font(StringTable.htk("", 58878), 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.StylePaletteLabel.ForeColor = Color.White
		Me.StylePaletteLabel.ImageAlign = ContentAlignment.TopCenter
		Me.StylePaletteLabel.Location = New System.Drawing.Point(0, 28)
		Me.StylePaletteLabel.Margin = New System.Windows.Forms.Padding(0)
		Me.StylePaletteLabel.Name = StringTable.htk("", 57574)
		Me.StylePaletteLabel.Padding = New System.Windows.Forms.Padding(0, 16, 0, 12)
		Me.StylePaletteLabel.Size = New System.Drawing.Size(94, 82)
		Me.StylePaletteLabel.TabIndex = 1
		Me.StylePaletteLabel.Text = StringTable.htk("", 63436)
		Me.StylePaletteLabel.TextAlign = ContentAlignment.BottomCenter
		Me.StylePaletteLabel.UseMnemonic = False
		'
		'StylesElements
		'
		Me.StylesElements.BackColor = SystemColors.ActiveCaption
		Me.StylesElements.kjd = True
		Me.tlpStyles.SetColumnSpan(Me.StylesElements, 2)
		Me.StylesElements.Dock = DockStyle.Fill
		Me.StylesElements.Location = New System.Drawing.Point(0, 110)
		Me.StylesElements.Margin = New System.Windows.Forms.Padding(0)
		Me.StylesElements.Name = StringTable.htk("", 57648)
		Me.StylesElements.SelectorKind = StyleLibraryControl.ElementKind.None
		Me.StylesElements.Size = New System.Drawing.Size(188, 310)
		Me.StylesElements.HeaderType = StyleLibraryControl.HeaderKind.Library
		Me.StylesElements.TabIndex = 3
		Me.StylesElements.Text = StringTable.htk("", 61057)
		'
		'tlpStyleSave
		'
		Me.tlpStyleSave.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		Me.tlpStyleSave.ColumnCount = 3
		Me.tlpStyleSave.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 34.0!))
		Me.tlpStyleSave.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.0!))
		Me.tlpStyleSave.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.0!))
		Me.tlpStyleSave.Controls.Add(Me.SavePagePicture, 0, 0)
		Me.tlpStyleSave.Controls.Add(Me.DeletePagePicture, 1, 0)
		Me.tlpStyleSave.Controls.Add(Me.StyleExtraPicture, 2, 0)
		Me.tlpStyleSave.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 33)
		Me.tlpStyleSave.Margin = New System.Windows.Forms.Padding(0)
		Me.tlpStyleSave.Name = StringTable.htk("", 57895)
		Me.tlpStyleSave.RowCount = 1
		Me.tlpStyleSave.RowStyles.Add(New RowStyle())
		Me.tlpStyleSave.Size = New System.Drawing.Size(188, 20)
		Me.tlpStyleSave.TabIndex = 1
		'
		'SavePagePicture
		'
		Me.SavePagePicture.BackColor = Color.FromArgb(102, 102, 102)
		Me.SavePagePicture.BackgroundImageLayout = ImageLayout.Center
		Me.SavePagePicture.Cursor = Cursors.Hand
		Me.SavePagePicture.Dock = DockStyle.Fill
		Me.SavePagePicture.Location = New System.Drawing.Point(0, 0)
		Me.SavePagePicture.Margin = New System.Windows.Forms.Padding(0)
		Me.SavePagePicture.Name = StringTable.htk("", 58732)
		Me.SavePagePicture.Size = New System.Drawing.Size(63, 20)
		Me.SavePagePicture.SizeMode = PictureBoxSizeMode.CenterImage
		Me.SavePagePicture.TabIndex = 22
		Me.SavePagePicture.TabStop = False
		'
		'DeletePagePicture
		'
		Me.DeletePagePicture.BackColor = Color.FromArgb(102, 102, 102)
		Me.DeletePagePicture.BackgroundImageLayout = ImageLayout.Center
		Me.DeletePagePicture.Cursor = Cursors.Hand
		Me.DeletePagePicture.Dock = DockStyle.Fill
		Me.DeletePagePicture.Location = New System.Drawing.Point(67, 0)
		Me.DeletePagePicture.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.DeletePagePicture.Name = StringTable.htk("", 58226)
		Me.DeletePagePicture.Size = New System.Drawing.Size(54, 20)
		Me.DeletePagePicture.SizeMode = PictureBoxSizeMode.CenterImage
		Me.DeletePagePicture.TabIndex = 23
		Me.DeletePagePicture.TabStop = False
		'
		'StyleExtraPicture
		'
		Me.StyleExtraPicture.BackColor = Color.FromArgb(102, 102, 102)
		Me.StyleExtraPicture.BackgroundImageLayout = ImageLayout.Center
		Me.StyleExtraPicture.Cursor = Cursors.Hand
		Me.StyleExtraPicture.Dock = DockStyle.Fill
		Me.StyleExtraPicture.Location = New System.Drawing.Point(125, 0)
		Me.StyleExtraPicture.Margin = New System.Windows.Forms.Padding(0)
		Me.StyleExtraPicture.Name = StringTable.htk("", 58539)
		Me.StyleExtraPicture.Size = New System.Drawing.Size(63, 20)
		Me.StyleExtraPicture.SizeMode = PictureBoxSizeMode.CenterImage
		Me.StyleExtraPicture.TabIndex = 22
		Me.StyleExtraPicture.TabStop = False
		'
		'cboStyles
		'
		Me.cboStyles.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		CType(Me.cboStyles, ComboBox).BackColor = Color.FromArgb(102, 102, 102)
		Me.cboStyles.CueBanner = ""
		Me.cboStyles.DrawMode = DrawMode.OwnerDrawVariable
		Me.cboStyles.DropDownHeight = 506
		Me.cboStyles.DropDownStyle = ComboBoxStyle.DropDownList
		Me.cboStyles.DropDownWidth = 188
		Me.cboStyles.FlatStyle = FlatStyle.Popup
		Me.cboStyles.IntegralHeight = False
		Me.cboStyles.IsImageSearch = False
		Me.cboStyles.ItemHeight = 19
		Me.cboStyles.ListItemHeight = 12
		Me.cboStyles.Location = New System.Drawing.Point(DESIGN_MENU_BORDER, 4)
		Me.cboStyles.Margin = New System.Windows.Forms.Padding(0)
		Me.cboStyles.MaxDropDownItems = DESIGN_MENU_BORDER
		Me.cboStyles.Name = StringTable.htk("", 59917)
		Me.cboStyles.Size = New System.Drawing.Size(188, 25)
		Me.cboStyles.TabIndex = 0
		'
		'StylesSidePanel
		'
		Me.StylesSidePanel.BackColor = Color.FromArgb(63, 63, 63)
		Me.StylesSidePanel.BackgroundImageLayout = ImageLayout.None
		Me.StylesSidePanel.Dock = DockStyle.Fill
		Me.StylesSidePanel.Location = New System.Drawing.Point(0, 4)
		Me.StylesSidePanel.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
		Me.StylesSidePanel.Name = StringTable.htk("", 59131)
		Me.StylesSidePanel.Size = New System.Drawing.Size(208, 741)
		Me.StylesSidePanel.TabIndex = 1
		'
		'ToolPanel1
		'
		CType(Me.ToolPanel1, ToolStrip).AutoSize = False
		Me.ToolPanel1.BackColor = Color.Transparent
		Me.ToolPanel1.CanOverflow = False
		CType(Me.ToolPanel1, ToolStrip).Dock = DockStyle.None
		Me.ToolPanel1.GripMargin = New System.Windows.Forms.Padding(0)
		Me.ToolPanel1.GripStyle = ToolStripGripStyle.Hidden
		Me.ToolPanel1.ImageScalingSize = New System.Drawing.Size(24, 24)
		Me.ToolPanel1.Items.AddRange(New ToolStripItem() {Me.ToolPanel1Button1, Me.ToolPanel1Button2, Me.ToolPanel1Button3, Me.ToolPanel1Button4, Me.ToolPanel1Button5, ToolPanel1Separator1, Me.ToolPanel1Button6, Me.ToolPanel1Button7, Me.ToolPanel1Button8, Me.ToolPanel1Button9, Me.ToolPanel1Button10, ToolPanel1Separator2, Me.ToolPanel1Button11, Me.ToolPanel1Button12, Me.ToolPanel1Button13, Me.ToolPanel1Button14, ToolPanel1Separator3, Me.ToolPanel1Button15, Me.ToolPanel1Button16})
		Me.ToolPanel1.Items.AddRange(New ToolStripItem() {Me.tbdSep_LockMedia_Crop, Me.tbdSources, Me.tbbOptionsPopupMenu})
		Me.ToolPanel1.Location = New System.Drawing.Point(400, 150)
		Me.ToolPanel1.Name = StringTable.htk("", 60819)
		Me.ToolPanel1.Padding = New System.Windows.Forms.Padding(0)
		Me.ToolPanel1.RenderMode = ToolStripRenderMode.System
		Me.ToolPanel1.ShowItemToolTips = False
		Me.ToolPanel1.Size = New System.Drawing.Size(208, 51)
		Me.ToolPanel1.TabIndex = 3
		'
		'ToolPanel1Button1
		'
		Me.ToolPanel1Button1.AutoSize = False
		Me.ToolPanel1Button1.AutoToolTip = False
		Me.ToolPanel1Button1.BackColor = Color.Transparent
		Me.ToolPanel1Button1.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button1.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button1.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button1.Margin = New System.Windows.Forms.Padding(2, -4, 0, 0)
		Me.ToolPanel1Button1.Name = StringTable.htk("", 61059)
		Me.ToolPanel1Button1.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel1Button1.Tag = StringTable.htk("", 62342)
		'
		'ToolPanel1Button2
		'
		Me.ToolPanel1Button2.AutoSize = False
		Me.ToolPanel1Button2.AutoToolTip = False
		Me.ToolPanel1Button2.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button2.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button2.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button2.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button2.Name = StringTable.htk("", 62984)
		Me.ToolPanel1Button2.Size = New System.Drawing.Size(23, 28)
		Me.ToolPanel1Button2.Tag = StringTable.htk("", 59857)
		'
		'ToolPanel1Button3
		'
		Me.ToolPanel1Button3.AutoSize = False
		Me.ToolPanel1Button3.AutoToolTip = False
		Me.ToolPanel1Button3.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button3.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button3.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button3.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button3.Name = StringTable.htk("", 60985)
		Me.ToolPanel1Button3.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel1Button3.Tag = StringTable.htk("", 61405)
		'
		'ToolPanel1Button4
		'
		Me.ToolPanel1Button4.AutoSize = False
		Me.ToolPanel1Button4.AutoToolTip = False
		Me.ToolPanel1Button4.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button4.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button4.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button4.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button4.Name = StringTable.htk("", 62838)
		Me.ToolPanel1Button4.Size = New System.Drawing.Size(23, 28)
		Me.ToolPanel1Button4.Tag = StringTable.htk("", 60855)
		'
		'ToolPanel1Button5
		'
		Me.ToolPanel1Button5.AutoSize = False
		Me.ToolPanel1Button5.AutoToolTip = False
		Me.ToolPanel1Button5.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button5.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button5.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button5.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button5.Name = StringTable.htk("", 61063)
		Me.ToolPanel1Button5.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel1Button5.Tag = StringTable.htk("", 61446)
		'
		'ToolPanel1Button6
		'
		Me.ToolPanel1Button6.AutoSize = False
		Me.ToolPanel1Button6.AutoToolTip = False
		Me.ToolPanel1Button6.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button6.ForeColor = Color.White
		Me.ToolPanel1Button6.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button6.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button6.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button6.Name = StringTable.htk("", 57502)
		Me.ToolPanel1Button6.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel1Button6.Tag = StringTable.htk("", 61680)
		'
		'ToolPanel1Button7
		'
		Me.ToolPanel1Button7.AutoSize = False
		Me.ToolPanel1Button7.AutoToolTip = False
		Me.ToolPanel1Button7.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button7.ForeColor = Color.White
		Me.ToolPanel1Button7.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button7.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button7.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button7.Name = StringTable.htk("", 58765)
		Me.ToolPanel1Button7.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel1Button7.Tag = StringTable.htk("", 61698)
		'
		'ToolPanel1Button8
		'
		Me.ToolPanel1Button8.AutoSize = False
		Me.ToolPanel1Button8.AutoToolTip = False
		Me.ToolPanel1Button8.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button8.ForeColor = Color.White
		Me.ToolPanel1Button8.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button8.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button8.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button8.Name = StringTable.htk("", 57955)
		Me.ToolPanel1Button8.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel1Button8.Tag = StringTable.htk("", 57655)
		'
		'ToolPanel1Button9
		'
		Me.ToolPanel1Button9.AutoSize = False
		Me.ToolPanel1Button9.AutoToolTip = False
		Me.ToolPanel1Button9.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button9.ForeColor = Color.White
		Me.ToolPanel1Button9.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button9.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button9.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button9.Name = StringTable.htk("", 59298)
		Me.ToolPanel1Button9.Size = New System.Drawing.Size(28, 34)
		Me.ToolPanel1Button9.Tag = StringTable.htk("", 61931)
		'
		'ToolPanel1Button10
		'
		Me.ToolPanel1Button10.AutoSize = False
		Me.ToolPanel1Button10.AutoToolTip = False
		Me.ToolPanel1Button10.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button10.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button10.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button10.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button10.Name = StringTable.htk("", 62633)
		Me.ToolPanel1Button10.Size = New System.Drawing.Size(23, DESIGN_MENU_LABEL_HEIGHT)
		Me.ToolPanel1Button10.Tag = StringTable.htk("", 60921)
		'
		'ToolPanel1Button11
		'
		Me.ToolPanel1Button11.AutoSize = False
		Me.ToolPanel1Button11.AutoToolTip = False
		Me.ToolPanel1Button11.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button11.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button11.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button11.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button11.Name = StringTable.htk("", 62670)
		Me.ToolPanel1Button11.Size = New System.Drawing.Size(50, 34)
		Me.ToolPanel1Button11.Tag = StringTable.htk("", 57380)
		Me.ToolPanel1Button11.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format("_2409_BB_Ourlines_"), Nothing, AddressOf ImageStyleMenuItem_Click) With {.Tag = 101})
		Me.ToolPanel1Button11.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format("_1420_S_Qjoy_Qdqrfn_DQ_Qdum_DT_Gkid_Pj_GK_AJ_XTM_FP_Qj"), Nothing, AddressOf ImageStyleMenuItem_Click) With {.Tag = 102})
		Me.ToolPanel1Button11.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format("_3004_N_Pas_Yam_HX_Qjoy_Ql_Pia_Ynnel_Gkid_Pj_GK_AJ_XTM_FP_"), Nothing, AddressOf ImageStyleMenuItem_Click) With {.Tag = 103})
		'
		'ToolPanel1Button12
		'
		Me.ToolPanel1Button12.AutoSize = False
		Me.ToolPanel1Button12.AutoToolTip = False
		Me.ToolPanel1Button12.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button12.ForeColor = SystemColors.ControlText
		Me.ToolPanel1Button12.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button12.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button12.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button12.Name = StringTable.htk("", 62766)
		Me.ToolPanel1Button12.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel1Button12.Tag = StringTable.htk("", 63687)
		'
		'ToolPanel1Button13
		'
		Me.ToolPanel1Button13.AutoSize = False
		Me.ToolPanel1Button13.AutoToolTip = False
		Me.ToolPanel1Button13.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button13.ForeColor = SystemColors.ControlText
		Me.ToolPanel1Button13.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button13.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button13.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button13.Name = StringTable.htk("", 58645)
		Me.ToolPanel1Button13.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel1Button13.Tag = StringTable.htk("", 61332)
		'
		'ToolPanel1Button14
		'
		Me.ToolPanel1Button14.AutoSize = False
		Me.ToolPanel1Button14.AutoToolTip = False
		Me.ToolPanel1Button14.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button14.ForeColor = SystemColors.ControlText
		Me.ToolPanel1Button14.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button14.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button14.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button14.Name = StringTable.htk("", 60335)
		Me.ToolPanel1Button14.Size = New System.Drawing.Size(23, 48)
		Me.ToolPanel1Button14.Tag = StringTable.htk("", 59045)
		'
		'ToolPanel1Button15
		'
		Me.ToolPanel1Button15.AutoSize = False
		Me.ToolPanel1Button15.AutoToolTip = False
		Me.ToolPanel1Button15.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button15.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button15.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button15.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button15.Name = StringTable.htk("", 62689)
		Me.ToolPanel1Button15.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel1Button15.Tag = StringTable.htk("", 62391)
		'
		'ToolPanel1Button16
		'
		Me.ToolPanel1Button16.AutoSize = False
		Me.ToolPanel1Button16.AutoToolTip = False
		Me.ToolPanel1Button16.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel1Button16.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel1Button16.ImageTransparentColor = Color.Magenta
		Me.ToolPanel1Button16.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel1Button16.Name = StringTable.htk("", 59159)
		Me.ToolPanel1Button16.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel1Button16.Tag = StringTable.htk("", 63321)
		'
		'TextPanel
		'
		CType(Me.TextPanel, ToolStrip).AutoSize = False
		Me.TextPanel.BackColor = Color.Transparent
		Me.TextPanel.CanOverflow = False
		CType(Me.TextPanel, ToolStrip).Dock = DockStyle.None
		Me.TextPanel.GripMargin = New System.Windows.Forms.Padding(0)
		Me.TextPanel.GripStyle = ToolStripGripStyle.Hidden
		Me.TextPanel.ImageScalingSize = New System.Drawing.Size(20, 24)
		Me.TextPanel.Items.AddRange(New ToolStripItem() {Me.FontBoldButton, Me.FontItalicButton, Me.FontUnderlineButton, Me.FontStrikeThroughButton, Me.FontForeColorButton, Me.FontBackColorButton, TextPanelSeparator1, Me.TextPanelButton1, Me.TextPanelButton2, TextPanelSeparator2, Me.LinkButton, Me.TextPanelButton3, TextPanelSeparator3, Me.TextPanelButton4, Me.FontJustifyLeftButton, Me.FontJustifyCenterButton, Me.FontJustifyRightButton, TextPanelSeparator4, Me.FontIndentButton, Me.FontOutdentButton, Me.FontOrderListButton, Me.FontUnorderListButton, Me.TextPanelButton5, TextPanelSeparator5, Me.FontEraseButton, Me.TextPanelButton6, Me.TextPanelButton7, TextPanelSeparator6, Me.TextPanelButton8, Me.TextPanelButton9})
		Me.TextPanel.Location = New System.Drawing.Point(400, 250)
		Me.TextPanel.Name = StringTable.htk("", 57360)
		Me.TextPanel.Padding = New System.Windows.Forms.Padding(0)
		Me.TextPanel.RenderMode = ToolStripRenderMode.Professional
		Me.TextPanel.ShowItemToolTips = False
		Me.TextPanel.Size = New System.Drawing.Size(208, 51)
		Me.TextPanel.TabIndex = 4
		'
		'FontBoldButton
		'
		Me.FontBoldButton.AutoSize = False
		Me.FontBoldButton.AutoToolTip = False
		Me.FontBoldButton.BackColor = Color.Transparent
		Me.FontBoldButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontBoldButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontBoldButton.ImageTransparentColor = Color.Magenta
		Me.FontBoldButton.Margin = New System.Windows.Forms.Padding(0, -4, -1, 0)
		Me.FontBoldButton.Name = StringTable.htk("", 60230)
		Me.FontBoldButton.Size = New System.Drawing.Size(24, WM_SETCURSOR)
		Me.FontBoldButton.Tag = StringTable.htk("", 62760)
		'
		'FontItalicButton
		'
		Me.FontItalicButton.AutoSize = False
		Me.FontItalicButton.AutoToolTip = False
		Me.FontItalicButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontItalicButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontItalicButton.ImageTransparentColor = Color.Magenta
		Me.FontItalicButton.Margin = New System.Windows.Forms.Padding(-1, -4, -1, 0)
		Me.FontItalicButton.Name = StringTable.htk("", 62691)
		Me.FontItalicButton.Size = New System.Drawing.Size(24, WM_SETCURSOR)
		Me.FontItalicButton.Tag = StringTable.htk("", 61367)
		'
		'FontUnderlineButton
		'
		Me.FontUnderlineButton.AutoSize = False
		Me.FontUnderlineButton.AutoToolTip = False
		Me.FontUnderlineButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontUnderlineButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontUnderlineButton.ImageTransparentColor = Color.Magenta
		Me.FontUnderlineButton.Margin = New System.Windows.Forms.Padding(-1, -4, -1, 0)
		Me.FontUnderlineButton.Name = StringTable.htk("", 62622)
		Me.FontUnderlineButton.Size = New System.Drawing.Size(24, WM_SETCURSOR)
		Me.FontUnderlineButton.Tag = StringTable.htk("", 58895)
		'
		'FontStrikeThroughButton
		'
		Me.FontStrikeThroughButton.AutoSize = False
		Me.FontStrikeThroughButton.AutoToolTip = False
		Me.FontStrikeThroughButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontStrikeThroughButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontStrikeThroughButton.ImageTransparentColor = Color.Magenta
		Me.FontStrikeThroughButton.Margin = New System.Windows.Forms.Padding(-1, -4, -1, 0)
		Me.FontStrikeThroughButton.Name = StringTable.htk("", 57757)
		Me.FontStrikeThroughButton.Size = New System.Drawing.Size(24, WM_SETCURSOR)
		Me.FontStrikeThroughButton.Tag = StringTable.htk("", 62282)
		'
		'FontForeColorButton
		'
		Me.FontForeColorButton.AutoSize = False
		Me.FontForeColorButton.AutoToolTip = False
		Me.FontForeColorButton.BackColor = Color.Transparent
		Me.FontForeColorButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontForeColorButton.ForeColor = Color.White
		Me.FontForeColorButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontForeColorButton.ImageTransparentColor = Color.Magenta
		Me.FontForeColorButton.Margin = New System.Windows.Forms.Padding(-1, -4, -1, 0)
		Me.FontForeColorButton.Name = StringTable.htk("", 61496)
		Me.FontForeColorButton.ShowDropDownArrow = False
		Me.FontForeColorButton.Size = New System.Drawing.Size(24, WM_SETCURSOR)
		Me.FontForeColorButton.Tag = StringTable.htk("", 63557)
		'
		'FontBackColorButton
		'
		Me.FontBackColorButton.AutoSize = False
		Me.FontBackColorButton.AutoToolTip = False
		Me.FontBackColorButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontBackColorButton.ForeColor = Color.White
		Me.FontBackColorButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontBackColorButton.ImageTransparentColor = Color.Magenta
		Me.FontBackColorButton.Margin = New System.Windows.Forms.Padding(-1, -4, 0, 0)
		Me.FontBackColorButton.Name = StringTable.htk("", 62498)
		Me.FontBackColorButton.ShowDropDownArrow = False
		Me.FontBackColorButton.Size = New System.Drawing.Size(24, WM_SETCURSOR)
		Me.FontBackColorButton.Tag = StringTable.htk("", 58500)
		'
		'TextPanelButton1
		'
		Me.TextPanelButton1.AutoSize = False
		Me.TextPanelButton1.AutoToolTip = False
		Me.TextPanelButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.TextPanelButton1.ImageScaling = ToolStripItemImageScaling.None
		Me.TextPanelButton1.ImageTransparentColor = Color.Magenta
		Me.TextPanelButton1.Margin = New System.Windows.Forms.Padding(0, -4, -1, 0)
		Me.TextPanelButton1.Name = StringTable.htk("", 60039)
		Me.TextPanelButton1.Size = New System.Drawing.Size(23, DESIGN_MENU_LABEL_HEIGHT)
		Me.TextPanelButton1.Tag = StringTable.htk("", 59291)
		'
		'TextPanelButton2
		'
		Me.TextPanelButton2.AutoSize = False
		Me.TextPanelButton2.AutoToolTip = False
		Me.TextPanelButton2.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.TextPanelButton2.ImageScaling = ToolStripItemImageScaling.None
		Me.TextPanelButton2.ImageTransparentColor = Color.Magenta
		Me.TextPanelButton2.Margin = New System.Windows.Forms.Padding(-1, -4, 0, 0)
		Me.TextPanelButton2.Name = StringTable.htk("", 59348)
		Me.TextPanelButton2.Size = New System.Drawing.Size(23, DESIGN_MENU_LABEL_HEIGHT)
		Me.TextPanelButton2.Tag = StringTable.htk("", 57546)
		'
		'LinkButton
		'
		Me.LinkButton.AutoSize = False
		Me.LinkButton.AutoToolTip = False
		Me.LinkButton.BackColor = Color.Transparent
		Me.LinkButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.LinkButton.ForeColor = Color.White
		Me.LinkButton.ImageScaling = ToolStripItemImageScaling.None
		Me.LinkButton.ImageTransparentColor = Color.Magenta
		Me.LinkButton.Margin = New System.Windows.Forms.Padding(0, -4, -1, 0)
		Me.LinkButton.Name = StringTable.htk("", 60766)
		Me.LinkButton.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.LinkButton.Tag = StringTable.htk("", 61405)
		'
		'TextPanelButton3
		'
		Me.TextPanelButton3.AutoSize = False
		Me.TextPanelButton3.AutoToolTip = False
		Me.TextPanelButton3.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.TextPanelButton3.ForeColor = Color.White
		Me.TextPanelButton3.ImageScaling = ToolStripItemImageScaling.None
		Me.TextPanelButton3.ImageTransparentColor = Color.Magenta
		Me.TextPanelButton3.Margin = New System.Windows.Forms.Padding(-1, -4, 0, 0)
		Me.TextPanelButton3.Name = StringTable.htk("", 62929)
		Me.TextPanelButton3.Size = New System.Drawing.Size(28, 35)
		Me.TextPanelButton3.Tag = StringTable.htk("", 60855)
		'
		'TextPanelButton4
		'
		Me.TextPanelButton4.AutoSize = False
		Me.TextPanelButton4.AutoToolTip = False
		Me.TextPanelButton4.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.TextPanelButton4.ImageScaling = ToolStripItemImageScaling.None
		Me.TextPanelButton4.ImageTransparentColor = Color.Magenta
		Me.TextPanelButton4.Margin = New System.Windows.Forms.Padding(0, -4, -1, 0)
		Me.TextPanelButton4.Name = StringTable.htk("", 61418)
		Me.TextPanelButton4.Size = New System.Drawing.Size(23, DESIGN_MENU_LABEL_HEIGHT)
		Me.TextPanelButton4.Tag = StringTable.htk("", 59448)
		'
		'FontJustifyLeftButton
		'
		Me.FontJustifyLeftButton.AutoSize = False
		Me.FontJustifyLeftButton.AutoToolTip = False
		Me.FontJustifyLeftButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontJustifyLeftButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontJustifyLeftButton.ImageTransparentColor = Color.Magenta
		Me.FontJustifyLeftButton.Margin = New System.Windows.Forms.Padding(-1, -4, -1, 0)
		Me.FontJustifyLeftButton.Name = StringTable.htk("", 58077)
		Me.FontJustifyLeftButton.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.FontJustifyLeftButton.Tag = StringTable.htk("", 57964)
		'
		'FontJustifyCenterButton
		'
		Me.FontJustifyCenterButton.AutoSize = False
		Me.FontJustifyCenterButton.AutoToolTip = False
		Me.FontJustifyCenterButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontJustifyCenterButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontJustifyCenterButton.ImageTransparentColor = Color.Magenta
		Me.FontJustifyCenterButton.Margin = New System.Windows.Forms.Padding(-1, -4, -1, 0)
		Me.FontJustifyCenterButton.Name = StringTable.htk("", 63362)
		Me.FontJustifyCenterButton.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.FontJustifyCenterButton.Tag = StringTable.htk("", 59997)
		'
		'FontJustifyRightButton
		'
		Me.FontJustifyRightButton.AutoSize = False
		Me.FontJustifyRightButton.AutoToolTip = False
		Me.FontJustifyRightButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontJustifyRightButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontJustifyRightButton.ImageTransparentColor = Color.Magenta
		Me.FontJustifyRightButton.Margin = New System.Windows.Forms.Padding(-1, -4, 0, 0)
		Me.FontJustifyRightButton.Name = StringTable.htk("", 63736)
		Me.FontJustifyRightButton.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.FontJustifyRightButton.Tag = StringTable.htk("", 63367)
		'
		'FontIndentButton
		'
		Me.FontIndentButton.AutoSize = False
		Me.FontIndentButton.AutoToolTip = False
		Me.FontIndentButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontIndentButton.ForeColor = Color.White
		Me.FontIndentButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontIndentButton.ImageTransparentColor = Color.Magenta
		Me.FontIndentButton.Margin = New System.Windows.Forms.Padding(0, -4, -1, 0)
		Me.FontIndentButton.Name = StringTable.htk("", 62339)
		Me.FontIndentButton.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.FontIndentButton.Tag = StringTable.htk("", 60543)
		'
		'FontOutdentButton
		'
		Me.FontOutdentButton.AutoSize = False
		Me.FontOutdentButton.AutoToolTip = False
		Me.FontOutdentButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontOutdentButton.ForeColor = Color.White
		Me.FontOutdentButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontOutdentButton.ImageTransparentColor = Color.Magenta
		Me.FontOutdentButton.Margin = New System.Windows.Forms.Padding(-1, -4, -1, 0)
		Me.FontOutdentButton.Name = StringTable.htk("", 59336)
		Me.FontOutdentButton.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.FontOutdentButton.Tag = StringTable.htk("", 61360)
		'
		'FontOrderListButton
		'
		Me.FontOrderListButton.AutoSize = False
		Me.FontOrderListButton.AutoToolTip = False
		Me.FontOrderListButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontOrderListButton.ForeColor = Color.White
		Me.FontOrderListButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontOrderListButton.ImageTransparentColor = Color.Magenta
		Me.FontOrderListButton.Margin = New System.Windows.Forms.Padding(-1, -4, -1, 0)
		Me.FontOrderListButton.Name = StringTable.htk("", 60989)
		Me.FontOrderListButton.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.FontOrderListButton.Tag = StringTable.htk("", 59094)
		'
		'FontUnorderListButton
		'
		Me.FontUnorderListButton.AutoSize = False
		Me.FontUnorderListButton.AutoToolTip = False
		Me.FontUnorderListButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontUnorderListButton.ForeColor = Color.White
		Me.FontUnorderListButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontUnorderListButton.ImageTransparentColor = Color.Magenta
		Me.FontUnorderListButton.Margin = New System.Windows.Forms.Padding(-1, -4, -1, 0)
		Me.FontUnorderListButton.Name = StringTable.htk("", 61796)
		Me.FontUnorderListButton.Size = New System.Drawing.Size(28, 34)
		Me.FontUnorderListButton.Tag = StringTable.htk("", 61114)
		'
		'TextPanelButton5
		'
		Me.TextPanelButton5.AutoSize = False
		Me.TextPanelButton5.AutoToolTip = False
		Me.TextPanelButton5.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.TextPanelButton5.ImageScaling = ToolStripItemImageScaling.None
		Me.TextPanelButton5.ImageTransparentColor = Color.Magenta
		Me.TextPanelButton5.Margin = New System.Windows.Forms.Padding(-1, -4, 0, 0)
		Me.TextPanelButton5.Name = StringTable.htk("", 61040)
		Me.TextPanelButton5.Size = New System.Drawing.Size(50, 34)
		Me.TextPanelButton5.Tag = StringTable.htk("", 59993)
		Me.TextPanelButton5.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format("ctxDesignLineSpacing1"), Nothing, AddressOf OnDropDownItemClicked) With {.Tag = CInt(FontSettings.LineHeightStep.Less25Percent)})
		Me.TextPanelButton5.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format("ctxDesignLineSpacing1.75"), Nothing, AddressOf OnDropDownItemClicked) With {.Tag = CInt(FontSettings.LineHeightStep.Less10Percent)})
		Me.TextPanelButton5.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format("ctxDesignLineSpacing2"), Nothing, AddressOf OnDropDownItemClicked) With {.Tag = CInt(FontSettings.LineHeightStep.Normal)})
		Me.TextPanelButton5.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format("ctxDesignLineSpacing10*"), Nothing, AddressOf OnDropDownItemClicked) With {.Tag = CInt(FontSettings.LineHeightStep.Add10Percent)})
		Me.TextPanelButton5.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format("ctxDesignLineSpacing20*"), Nothing, AddressOf OnDropDownItemClicked) With {.Tag = CInt(FontSettings.LineHeightStep.Add20Percent)})
		Me.TextPanelButton5.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format("ctxDesignLineSpacing30*"), Nothing, AddressOf OnDropDownItemClicked) With {.Tag = CInt(FontSettings.LineHeightStep.Add30Percent)})
		Me.TextPanelButton5.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format("ctxDesignLineSpacing40*"), Nothing, AddressOf OnDropDownItemClicked) With {.Tag = CInt(FontSettings.LineHeightStep.Add40Percent)})
		Me.TextPanelButton5.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format("ctxDesignLineSpacing50*"), Nothing, AddressOf OnDropDownItemClicked) With {.Tag = CInt(FontSettings.LineHeightStep.Add50Percent)})
		'
		'FontEraseButton
		'
		Me.FontEraseButton.AutoSize = False
		Me.FontEraseButton.AutoToolTip = False
		Me.FontEraseButton.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.FontEraseButton.ForeColor = Color.White
		Me.FontEraseButton.ImageScaling = ToolStripItemImageScaling.None
		Me.FontEraseButton.ImageTransparentColor = Color.Magenta
		Me.FontEraseButton.Margin = New System.Windows.Forms.Padding(0, -4, -1, 0)
		Me.FontEraseButton.Name = StringTable.htk("", 62039)
		Me.FontEraseButton.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.FontEraseButton.Tag = StringTable.htk("", 57608)
		'
		'TextPanelButton6
		'
		Me.TextPanelButton6.AutoSize = False
		Me.TextPanelButton6.AutoToolTip = False
		Me.TextPanelButton6.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.TextPanelButton6.ForeColor = SystemColors.ControlText
		Me.TextPanelButton6.ImageScaling = ToolStripItemImageScaling.None
		Me.TextPanelButton6.ImageTransparentColor = Color.Magenta
		Me.TextPanelButton6.Margin = New System.Windows.Forms.Padding(-1, -4, -1, 0)
		Me.TextPanelButton6.Name = StringTable.htk("", 62756)
		Me.TextPanelButton6.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.TextPanelButton6.Tag = StringTable.htk("", 61332)
		'
		'TextPanelButton7
		'
		Me.TextPanelButton7.AutoSize = False
		Me.TextPanelButton7.AutoToolTip = False
		Me.TextPanelButton7.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.TextPanelButton7.ImageScaling = ToolStripItemImageScaling.None
		Me.TextPanelButton7.ImageTransparentColor = Color.Magenta
		Me.TextPanelButton7.Margin = New System.Windows.Forms.Padding(-1, -4, 0, 0)
		Me.TextPanelButton7.Name = StringTable.htk("", 61022)
		Me.TextPanelButton7.Size = New System.Drawing.Size(23, 55)
		Me.TextPanelButton7.Tag = StringTable.htk("", 59045)
		'
		'TextPanelButton8
		'
		Me.TextPanelButton8.AutoSize = False
		Me.TextPanelButton8.AutoToolTip = False
		Me.TextPanelButton8.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.TextPanelButton8.ForeColor = SystemColors.ControlText
		Me.TextPanelButton8.ImageScaling = ToolStripItemImageScaling.None
		Me.TextPanelButton8.ImageTransparentColor = Color.Magenta
		Me.TextPanelButton8.Margin = New System.Windows.Forms.Padding(0, -4, -1, 0)
		Me.TextPanelButton8.Name = StringTable.htk("", 61277)
		Me.TextPanelButton8.Size = New System.Drawing.Size(28, DESIGN_MENU_LABEL_HEIGHT)
		Me.TextPanelButton8.Tag = StringTable.htk("", 62391)
		'
		'TextPanelButton9
		'
		Me.TextPanelButton9.AutoSize = False
		Me.TextPanelButton9.AutoToolTip = False
		Me.TextPanelButton9.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.TextPanelButton9.ImageScaling = ToolStripItemImageScaling.None
		Me.TextPanelButton9.ImageTransparentColor = Color.Magenta
		Me.TextPanelButton9.Margin = New System.Windows.Forms.Padding(-1, -4, 0, 0)
		Me.TextPanelButton9.Name = StringTable.htk("", 61047)
		Me.TextPanelButton9.Size = New System.Drawing.Size(23, 28)
		Me.TextPanelButton9.Tag = StringTable.htk("", 63321)
		'
		'ToolPanel2
		'
		CType(Me.ToolPanel2, ToolStrip).AutoSize = False
		Me.ToolPanel2.BackColor = Color.Transparent
		Me.ToolPanel2.CanOverflow = False
		CType(Me.ToolPanel2, ToolStrip).Dock = DockStyle.None
		Me.ToolPanel2.GripMargin = New System.Windows.Forms.Padding(0)
		Me.ToolPanel2.GripStyle = ToolStripGripStyle.Hidden
		Me.ToolPanel2.ImageScalingSize = New System.Drawing.Size(24, 24)
		Me.ToolPanel2.Items.AddRange(New ToolStripItem() {Me.ToolPanel2Button1, Me.ToolPanel2Button2, Me.ToolPanel2Button3, ToolPanel2Separator1, Me.ToolPanel2Button4, Me.ToolPanel2Button5, Me.ToolPanel2Button6, ToolPanel2Separator2, Me.ToolPanel2Button7, Me.ToolPanel2Button8, Me.ToolPanel2Button9, Me.ToolPanel2Button10, ToolPanel2Separator3, Me.ToolPanel2Button11, Me.ToolPanel2Button12})
		Me.ToolPanel2.Location = New System.Drawing.Point(400, 350)
		Me.ToolPanel2.Name = StringTable.htk("", 61014)
		Me.ToolPanel2.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
		Me.ToolPanel2.RenderMode = ToolStripRenderMode.System
		Me.ToolPanel2.ShowItemToolTips = False
		Me.ToolPanel2.Size = New System.Drawing.Size(208, 51)
		Me.ToolPanel2.TabIndex = 5
		'
		'ToolPanel2Button1
		'
		Me.ToolPanel2Button1.AutoSize = False
		Me.ToolPanel2Button1.AutoToolTip = False
		Me.ToolPanel2Button1.BackColor = Color.Transparent
		Me.ToolPanel2Button1.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel2Button1.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel2Button1.ImageTransparentColor = Color.Magenta
		Me.ToolPanel2Button1.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel2Button1.Name = StringTable.htk("", 62732)
		Me.ToolPanel2Button1.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel2Button1.Tag = StringTable.htk("", 62342)
		'
		'ToolPanel2Button2
		'
		Me.ToolPanel2Button2.AutoSize = False
		Me.ToolPanel2Button2.AutoToolTip = False
		Me.ToolPanel2Button2.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel2Button2.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel2Button2.ImageTransparentColor = Color.Magenta
		Me.ToolPanel2Button2.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel2Button2.Name = StringTable.htk("", 59885)
		Me.ToolPanel2Button2.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel2Button2.Tag = StringTable.htk("", 61405)
		'
		'ToolPanel2Button3
		'
		Me.ToolPanel2Button3.AutoSize = False
		Me.ToolPanel2Button3.AutoToolTip = False
		Me.ToolPanel2Button3.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel2Button3.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel2Button3.ImageTransparentColor = Color.Magenta
		Me.ToolPanel2Button3.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel2Button3.Name = StringTable.htk("", 61285)
		Me.ToolPanel2Button3.Size = New System.Drawing.Size(23, 28)
		Me.ToolPanel2Button3.Tag = StringTable.htk("", 60855)
		'
		'ToolPanel2Button4
		'
		Me.ToolPanel2Button4.AutoSize = False
		Me.ToolPanel2Button4.AutoToolTip = False
		Me.ToolPanel2Button4.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel2Button4.ForeColor = Color.White
		Me.ToolPanel2Button4.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel2Button4.ImageTransparentColor = Color.Magenta
		Me.ToolPanel2Button4.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel2Button4.Name = StringTable.htk("", 60201)
		Me.ToolPanel2Button4.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel2Button4.Tag = StringTable.htk("", 61680)
		'
		'ToolPanel2Button5
		'
		Me.ToolPanel2Button5.AutoSize = False
		Me.ToolPanel2Button5.AutoToolTip = False
		Me.ToolPanel2Button5.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel2Button5.ForeColor = Color.White
		Me.ToolPanel2Button5.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel2Button5.ImageTransparentColor = Color.Magenta
		Me.ToolPanel2Button5.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel2Button5.Name = StringTable.htk("", 57840)
		Me.ToolPanel2Button5.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel2Button5.Tag = StringTable.htk("", 61698)
		'
		'ToolPanel2Button6
		'
		Me.ToolPanel2Button6.AutoSize = False
		Me.ToolPanel2Button6.AutoToolTip = False
		Me.ToolPanel2Button6.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel2Button6.ForeColor = Color.White
		Me.ToolPanel2Button6.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel2Button6.ImageTransparentColor = Color.Magenta
		Me.ToolPanel2Button6.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel2Button6.Name = StringTable.htk("", 60542)
		Me.ToolPanel2Button6.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel2Button6.Tag = StringTable.htk("", 57655)
		'
		'ToolPanel2Button7
		'
		Me.ToolPanel2Button7.AutoSize = False
		Me.ToolPanel2Button7.AutoToolTip = False
		Me.ToolPanel2Button7.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel2Button7.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel2Button7.ImageTransparentColor = Color.Magenta
		Me.ToolPanel2Button7.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel2Button7.Name = StringTable.htk("", 60775)
		Me.ToolPanel2Button7.Size = New System.Drawing.Size(50, 34)
		Me.ToolPanel2Button7.Tag = StringTable.htk("", 57380)
		Me.ToolPanel2Button7.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format(StringTable.GetString("", 59794)), Nothing, AddressOf ButtonStyleMenuItem_Click) With {.Tag = 101})
		Me.ToolPanel2Button7.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format(StringTable.GetString("", 58890)), Nothing, AddressOf ButtonStyleMenuItem_Click) With {.Tag = 102})
		Me.ToolPanel2Button7.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format(StringTable.GetString("", 63346)), Nothing, AddressOf ButtonStyleMenuItem_Click) With {.Tag = 103})
		Me.ToolPanel2Button7.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format(StringTable.GetString("", 60878)), Nothing, AddressOf ButtonStyleMenuItem_Click) With {.Tag = 104})
		Me.ToolPanel2Button7.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format(StringTable.GetString("", 61368)), Nothing, AddressOf ButtonStyleMenuItem_Click) With {.Tag = 105})
		'
		'ToolPanel2Button8
		'
		Me.ToolPanel2Button8.AutoSize = False
		Me.ToolPanel2Button8.AutoToolTip = False
		Me.ToolPanel2Button8.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel2Button8.ForeColor = Color.Black
		Me.ToolPanel2Button8.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel2Button8.ImageTransparentColor = Color.Magenta
		Me.ToolPanel2Button8.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel2Button8.Name = StringTable.htk("", 59937)
		Me.ToolPanel2Button8.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel2Button8.Tag = StringTable.htk("", 63687)
		'
		'ToolPanel2Button9
		'
		Me.ToolPanel2Button9.AutoSize = False
		Me.ToolPanel2Button9.AutoToolTip = False
		Me.ToolPanel2Button9.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel2Button9.ForeColor = SystemColors.ControlText
		Me.ToolPanel2Button9.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel2Button9.ImageTransparentColor = Color.Magenta
		Me.ToolPanel2Button9.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel2Button9.Name = StringTable.htk("", 58974)
		Me.ToolPanel2Button9.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel2Button9.Tag = StringTable.htk("", 61332)
		'
		'ToolPanel2Button10
		'
		Me.ToolPanel2Button10.AutoSize = False
		Me.ToolPanel2Button10.AutoToolTip = False
		Me.ToolPanel2Button10.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel2Button10.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel2Button10.ImageTransparentColor = Color.Magenta
		Me.ToolPanel2Button10.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel2Button10.Name = StringTable.htk("", 60666)
		Me.ToolPanel2Button10.Size = New System.Drawing.Size(23, 28)
		Me.ToolPanel2Button10.Tag = StringTable.htk("", 59045)
		'
		'ToolPanel2Button11
		'
		Me.ToolPanel2Button11.AutoSize = False
		Me.ToolPanel2Button11.AutoToolTip = False
		Me.ToolPanel2Button11.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel2Button11.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel2Button11.ImageTransparentColor = Color.Magenta
		Me.ToolPanel2Button11.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel2Button11.Name = StringTable.htk("", 63577)
		Me.ToolPanel2Button11.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel2Button11.Tag = StringTable.htk("", 62391)
		'
		'ToolPanel2Button12
		'
		Me.ToolPanel2Button12.AutoSize = False
		Me.ToolPanel2Button12.AutoToolTip = False
		Me.ToolPanel2Button12.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel2Button12.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel2Button12.ImageTransparentColor = Color.Magenta
		Me.ToolPanel2Button12.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel2Button12.Name = StringTable.htk("", 59344)
		Me.ToolPanel2Button12.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel2Button12.Tag = StringTable.htk("", 63321)
		'
		'ToolPanel3
		'
		CType(Me.ToolPanel3, ToolStrip).AutoSize = False
		Me.ToolPanel3.BackColor = Color.Transparent
		Me.ToolPanel3.CanOverflow = False
		CType(Me.ToolPanel3, ToolStrip).Dock = DockStyle.None
		Me.ToolPanel3.GripMargin = New System.Windows.Forms.Padding(0)
		Me.ToolPanel3.GripStyle = ToolStripGripStyle.Hidden
		Me.ToolPanel3.ImageScalingSize = New System.Drawing.Size(24, 24)
		Me.ToolPanel3.Items.AddRange(New ToolStripItem() {Me.ToolPanel3Button1, ToolPanel3Separator1, Me.ToolPanel3Button2, Me.ToolPanel3Button3, Me.ToolPanel3Button4, ToolPanel3Separator2, Me.ToolPanel3Button5, Me.ToolPanel3Button6, Me.ToolPanel3Button7, Me.ToolPanel3Button8, ToolPanel3Separator3, Me.ToolPanel3Button9, Me.ToolPanel3Button10})
		Me.ToolPanel3.Items.Insert(5, Me.sep_Align)
		Me.ToolPanel3.Items.Insert(6, Me.tbl_TransposeButton)
		Me.ToolPanel3.Location = New System.Drawing.Point(400, 450)
		Me.ToolPanel3.Name = StringTable.htk("", 58101)
		Me.ToolPanel3.Padding = New System.Windows.Forms.Padding(0)
		Me.ToolPanel3.RenderMode = ToolStripRenderMode.System
		Me.ToolPanel3.ShowItemToolTips = False
		Me.ToolPanel3.Size = New System.Drawing.Size(208, 51)
		Me.ToolPanel3.TabIndex = 6
		'
		'ToolPanel3Button1
		'
		Me.ToolPanel3Button1.AutoSize = False
		Me.ToolPanel3Button1.AutoToolTip = False
		Me.ToolPanel3Button1.BackColor = Color.Transparent
		Me.ToolPanel3Button1.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel3Button1.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel3Button1.ImageTransparentColor = Color.Magenta
		Me.ToolPanel3Button1.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel3Button1.Name = StringTable.htk("", 60970)
		Me.ToolPanel3Button1.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel3Button1.Tag = StringTable.htk("", 62342)
		'
		'ToolPanel3Button2
		'
		Me.ToolPanel3Button2.AutoSize = False
		Me.ToolPanel3Button2.AutoToolTip = False
		Me.ToolPanel3Button2.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel3Button2.ForeColor = Color.White
		Me.ToolPanel3Button2.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel3Button2.ImageTransparentColor = Color.Magenta
		Me.ToolPanel3Button2.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel3Button2.Name = StringTable.htk("", 59602)
		Me.ToolPanel3Button2.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel3Button2.Tag = StringTable.htk("", 61680)
		'
		'ToolPanel3Button3
		'
		Me.ToolPanel3Button3.AutoSize = False
		Me.ToolPanel3Button3.AutoToolTip = False
		Me.ToolPanel3Button3.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel3Button3.ForeColor = Color.White
		Me.ToolPanel3Button3.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel3Button3.ImageTransparentColor = Color.Magenta
		Me.ToolPanel3Button3.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel3Button3.Name = StringTable.htk("", 62068)
		Me.ToolPanel3Button3.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel3Button3.Tag = StringTable.htk("", 61698)
		'
		'ToolPanel3Button4
		'
		Me.ToolPanel3Button4.AutoSize = False
		Me.ToolPanel3Button4.AutoToolTip = False
		Me.ToolPanel3Button4.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel3Button4.ForeColor = Color.White
		Me.ToolPanel3Button4.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel3Button4.ImageTransparentColor = Color.Magenta
		Me.ToolPanel3Button4.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel3Button4.Name = StringTable.htk("", 62771)
		Me.ToolPanel3Button4.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel3Button4.Tag = StringTable.htk("", 57655)
		'
		'ToolPanel3Button5
		'
		Me.ToolPanel3Button5.AutoSize = False
		Me.ToolPanel3Button5.AutoToolTip = False
		Me.ToolPanel3Button5.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel3Button5.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel3Button5.ImageTransparentColor = Color.Magenta
		Me.ToolPanel3Button5.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel3Button5.Name = StringTable.htk("", 59166)
		Me.ToolPanel3Button5.Size = New System.Drawing.Size(50, 34)
		Me.ToolPanel3Button5.Tag = StringTable.htk("", 57380)
		Me.ToolPanel3Button5.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format(StringTable.GetString("", 59794)), Nothing, AddressOf OnSocialStyleMenuClick) With {.Tag = 101})
		Me.ToolPanel3Button5.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format(StringTable.GetString("", 59751)), Nothing, AddressOf OnSocialStyleMenuClick) With {.Tag = 102})
		Me.ToolPanel3Button5.DropDownItems.Add(New ToolStripMenuItem(StringFormatter.Format(StringTable.GetString("", 63346)), Nothing, AddressOf OnSocialStyleMenuClick) With {.Tag = 103})
		'
		'ToolPanel3Button6
		'
		Me.ToolPanel3Button6.AutoSize = False
		Me.ToolPanel3Button6.AutoToolTip = False
		Me.ToolPanel3Button6.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel3Button6.ForeColor = Color.Black
		Me.ToolPanel3Button6.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel3Button6.ImageTransparentColor = Color.Magenta
		Me.ToolPanel3Button6.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel3Button6.Name = StringTable.htk("", 58326)
		Me.ToolPanel3Button6.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel3Button6.Tag = StringTable.htk("", 63687)
		'
		'ToolPanel3Button7
		'
		Me.ToolPanel3Button7.AutoSize = False
		Me.ToolPanel3Button7.AutoToolTip = False
		Me.ToolPanel3Button7.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel3Button7.ForeColor = SystemColors.ControlText
		Me.ToolPanel3Button7.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel3Button7.ImageTransparentColor = Color.Magenta
		Me.ToolPanel3Button7.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel3Button7.Name = StringTable.htk("", 60559)
		Me.ToolPanel3Button7.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel3Button7.Tag = StringTable.htk("", 61332)
		'
		'ToolPanel3Button8
		'
		Me.ToolPanel3Button8.AutoSize = False
		Me.ToolPanel3Button8.AutoToolTip = False
		Me.ToolPanel3Button8.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel3Button8.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel3Button8.ImageTransparentColor = Color.Magenta
		Me.ToolPanel3Button8.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel3Button8.Name = StringTable.htk("", 58238)
		Me.ToolPanel3Button8.Size = New System.Drawing.Size(28, 48)
		Me.ToolPanel3Button8.Tag = StringTable.htk("", 59045)
		'
		'ToolPanel3Button9
		'
		Me.ToolPanel3Button9.AutoSize = False
		Me.ToolPanel3Button9.AutoToolTip = False
		Me.ToolPanel3Button9.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel3Button9.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel3Button9.ImageTransparentColor = Color.Magenta
		Me.ToolPanel3Button9.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel3Button9.Name = StringTable.htk("", 58674)
		Me.ToolPanel3Button9.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel3Button9.Tag = StringTable.htk("", 62391)
		'
		'ToolPanel3Button10
		'
		Me.ToolPanel3Button10.AutoSize = False
		Me.ToolPanel3Button10.AutoToolTip = False
		Me.ToolPanel3Button10.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel3Button10.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel3Button10.ImageTransparentColor = Color.Magenta
		Me.ToolPanel3Button10.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel3Button10.Name = StringTable.htk("", 58977)
		Me.ToolPanel3Button10.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel3Button10.Tag = StringTable.htk("", 63321)
		'
		'ToolPanel4
		'
		CType(Me.ToolPanel4, ToolStrip).AutoSize = False
		Me.ToolPanel4.BackColor = Color.Transparent
		Me.ToolPanel4.CanOverflow = False
		CType(Me.ToolPanel4, ToolStrip).Dock = DockStyle.None
		Me.ToolPanel4.GripMargin = New System.Windows.Forms.Padding(0)
		Me.ToolPanel4.GripStyle = ToolStripGripStyle.Hidden
		Me.ToolPanel4.ImageScalingSize = New System.Drawing.Size(24, 24)
		Me.ToolPanel4.Items.AddRange(New ToolStripItem() {Me.ToolPanel4Button1, Me.ToolPanel4Button2, Me.ToolPanel4Button3, Me.ToolPanel4Separator1, Me.ToolPanel4Button4, Me.ToolPanel4Button5, Me.ToolPanel4Button6, Me.ToolPanel4Separator2, Me.ToolPanel4Button7, Me.ToolPanel4Button8, Me.ToolPanel4Button9, Me.ToolPanel4Separator3, Me.ToolPanel4Button10, Me.ToolPanel4Button11, Me.ToolPanel4Button12, Me.ToolPanel4Button13})
		Me.ToolPanel4.Location = New System.Drawing.Point(400, 550)
		Me.ToolPanel4.Name = StringTable.htk("", 62405)
		Me.ToolPanel4.Padding = New System.Windows.Forms.Padding(0)
		Me.ToolPanel4.RenderMode = ToolStripRenderMode.System
		Me.ToolPanel4.ShowItemToolTips = False
		Me.ToolPanel4.Size = New System.Drawing.Size(208, 51)
		Me.ToolPanel4.TabIndex = 7
		'
		'ToolPanel4Button1
		'
		Me.ToolPanel4Button1.AutoSize = False
		Me.ToolPanel4Button1.AutoToolTip = False
		Me.ToolPanel4Button1.BackColor = Color.Transparent
		Me.ToolPanel4Button1.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button1.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button1.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button1.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel4Button1.Name = StringTable.htk("", 63443)
		Me.ToolPanel4Button1.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel4Button1.Tag = StringTable.htk("", 62342)
		'
		'ToolPanel4Button2
		'
		Me.ToolPanel4Button2.AutoSize = False
		Me.ToolPanel4Button2.AutoToolTip = False
		Me.ToolPanel4Button2.BackColor = Color.Transparent
		Me.ToolPanel4Button2.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button2.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button2.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button2.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel4Button2.Name = StringTable.htk("", 59787)
		Me.ToolPanel4Button2.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel4Button2.Tag = StringTable.htk("", 58802)
		'
		'ToolPanel4Button3
		'
		Me.ToolPanel4Button3.AutoSize = False
		Me.ToolPanel4Button3.AutoToolTip = False
		Me.ToolPanel4Button3.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button3.ForeColor = Color.Black
		Me.ToolPanel4Button3.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button3.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button3.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel4Button3.Name = StringTable.htk("", 62249)
		Me.ToolPanel4Button3.Size = New System.Drawing.Size(23, 28)
		Me.ToolPanel4Button3.Tag = StringTable.htk("", 61743)
		'
		'ToolPanel4Separator1
		'
		Me.ToolPanel4Separator1.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		Me.ToolPanel4Separator1.Name = StringTable.htk("", 60277)
		Me.ToolPanel4Separator1.Size = New System.Drawing.Size(6, 50)
		'
		'ToolPanel4Button4
		'
		Me.ToolPanel4Button4.AutoSize = False
		Me.ToolPanel4Button4.AutoToolTip = False
		Me.ToolPanel4Button4.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button4.ForeColor = Color.White
		Me.ToolPanel4Button4.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button4.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button4.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel4Button4.Name = StringTable.htk("", 62069)
		Me.ToolPanel4Button4.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel4Button4.Tag = StringTable.htk("", 60011)
		'
		'ToolPanel4Button5
		'
		Me.ToolPanel4Button5.AutoSize = False
		Me.ToolPanel4Button5.AutoToolTip = False
		Me.ToolPanel4Button5.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button5.ForeColor = Color.White
		Me.ToolPanel4Button5.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button5.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button5.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel4Button5.Name = StringTable.htk("", 63461)
		Me.ToolPanel4Button5.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel4Button5.Tag = StringTable.htk("", 59259)
		'
		'ToolPanel4Button6
		'
		Me.ToolPanel4Button6.AutoSize = False
		Me.ToolPanel4Button6.AutoToolTip = False
		Me.ToolPanel4Button6.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button6.ForeColor = Color.White
		Me.ToolPanel4Button6.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button6.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button6.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel4Button6.Name = StringTable.htk("", 62429)
		Me.ToolPanel4Button6.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel4Button6.Tag = StringTable.htk("", 61934)
		'
		'ToolPanel4Separator2
		'
		Me.ToolPanel4Separator2.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		Me.ToolPanel4Separator2.Name = StringTable.htk("", 60422)
		Me.ToolPanel4Separator2.Size = New System.Drawing.Size(6, 50)
		'
		'ToolPanel4Button7
		'
		Me.ToolPanel4Button7.AutoSize = False
		Me.ToolPanel4Button7.AutoToolTip = False
		Me.ToolPanel4Button7.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button7.ForeColor = Color.Black
		Me.ToolPanel4Button7.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button7.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button7.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel4Button7.Name = StringTable.htk("", 60505)
		Me.ToolPanel4Button7.Size = New System.Drawing.Size(13, 28)
		Me.ToolPanel4Button7.Tag = StringTable.htk("", 63239)
		'
		'ToolPanel4Button8
		'
		Me.ToolPanel4Button8.AutoSize = False
		Me.ToolPanel4Button8.AutoToolTip = False
		Me.ToolPanel4Button8.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button8.ForeColor = Color.Black
		Me.ToolPanel4Button8.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button8.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button8.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel4Button8.Name = StringTable.htk("", 59140)
		Me.ToolPanel4Button8.Size = New System.Drawing.Size(13, 28)
		Me.ToolPanel4Button8.Tag = StringTable.htk("", 63511)
		'
		'ToolPanel4Button9
		'
		Me.ToolPanel4Button9.AutoSize = False
		Me.ToolPanel4Button9.AutoToolTip = False
		Me.ToolPanel4Button9.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button9.ForeColor = Color.Black
		Me.ToolPanel4Button9.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button9.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button9.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel4Button9.Name = StringTable.htk("", 63142)
		Me.ToolPanel4Button9.Size = New System.Drawing.Size(23, 28)
		Me.ToolPanel4Button9.Tag = StringTable.htk("", 59730)
		'
		'ToolPanel4Separator3
		'
		Me.ToolPanel4Separator3.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		Me.ToolPanel4Separator3.Name = StringTable.htk("", 57667)
		Me.ToolPanel4Separator3.Size = New System.Drawing.Size(6, 50)
		'
		'ToolPanel4Button10
		'
		Me.ToolPanel4Button10.AutoSize = False
		Me.ToolPanel4Button10.AutoToolTip = False
		Me.ToolPanel4Button10.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button10.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button10.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button10.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel4Button10.Name = StringTable.htk("", 59260)
		Me.ToolPanel4Button10.Size = New System.Drawing.Size(50, 34)
		Me.ToolPanel4Button10.Tag = StringTable.htk("", 57380)
		'
		'ToolPanel4Button11
		'
		Me.ToolPanel4Button11.AutoSize = False
		Me.ToolPanel4Button11.AutoToolTip = False
		Me.ToolPanel4Button11.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button11.ForeColor = Color.Black
		Me.ToolPanel4Button11.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button11.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button11.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel4Button11.Name = StringTable.htk("", 59796)
		Me.ToolPanel4Button11.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.ToolPanel4Button11.Tag = StringTable.htk("", 63687)
		'
		'ToolPanel4Button12
		'
		Me.ToolPanel4Button12.AutoSize = False
		Me.ToolPanel4Button12.AutoToolTip = False
		Me.ToolPanel4Button12.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button12.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button12.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button12.Name = StringTable.htk("", 60356)
		Me.ToolPanel4Button12.Size = New System.Drawing.Size(13, 48)
		Me.ToolPanel4Button12.Tag = StringTable.htk("", 61332)
		'
		'ToolPanel4Button13
		'
		Me.ToolPanel4Button13.AutoSize = False
		Me.ToolPanel4Button13.AutoToolTip = False
		Me.ToolPanel4Button13.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.ToolPanel4Button13.ImageScaling = ToolStripItemImageScaling.None
		Me.ToolPanel4Button13.ImageTransparentColor = Color.Magenta
		Me.ToolPanel4Button13.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.ToolPanel4Button13.Name = StringTable.htk("", 57413)
		Me.ToolPanel4Button13.Size = New System.Drawing.Size(13, 48)
		Me.ToolPanel4Button13.Tag = StringTable.htk("", 59045)
		'
		'BlockPanel
		'
		CType(Me.BlockPanel, ToolStrip).AutoSize = False
		Me.BlockPanel.BackColor = Color.Transparent
		Me.BlockPanel.CanOverflow = False
		CType(Me.BlockPanel, ToolStrip).Dock = DockStyle.None
		Me.BlockPanel.GripMargin = New System.Windows.Forms.Padding(0)
		Me.BlockPanel.GripStyle = ToolStripGripStyle.Hidden
		Me.BlockPanel.ImageScalingSize = New System.Drawing.Size(24, 24)
		Me.BlockPanel.Items.AddRange(New ToolStripItem() {Me.BlockPanelButton1, Me.BlockPanelButton2, BlockPanelSeparator1, Me.BlockPanelButton3, Me.BlockPanelButton4, Me.tssBlockStyle, Me.BlockPanelButton5, Me.BlockPanelButton6, Me.BlockPanelButton7, Me.BlockPanelButton8, BlockPanelSeparator2, Me.BlockPanelButton9, Me.BlockPanelButton10})
		Me.BlockPanel.Items.AddRange(New ToolStripItem() {Me.tsbBlockStyle, Me.tsbBlockAdvanced, Me.tssBlockSeparator1, Me.tsbBlockBackground, Me.tsbBlockBorder, Me.tssBlockSeparator2, Me.jda})
		Me.BlockPanel.Location = New System.Drawing.Point(403, 650)
		Me.BlockPanel.Name = StringTable.htk("", 57735)
		Me.BlockPanel.Padding = New System.Windows.Forms.Padding(0)
		Me.BlockPanel.RenderMode = ToolStripRenderMode.System
		Me.BlockPanel.ShowItemToolTips = False
		Me.BlockPanel.Size = New System.Drawing.Size(208, 51)
		Me.BlockPanel.TabIndex = 8
		'
		'BlockPanelButton1
		'
		Me.BlockPanelButton1.AutoSize = False
		Me.BlockPanelButton1.AutoToolTip = False
		Me.BlockPanelButton1.BackColor = Color.Transparent
		Me.BlockPanelButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.BlockPanelButton1.ImageScaling = ToolStripItemImageScaling.None
		Me.BlockPanelButton1.ImageTransparentColor = Color.Magenta
		Me.BlockPanelButton1.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.BlockPanelButton1.Name = StringTable.htk("", 63713)
		Me.BlockPanelButton1.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.BlockPanelButton1.Tag = StringTable.htk("", 62342)
		'
		'BlockPanelButton2
		'
		Me.BlockPanelButton2.AutoSize = False
		Me.BlockPanelButton2.AutoToolTip = False
		Me.BlockPanelButton2.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.BlockPanelButton2.ImageScaling = ToolStripItemImageScaling.None
		Me.BlockPanelButton2.ImageTransparentColor = Color.Magenta
		Me.BlockPanelButton2.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.BlockPanelButton2.Name = StringTable.htk("", 63728)
		Me.BlockPanelButton2.Size = New System.Drawing.Size(23, 48)
		Me.BlockPanelButton2.Tag = StringTable.htk("", 58437)
		Me.BlockPanelButton2.Visible = False
		'
		'BlockPanelButton3
		'
		Me.BlockPanelButton3.AutoSize = False
		Me.BlockPanelButton3.AutoToolTip = False
		Me.BlockPanelButton3.BackColor = Color.Transparent
		Me.BlockPanelButton3.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.BlockPanelButton3.ImageScaling = ToolStripItemImageScaling.None
		Me.BlockPanelButton3.ImageTransparentColor = Color.Magenta
		Me.BlockPanelButton3.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.BlockPanelButton3.Name = StringTable.htk("", 59199)
		Me.BlockPanelButton3.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.BlockPanelButton3.Tag = StringTable.htk("", 58802)
		'
		'BlockPanelButton4
		'
		Me.BlockPanelButton4.AutoSize = False
		Me.BlockPanelButton4.AutoToolTip = False
		Me.BlockPanelButton4.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.BlockPanelButton4.ForeColor = Color.Black
		Me.BlockPanelButton4.ImageScaling = ToolStripItemImageScaling.None
		Me.BlockPanelButton4.ImageTransparentColor = Color.Magenta
		Me.BlockPanelButton4.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.BlockPanelButton4.Name = StringTable.htk("", 60294)
		Me.BlockPanelButton4.Size = New System.Drawing.Size(23, 28)
		Me.BlockPanelButton4.Tag = StringTable.htk("", 61743)
		'
		'tssBlockStyle
		'
		Me.tssBlockStyle.Margin = New System.Windows.Forms.Padding(5, 1, 5, 0)
		Me.tssBlockStyle.Name = StringTable.htk("", 57831)
		Me.tssBlockStyle.Size = New System.Drawing.Size(6, 50)
		'
		'BlockPanelButton5
		'
		Me.BlockPanelButton5.AutoSize = False
		Me.BlockPanelButton5.AutoToolTip = False
		Me.BlockPanelButton5.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.BlockPanelButton5.ImageScaling = ToolStripItemImageScaling.None
		Me.BlockPanelButton5.ImageTransparentColor = Color.Magenta
		Me.BlockPanelButton5.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.BlockPanelButton5.Name = StringTable.htk("", 60120)
		Me.BlockPanelButton5.Size = New System.Drawing.Size(50, 34)
		Me.BlockPanelButton5.Tag = StringTable.htk("", 57380)
		'
		'BlockPanelButton6
		'
		Me.BlockPanelButton6.AutoSize = False
		Me.BlockPanelButton6.AutoToolTip = False
		Me.BlockPanelButton6.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.BlockPanelButton6.ForeColor = Color.Black
		Me.BlockPanelButton6.ImageScaling = ToolStripItemImageScaling.None
		Me.BlockPanelButton6.ImageTransparentColor = Color.Magenta
		Me.BlockPanelButton6.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.BlockPanelButton6.Name = StringTable.htk("", 61401)
		Me.BlockPanelButton6.Size = New System.Drawing.Size(28, WM_SETCURSOR)
		Me.BlockPanelButton6.Tag = StringTable.htk("", 63687)
		'
		'BlockPanelButton7
		'
		Me.BlockPanelButton7.AutoSize = False
		Me.BlockPanelButton7.AutoToolTip = False
		Me.BlockPanelButton7.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.BlockPanelButton7.ImageScaling = ToolStripItemImageScaling.None
		Me.BlockPanelButton7.ImageTransparentColor = Color.Magenta
		Me.BlockPanelButton7.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.BlockPanelButton7.Name = StringTable.htk("", 58252)
		Me.BlockPanelButton7.Size = New System.Drawing.Size(13, 48)
		Me.BlockPanelButton7.Tag = StringTable.htk("", 61446)
		'
		'BlockPanelButton8
		'
		Me.BlockPanelButton8.AutoSize = False
		Me.BlockPanelButton8.AutoToolTip = False
		Me.BlockPanelButton8.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.BlockPanelButton8.ImageScaling = ToolStripItemImageScaling.None
		Me.BlockPanelButton8.ImageTransparentColor = Color.Magenta
		Me.BlockPanelButton8.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.BlockPanelButton8.Name = StringTable.htk("", 62622)
		Me.BlockPanelButton8.Size = New System.Drawing.Size(13, 48)
		Me.BlockPanelButton8.Tag = StringTable.htk("", 59045)
		'
		'BlockPanelButton9
		'
		Me.BlockPanelButton9.AutoSize = False
		Me.BlockPanelButton9.AutoToolTip = False
		Me.BlockPanelButton9.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.BlockPanelButton9.ForeColor = Color.Black
		Me.BlockPanelButton9.ImageScaling = ToolStripItemImageScaling.None
		Me.BlockPanelButton9.ImageTransparentColor = Color.Magenta
		Me.BlockPanelButton9.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.BlockPanelButton9.Name = StringTable.htk("", 60501)
		Me.BlockPanelButton9.Size = New System.Drawing.Size(23, 28)
		Me.BlockPanelButton9.Tag = StringTable.htk("", 62391)
		'
		'BlockPanelButton10
		'
		Me.BlockPanelButton10.AutoSize = False
		Me.BlockPanelButton10.AutoToolTip = False
		Me.BlockPanelButton10.DisplayStyle = ToolStripItemDisplayStyle.Image
		Me.BlockPanelButton10.ForeColor = Color.Black
		Me.BlockPanelButton10.ImageScaling = ToolStripItemImageScaling.None
		Me.BlockPanelButton10.ImageTransparentColor = Color.Magenta
		Me.BlockPanelButton10.Margin = New System.Windows.Forms.Padding(0, -4, 0, 0)
		Me.BlockPanelButton10.Name = StringTable.htk("", 61796)
		Me.BlockPanelButton10.Size = New System.Drawing.Size(23, 28)
		Me.BlockPanelButton10.Tag = StringTable.htk("", 63321)
		'
		'PageContextMenu
		'
		Me.PageContextMenu.BackColor = SystemColors.Menu
		CType(Me.PageContextMenu, ToolStripDropDown).Font = New System.Drawing.Font(StringTable.htk("", 63315), 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.PageContextMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
		Me.PageContextMenu.Name = StringTable.htk("", 61626)
		Me.PageContextMenu.ShowItemToolTips = False
		Me.PageContextMenu.Size = New System.Drawing.Size(61, 4)
		'
		'MelroliaExportForm
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		CType(Me, Form).BackColor = Color.FromArgb(63, 63, 63)
		Me.ClientSize = New System.Drawing.Size(1354, 881)
		Me.Controls.Add(Me.OverlayPanel)
		Me.Controls.Add(Me.pnlLightbox)
		Me.Controls.Add(Me.tlpMain)
		Me.Controls.Add(Me.ToolPanel1)
		Me.Controls.Add(Me.TextPanel)
		Me.Controls.Add(Me.ToolPanel2)
		Me.Controls.Add(Me.ToolPanel3)
		Me.Controls.Add(Me.ToolPanel4)
		Me.Controls.Add(Me.BlockPanel)
		Me.Font = New System.Drawing.Font(StringTable.htk("", 58878), 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject(StringTable.htk("", 59084)), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		CType(Me, Form).MinimumSize = New System.Drawing.Size(824, 560)
		Me.Name = StringTable.htk("", 62268)
		Me.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
		Me.RightToLeftLayout = True
		Me.StartPosition = FormStartPosition.Manual
		CType(Me, Form).Text = StringTable.htk("", 61936)
		CType(Me.OverlayPicture1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.OverlayPicture2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.OverlayPanel.ResumeLayout(False)
		Me.pnlLightbox.ResumeLayout(False)
		Me.tlpMain.ResumeLayout(False)
		Me.StylesHeaderLayout.ResumeLayout(False)
		Me.StylesHeaderLayout.PerformLayout()
		CType(Me.StylesHeaderPicture, System.ComponentModel.ISupportInitialize).EndInit()
		Me.MenuLayout.ResumeLayout(False)
		Me.LogoPanel.ResumeLayout(False)
		Me.LogoPanel.PerformLayout()
		CType(Me.LogoPicture, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tlpLibraries.ResumeLayout(False)
		Me.tlpLibraries.PerformLayout()
		Me.TemplatePanelHost.ResumeLayout(False)
		Me.tlpTPFields.ResumeLayout(False)
		Me.tlpTPFields.PerformLayout()
		Me.FieldButtonsLayout.ResumeLayout(False)
		CType(Me.FieldUpPicture, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.FieldDownPicture, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tspUndo.ResumeLayout(False)
		Me.tspUndo.PerformLayout()
		Me.SettingsLayout.ResumeLayout(False)
		Me.pnlLeft.ResumeLayout(False)
		Me.ContentPanel1.ResumeLayout(False)
		CType(Me.ContentPicture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ContentLayout1.ResumeLayout(False)
		Me.ContentScrollPanel1.ResumeLayout(False)
		Me.ContentPanel2.ResumeLayout(False)
		CType(Me.ContentPicture2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ContentLayout2.ResumeLayout(False)
		Me.ContentScrollPanel2.ResumeLayout(False)
		Me.ContentPanel3.ResumeLayout(False)
		CType(Me.ContentPicture3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ContentLayout3.ResumeLayout(False)
		Me.ContentScrollPanel3.ResumeLayout(False)
		Me.ContentPanel4.ResumeLayout(False)
		CType(Me.ContentPicture4, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ContentLayout4.ResumeLayout(False)
		Me.ContentScrollPanel4.ResumeLayout(False)
		Me.BlocksPanel.ResumeLayout(False)
		Me.BlocksLayout.ResumeLayout(False)
		Me.BlocksScrollPanel.ResumeLayout(False)
		Me.LibrariesHeaderLayout.ResumeLayout(False)
		CType(Me.LibrariesHeaderPicture, System.ComponentModel.ISupportInitialize).EndInit()
		Me.RightLayout.ResumeLayout(False)
		Me.pnlStyles.ResumeLayout(False)
		Me.tlpStyles.ResumeLayout(False)
		Me.tlpStyleSave.ResumeLayout(False)
		CType(Me.SavePagePicture, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DeletePagePicture, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StyleExtraPicture, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ToolPanel1.ResumeLayout(False)
		Me.ToolPanel1.PerformLayout()
		Me.TextPanel.ResumeLayout(False)
		Me.TextPanel.PerformLayout()
		Me.ToolPanel2.ResumeLayout(False)
		Me.ToolPanel2.PerformLayout()
		Me.ToolPanel3.ResumeLayout(False)
		Me.ToolPanel3.PerformLayout()
		Me.ToolPanel4.ResumeLayout(False)
		Me.ToolPanel4.PerformLayout()
		Me.BlockPanel.ResumeLayout(False)
		Me.BlockPanel.PerformLayout()
		Me.ResumeLayout(False)
	End Sub

End Class
