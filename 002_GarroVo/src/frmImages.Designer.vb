<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImages
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SourcePanel As CollapsiblePanel
    Friend WithEvents LinkTextField As LinkTextBox
    Friend lblLink As System.Windows.Forms.Label
    Friend txtAlt As System.Windows.Forms.TextBox
    Friend lblAlt As System.Windows.Forms.Label
    Friend lblBorderStyle As System.Windows.Forms.Label
    Friend WithEvents BorderColorPicker As ColorPalettePicker
    Friend lblBorderColor As System.Windows.Forms.Label
    Friend WithEvents BorderSizeInput As System.Windows.Forms.NumericUpDown
    Friend lblBorderSize As System.Windows.Forms.Label
    Friend WithEvents MarginBottomInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginRightInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginTopInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginLeftInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginCheckBox As System.Windows.Forms.CheckBox
    Friend tspSource As CustomToolStrip
    Friend txtTitle As System.Windows.Forms.TextBox
    Friend lblTooltip As System.Windows.Forms.Label
    Friend WithEvents DestPanel As System.Windows.Forms.Panel
    Friend WithEvents DestPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents DestToolStrip As CustomToolStrip
    Friend tslWidth As System.Windows.Forms.ToolStripLabel
    Friend tslHeight As System.Windows.Forms.ToolStripLabel
    Friend lblGroupBorders As System.Windows.Forms.Label
    Friend lblGroupMargin As System.Windows.Forms.Label
    Friend lblGroupLink As System.Windows.Forms.Label
    Friend WithEvents ImageLayout As FocusScrollTableLayoutPanel
    Friend WithEvents MarginsPanel As CollapsiblePanel
    Friend lblSourceSize As System.Windows.Forms.Label
    Friend lblDestZoom As System.Windows.Forms.Label
    Friend WithEvents BorderStyleCombo As FontListComboBox
    Friend WithEvents WidthInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents HeightInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents LinksLayout As FocusScrollTableLayoutPanel
    Friend chkEmbed As System.Windows.Forms.CheckBox
    Friend chkNewWindow As System.Windows.Forms.CheckBox
    Friend tlpBorders As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BorderWarningPicture As System.Windows.Forms.PictureBox
    Friend lblGroupAdvanced As System.Windows.Forms.Label
    Friend tlpMain As FocusScrollTableLayoutPanel
    Friend tlpTop As FocusScrollTableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend WithEvents BottomLayout As FocusScrollTableLayoutPanel
    Friend WithEvents lblOk As System.Windows.Forms.Label
    Friend WithEvents lblEsc As System.Windows.Forms.Label
    Friend WithEvents CompositLayout As FocusScrollTableLayoutPanel
    Friend tspTools As CustomToolStrip
    Friend tspAdd As CustomToolStrip
    Friend WithEvents AddImageLibraryButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AddTextButton As System.Windows.Forms.ToolStripButton
    Friend lblCompositInfo As System.Windows.Forms.Label
    Friend WithEvents MouseDownTimer As System.Windows.Forms.Timer
    Friend WithEvents MouseKeyTimer As System.Windows.Forms.Timer
    Friend WithEvents SizeProportionalButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ResizeTimer As System.Windows.Forms.Timer
    Friend pnlComposit As System.Windows.Forms.Panel
    Friend tlpToolbarShadow As FocusScrollTableLayoutPanel
    Friend WithEvents ToolbarShadowSizeTrack As AutoScrollTrackBar
    Friend lblToolbarShadowDistance As System.Windows.Forms.Label
    Friend lblToolbarShadowSizeValue As System.Windows.Forms.Label
    Friend lblToolbarShadowSize As System.Windows.Forms.Label
    Friend lblToolbarShadowColor As System.Windows.Forms.Label
    Friend WithEvents ToolbarShadowColorPicker As ColorPalettePicker
    Friend WithEvents ToolbarShadowDistanceInput As System.Windows.Forms.NumericUpDown
    Friend lblToolbarShadowAngle As System.Windows.Forms.Label
    Friend WithEvents ToolbarShadowAngleTrack As AutoScrollTrackBar
    Friend lblToolbarShadowAngleValue As System.Windows.Forms.Label
    Friend lblToolbarShadowOpacity As System.Windows.Forms.Label
    Friend WithEvents ToolbarShadowOpacityTrack As AutoScrollTrackBar
    Friend lblToolbarShadowOpacityValue As System.Windows.Forms.Label
    Friend lblToolbarShadowBlur As System.Windows.Forms.Label
    Friend WithEvents ToolbarShadowBlurTrack As AutoScrollTrackBar
    Friend lblToolbarShadowBlurValue As System.Windows.Forms.Label
    Friend tlpToolbarOutline As FocusScrollTableLayoutPanel
    Friend lblToolbarOutlineColor As System.Windows.Forms.Label
    Friend lblToolbarOutlineSize As System.Windows.Forms.Label
    Friend WithEvents ToolbarOutlineColorPicker As ColorPalettePicker
    Friend WithEvents ToolbarOutlineSizeInput As System.Windows.Forms.NumericUpDown
    Friend tlpToolbarBorder As FocusScrollTableLayoutPanel
    Friend lblToolbarBorderStyle As System.Windows.Forms.Label
    Friend lblToolbarBorderColor As System.Windows.Forms.Label
    Friend lblToolbarBorderSize As System.Windows.Forms.Label
    Friend WithEvents ToolbarBorderStyleCombo As FontListComboBox
    Friend WithEvents ToolbarBorderColorPicker As ColorPalettePicker
    Friend WithEvents ToolbarBorderSizeInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents ToolbarOpacityLayout As FocusScrollTableLayoutPanel
    Friend lblToolbarOpacity As System.Windows.Forms.Label
    Friend WithEvents ToolbarOpacityTrack As AutoScrollTrackBar
    Friend lblToolbarOpacityValue As System.Windows.Forms.Label
    Friend WithEvents FontFamilyCombo As FontListComboBox
    Friend WithEvents FontSizeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents TextEditor As RichTextBoxExtended
    Friend WithEvents CompositPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ImageToolStrip As CustomToolStrip
    Friend WithEvents ImageLibraryButton As System.Windows.Forms.ToolStripButton
    Friend lblSourcePath As System.Windows.Forms.Label
    Friend tslImageFitMode As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CropCropButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CropZoomButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolbarShadowGroupLabel As System.Windows.Forms.Label
    Friend WithEvents ToolbarBorderGroupLabel As System.Windows.Forms.Label
    Friend WithEvents ToolbarOutlineGroupLabel As System.Windows.Forms.Label
    Friend tspCompositSave As CustomToolStrip
    Friend WithEvents CompositSaveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CompositCancelButton As System.Windows.Forms.ToolStripButton
    Friend tspCompositSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CompositFontStyleLayout As FocusScrollTableLayoutPanel
    Friend WithEvents CompositFontStylesPanel As System.Windows.Forms.Panel
    Friend WithEvents FontStyleScrollUp As ScrollArrowButton
    Friend WithEvents FontStyleScrollDown As ScrollArrowButton
    Friend WithEvents TeamModeMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TeamStyleAddItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TeamStyleLoadImageItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TeamStyleLoadMouseOverItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TeamStyleMoveUpItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TeamStyleMoveDownItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TeamStyleDeleteItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TeamStyleResetImageItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompositFontStyleInnerPanel As System.Windows.Forms.Panel
    Friend WithEvents CompositTextCombosLayout As FocusScrollTableLayoutPanel
    Friend WithEvents SourceCompositButton As System.Windows.Forms.ToolStripButton
    Friend tspImageZoom As CustomToolStrip
    Friend tsbImageZoom As System.Windows.Forms.ToolStripDropDownButton
    Friend tspCompositZoom As CustomToolStrip
    Friend WithEvents AddSelectButton As System.Windows.Forms.ToolStripButton
    Friend tsbAddZoom As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents CropFitButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SourceFitButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageCompositAddTextButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageCompositAddGalleryButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ZoomSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImageToolbarsLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ImageSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RoundnessGroupLabel As System.Windows.Forms.Label
    Friend WithEvents RoundnessInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents RoundnessTrack As AutoScrollTrackBar
    Friend WithEvents RoundnessPanel As System.Windows.Forms.Panel
    Friend WithEvents BorderTypeLabel As System.Windows.Forms.Label
    Friend WithEvents BorderTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents SecondaryToolButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents KmeansPicture As System.Windows.Forms.PictureBox
    Friend WithEvents LibraryLinkLabel As System.Windows.Forms.LinkLabel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SourcePanel = New CollapsiblePanel()
        Me.LinkTextField = New LinkTextBox()
        Me.lblLink = New System.Windows.Forms.Label()
        Me.txtAlt = New System.Windows.Forms.TextBox()
        Me.lblAlt = New System.Windows.Forms.Label()
        Me.lblBorderStyle = New System.Windows.Forms.Label()
        Me.BorderColorPicker = New ColorPalettePicker()
        Me.lblBorderColor = New System.Windows.Forms.Label()
        Me.BorderSizeInput = New System.Windows.Forms.NumericUpDown()
        Me.lblBorderSize = New System.Windows.Forms.Label()
        Me.MarginBottomInput = New System.Windows.Forms.NumericUpDown()
        Me.MarginRightInput = New System.Windows.Forms.NumericUpDown()
        Me.MarginTopInput = New System.Windows.Forms.NumericUpDown()
        Me.MarginLeftInput = New System.Windows.Forms.NumericUpDown()
        Me.MarginCheckBox = New System.Windows.Forms.CheckBox()
        Me.tspSource = New CustomToolStrip()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.lblTooltip = New System.Windows.Forms.Label()
        Me.DestPanel = New System.Windows.Forms.Panel()
        Me.DestPictureBox = New System.Windows.Forms.PictureBox()
        Me.DestToolStrip = New CustomToolStrip()
        Me.tslWidth = New System.Windows.Forms.ToolStripLabel()
        Me.tslHeight = New System.Windows.Forms.ToolStripLabel()
        Me.lblGroupBorders = New System.Windows.Forms.Label()
        Me.lblGroupMargin = New System.Windows.Forms.Label()
        Me.lblGroupLink = New System.Windows.Forms.Label()
        Me.ImageLayout = New FocusScrollTableLayoutPanel()
        Me.MarginsPanel = New CollapsiblePanel()
        Me.lblSourceSize = New System.Windows.Forms.Label()
        Me.lblDestZoom = New System.Windows.Forms.Label()
        Me.BorderStyleCombo = New FontListComboBox()
        Me.WidthInput = New System.Windows.Forms.NumericUpDown()
        Me.HeightInput = New System.Windows.Forms.NumericUpDown()
        Me.LinksLayout = New FocusScrollTableLayoutPanel()
        Me.chkEmbed = New System.Windows.Forms.CheckBox()
        Me.chkNewWindow = New System.Windows.Forms.CheckBox()
        Me.tlpBorders = New System.Windows.Forms.TableLayoutPanel()
        Me.BorderWarningPicture = New System.Windows.Forms.PictureBox()
        Me.lblGroupAdvanced = New System.Windows.Forms.Label()
        Me.tlpMain = New FocusScrollTableLayoutPanel()
        Me.tlpTop = New FocusScrollTableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me.BottomLayout = New FocusScrollTableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.CompositLayout = New FocusScrollTableLayoutPanel()
        Me.tspTools = New CustomToolStrip()
        Me.tspAdd = New CustomToolStrip()
        Me.AddImageLibraryButton = New System.Windows.Forms.ToolStripButton()
        Me.AddTextButton = New System.Windows.Forms.ToolStripButton()
        Me.lblCompositInfo = New System.Windows.Forms.Label()
        Me.MouseDownTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MouseKeyTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SizeProportionalButton = New System.Windows.Forms.ToolStripButton()
        Me.ResizeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pnlComposit = New System.Windows.Forms.Panel()
        Me.tlpToolbarShadow = New FocusScrollTableLayoutPanel()
        Me.ToolbarShadowSizeTrack = New AutoScrollTrackBar()
        Me.lblToolbarShadowDistance = New System.Windows.Forms.Label()
        Me.lblToolbarShadowSizeValue = New System.Windows.Forms.Label()
        Me.lblToolbarShadowSize = New System.Windows.Forms.Label()
        Me.lblToolbarShadowColor = New System.Windows.Forms.Label()
        Me.ToolbarShadowColorPicker = New ColorPalettePicker()
        Me.ToolbarShadowDistanceInput = New System.Windows.Forms.NumericUpDown()
        Me.lblToolbarShadowAngle = New System.Windows.Forms.Label()
        Me.ToolbarShadowAngleTrack = New AutoScrollTrackBar()
        Me.lblToolbarShadowAngleValue = New System.Windows.Forms.Label()
        Me.lblToolbarShadowOpacity = New System.Windows.Forms.Label()
        Me.ToolbarShadowOpacityTrack = New AutoScrollTrackBar()
        Me.lblToolbarShadowOpacityValue = New System.Windows.Forms.Label()
        Me.lblToolbarShadowBlur = New System.Windows.Forms.Label()
        Me.ToolbarShadowBlurTrack = New AutoScrollTrackBar()
        Me.lblToolbarShadowBlurValue = New System.Windows.Forms.Label()
        Me.tlpToolbarOutline = New FocusScrollTableLayoutPanel()
        Me.lblToolbarOutlineColor = New System.Windows.Forms.Label()
        Me.lblToolbarOutlineSize = New System.Windows.Forms.Label()
        Me.ToolbarOutlineColorPicker = New ColorPalettePicker()
        Me.ToolbarOutlineSizeInput = New System.Windows.Forms.NumericUpDown()
        Me.tlpToolbarBorder = New FocusScrollTableLayoutPanel()
        Me.lblToolbarBorderStyle = New System.Windows.Forms.Label()
        Me.lblToolbarBorderColor = New System.Windows.Forms.Label()
        Me.lblToolbarBorderSize = New System.Windows.Forms.Label()
        Me.ToolbarBorderStyleCombo = New FontListComboBox()
        Me.ToolbarBorderColorPicker = New ColorPalettePicker()
        Me.ToolbarBorderSizeInput = New System.Windows.Forms.NumericUpDown()
        Me.ToolbarOpacityLayout = New FocusScrollTableLayoutPanel()
        Me.lblToolbarOpacity = New System.Windows.Forms.Label()
        Me.ToolbarOpacityTrack = New AutoScrollTrackBar()
        Me.lblToolbarOpacityValue = New System.Windows.Forms.Label()
        Me.FontFamilyCombo = New FontListComboBox()
        Me.FontSizeCombo = New System.Windows.Forms.ComboBox()
        Me.TextEditor = New RichTextBoxExtended()
        Me.CompositPicture = New System.Windows.Forms.PictureBox()
        Me.ImageToolStrip = New CustomToolStrip()
        Me.ImageLibraryButton = New System.Windows.Forms.ToolStripButton()
        Me.lblSourcePath = New System.Windows.Forms.Label()
        Me.tslImageFitMode = New System.Windows.Forms.ToolStripLabel()
        Me.CropCropButton = New System.Windows.Forms.ToolStripButton()
        Me.CropZoomButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarShadowGroupLabel = New System.Windows.Forms.Label()
        Me.ToolbarBorderGroupLabel = New System.Windows.Forms.Label()
        Me.ToolbarOutlineGroupLabel = New System.Windows.Forms.Label()
        Me.tspCompositSave = New CustomToolStrip()
        Me.CompositSaveButton = New System.Windows.Forms.ToolStripButton()
        Me.CompositCancelButton = New System.Windows.Forms.ToolStripButton()
        Me.tspCompositSep = New System.Windows.Forms.ToolStripSeparator()
        Me.CompositFontStyleLayout = New FocusScrollTableLayoutPanel()
        Me.CompositFontStylesPanel = New System.Windows.Forms.Panel()
        Me.FontStyleScrollUp = New ScrollArrowButton()
        Me.FontStyleScrollDown = New ScrollArrowButton()
        Me.TeamModeMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TeamStyleAddItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TeamStyleLoadImageItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TeamStyleLoadMouseOverItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TeamStyleMoveUpItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TeamStyleMoveDownItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TeamStyleDeleteItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TeamStyleResetImageItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompositFontStyleInnerPanel = New System.Windows.Forms.Panel()
        Me.CompositTextCombosLayout = New FocusScrollTableLayoutPanel()
        Me.SourceCompositButton = New System.Windows.Forms.ToolStripButton()
        Me.tspImageZoom = New CustomToolStrip()
        Me.tsbImageZoom = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tspCompositZoom = New CustomToolStrip()
        Me.AddSelectButton = New System.Windows.Forms.ToolStripButton()
        Me.tsbAddZoom = New System.Windows.Forms.ToolStripDropDownButton()
        Me.CropFitButton = New System.Windows.Forms.ToolStripButton()
        Me.SourceFitButton = New System.Windows.Forms.ToolStripButton()
        Me.ImageCompositAddTextButton = New System.Windows.Forms.ToolStripButton()
        Me.ImageCompositAddGalleryButton = New System.Windows.Forms.ToolStripButton()
        Me.ZoomSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ImageToolbarsLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.ImageSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.Separator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Separator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Separator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Separator = New System.Windows.Forms.ToolStripSeparator()
        Me.AddSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.RoundnessGroupLabel = New System.Windows.Forms.Label()
        Me.RoundnessInput = New System.Windows.Forms.NumericUpDown()
        Me.RoundnessTrack = New AutoScrollTrackBar()
        Me.RoundnessPanel = New System.Windows.Forms.Panel()
        Me.BorderTypeLabel = New System.Windows.Forms.Label()
        Me.BorderTypeCombo = New System.Windows.Forms.ComboBox()
        Me.SecondaryToolButton = New System.Windows.Forms.ToolStripButton()
        Me.KmeansPicture = New System.Windows.Forms.PictureBox()
        Me.LibraryLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.tlpMain.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpTop
        '
        Me.tlpTop.ColumnCount = 3
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpTop.AutoSize = True
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.Controls.Add(Me.picHelp, 0, 0)
        Me.tlpTop.Controls.Add(Me.picTitleClose, 1, 0)
        Me.tlpTop.Controls.Add(Me.lblTitle, 2, 0)
        '
        'picHelp
        '
        Me.picHelp.Name = "picHelp"
        Me.picHelp.Size = New System.Drawing.Size(16, 16)
        '
        'picTitleClose
        '
        Me.picTitleClose.Name = "picTitleClose"
        Me.picTitleClose.Size = New System.Drawing.Size(16, 16)
        '
        'lblTitle
        '
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Text = "Title"
        Me.lblTitle.AutoSize = True
        '
        'lblOk
        '
        Me.lblOk.Name = "lblOk"
        Me.lblOk.AutoSize = True
        Me.lblOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOk.Text = "OK"
        '
        'lblEsc
        '
        Me.lblEsc.Name = "lblEsc"
        Me.lblEsc.AutoSize = True
        Me.lblEsc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblEsc.Text = "Cancel"
        '
        'SourcePanel
        '
        Me.SourcePanel.Name = "SourcePanel"
        Me.SourcePanel.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'LinkTextField
        '
        Me.LinkTextField.Name = "LinkTextField"
        Me.LinkTextField.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblLink
        '
        Me.lblLink.Name = "lblLink"
        Me.lblLink.Text = "Link"
        Me.lblLink.AutoSize = True
        '
        'txtAlt
        '
        Me.txtAlt.Name = "txtAlt"
        Me.txtAlt.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblAlt
        '
        Me.lblAlt.Name = "lblAlt"
        Me.lblAlt.Text = "Alt"
        Me.lblAlt.AutoSize = True
        '
        'lblBorderStyle
        '
        Me.lblBorderStyle.Name = "lblBorderStyle"
        Me.lblBorderStyle.Text = "Border style"
        Me.lblBorderStyle.AutoSize = True
        '
        'BorderColorPicker
        '
        Me.BorderColorPicker.Name = "BorderColorPicker"
        Me.BorderColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblBorderColor
        '
        Me.lblBorderColor.Name = "lblBorderColor"
        Me.lblBorderColor.Text = "Border color"
        Me.lblBorderColor.AutoSize = True
        '
        'BorderSizeInput
        '
        Me.BorderSizeInput.Name = "BorderSizeInput"
        Me.BorderSizeInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblBorderSize
        '
        Me.lblBorderSize.Name = "lblBorderSize"
        Me.lblBorderSize.Text = "Border size"
        Me.lblBorderSize.AutoSize = True
        '
        'MarginBottomInput
        '
        Me.MarginBottomInput.Name = "MarginBottomInput"
        Me.MarginBottomInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginRightInput
        '
        Me.MarginRightInput.Name = "MarginRightInput"
        Me.MarginRightInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginTopInput
        '
        Me.MarginTopInput.Name = "MarginTopInput"
        Me.MarginTopInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginLeftInput
        '
        Me.MarginLeftInput.Name = "MarginLeftInput"
        Me.MarginLeftInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginCheckBox
        '
        Me.MarginCheckBox.Name = "MarginCheckBox"
        Me.MarginCheckBox.Text = "Margin"
        Me.MarginCheckBox.AutoSize = True
        '
        'tspSource
        '
        Me.tspSource.Name = "tspSource"
        Me.tspSource.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'txtTitle
        '
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblTooltip
        '
        Me.lblTooltip.Name = "lblTooltip"
        Me.lblTooltip.Text = "Tooltip"
        Me.lblTooltip.AutoSize = True
        '
        'DestPictureBox
        '
        Me.DestPictureBox.Name = "DestPictureBox"
        Me.DestPictureBox.Size = New System.Drawing.Size(16, 16)
        '
        'DestToolStrip
        '
        Me.DestToolStrip.Name = "DestToolStrip"
        Me.DestToolStrip.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupBorders
        '
        Me.lblGroupBorders.Name = "lblGroupBorders"
        Me.lblGroupBorders.Text = "Borders"
        Me.lblGroupBorders.AutoSize = True
        '
        'lblGroupMargin
        '
        Me.lblGroupMargin.Name = "lblGroupMargin"
        Me.lblGroupMargin.Text = "Margin"
        Me.lblGroupMargin.AutoSize = True
        '
        'lblGroupLink
        '
        Me.lblGroupLink.Name = "lblGroupLink"
        Me.lblGroupLink.Text = "Link"
        Me.lblGroupLink.AutoSize = True
        '
        'MarginsPanel
        '
        Me.MarginsPanel.Name = "MarginsPanel"
        Me.MarginsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblSourceSize
        '
        Me.lblSourceSize.Name = "lblSourceSize"
        Me.lblSourceSize.Text = "Source size"
        Me.lblSourceSize.AutoSize = True
        '
        'lblDestZoom
        '
        Me.lblDestZoom.Name = "lblDestZoom"
        Me.lblDestZoom.Text = "Dest zoom"
        Me.lblDestZoom.AutoSize = True
        '
        'BorderStyleCombo
        '
        Me.BorderStyleCombo.Name = "BorderStyleCombo"
        Me.BorderStyleCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'WidthInput
        '
        Me.WidthInput.Name = "WidthInput"
        Me.WidthInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'HeightInput
        '
        Me.HeightInput.Name = "HeightInput"
        Me.HeightInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'chkEmbed
        '
        Me.chkEmbed.Name = "chkEmbed"
        Me.chkEmbed.Text = "Embed"
        Me.chkEmbed.AutoSize = True
        '
        'chkNewWindow
        '
        Me.chkNewWindow.Name = "chkNewWindow"
        Me.chkNewWindow.Text = "New window"
        Me.chkNewWindow.AutoSize = True
        '
        'BorderWarningPicture
        '
        Me.BorderWarningPicture.Name = "BorderWarningPicture"
        Me.BorderWarningPicture.Size = New System.Drawing.Size(16, 16)
        '
        'lblGroupAdvanced
        '
        Me.lblGroupAdvanced.Name = "lblGroupAdvanced"
        Me.lblGroupAdvanced.Text = "Advanced"
        Me.lblGroupAdvanced.AutoSize = True
        '
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        'tspTools
        '
        Me.tspTools.Name = "tspTools"
        Me.tspTools.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'tspAdd
        '
        Me.tspAdd.Name = "tspAdd"
        Me.tspAdd.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblCompositInfo
        '
        Me.lblCompositInfo.Name = "lblCompositInfo"
        Me.lblCompositInfo.Text = "Composit info"
        Me.lblCompositInfo.AutoSize = True
        '
        'ToolbarShadowSizeTrack
        '
        Me.ToolbarShadowSizeTrack.Name = "ToolbarShadowSizeTrack"
        Me.ToolbarShadowSizeTrack.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblToolbarShadowDistance
        '
        Me.lblToolbarShadowDistance.Name = "lblToolbarShadowDistance"
        Me.lblToolbarShadowDistance.Text = "Toolbar shadow distance"
        Me.lblToolbarShadowDistance.AutoSize = True
        '
        'lblToolbarShadowSizeValue
        '
        Me.lblToolbarShadowSizeValue.Name = "lblToolbarShadowSizeValue"
        Me.lblToolbarShadowSizeValue.Text = "Toolbar shadow size value"
        Me.lblToolbarShadowSizeValue.AutoSize = True
        '
        'lblToolbarShadowSize
        '
        Me.lblToolbarShadowSize.Name = "lblToolbarShadowSize"
        Me.lblToolbarShadowSize.Text = "Toolbar shadow size"
        Me.lblToolbarShadowSize.AutoSize = True
        '
        'lblToolbarShadowColor
        '
        Me.lblToolbarShadowColor.Name = "lblToolbarShadowColor"
        Me.lblToolbarShadowColor.Text = "Toolbar shadow color"
        Me.lblToolbarShadowColor.AutoSize = True
        '
        'ToolbarShadowColorPicker
        '
        Me.ToolbarShadowColorPicker.Name = "ToolbarShadowColorPicker"
        Me.ToolbarShadowColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolbarShadowDistanceInput
        '
        Me.ToolbarShadowDistanceInput.Name = "ToolbarShadowDistanceInput"
        Me.ToolbarShadowDistanceInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblToolbarShadowAngle
        '
        Me.lblToolbarShadowAngle.Name = "lblToolbarShadowAngle"
        Me.lblToolbarShadowAngle.Text = "Toolbar shadow angle"
        Me.lblToolbarShadowAngle.AutoSize = True
        '
        'ToolbarShadowAngleTrack
        '
        Me.ToolbarShadowAngleTrack.Name = "ToolbarShadowAngleTrack"
        Me.ToolbarShadowAngleTrack.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblToolbarShadowAngleValue
        '
        Me.lblToolbarShadowAngleValue.Name = "lblToolbarShadowAngleValue"
        Me.lblToolbarShadowAngleValue.Text = "Toolbar shadow angle value"
        Me.lblToolbarShadowAngleValue.AutoSize = True
        '
        'lblToolbarShadowOpacity
        '
        Me.lblToolbarShadowOpacity.Name = "lblToolbarShadowOpacity"
        Me.lblToolbarShadowOpacity.Text = "Toolbar shadow opacity"
        Me.lblToolbarShadowOpacity.AutoSize = True
        '
        'ToolbarShadowOpacityTrack
        '
        Me.ToolbarShadowOpacityTrack.Name = "ToolbarShadowOpacityTrack"
        Me.ToolbarShadowOpacityTrack.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblToolbarShadowOpacityValue
        '
        Me.lblToolbarShadowOpacityValue.Name = "lblToolbarShadowOpacityValue"
        Me.lblToolbarShadowOpacityValue.Text = "Toolbar shadow opacity value"
        Me.lblToolbarShadowOpacityValue.AutoSize = True
        '
        'lblToolbarShadowBlur
        '
        Me.lblToolbarShadowBlur.Name = "lblToolbarShadowBlur"
        Me.lblToolbarShadowBlur.Text = "Toolbar shadow blur"
        Me.lblToolbarShadowBlur.AutoSize = True
        '
        'ToolbarShadowBlurTrack
        '
        Me.ToolbarShadowBlurTrack.Name = "ToolbarShadowBlurTrack"
        Me.ToolbarShadowBlurTrack.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblToolbarShadowBlurValue
        '
        Me.lblToolbarShadowBlurValue.Name = "lblToolbarShadowBlurValue"
        Me.lblToolbarShadowBlurValue.Text = "Toolbar shadow blur value"
        Me.lblToolbarShadowBlurValue.AutoSize = True
        '
        'lblToolbarOutlineColor
        '
        Me.lblToolbarOutlineColor.Name = "lblToolbarOutlineColor"
        Me.lblToolbarOutlineColor.Text = "Toolbar outline color"
        Me.lblToolbarOutlineColor.AutoSize = True
        '
        'lblToolbarOutlineSize
        '
        Me.lblToolbarOutlineSize.Name = "lblToolbarOutlineSize"
        Me.lblToolbarOutlineSize.Text = "Toolbar outline size"
        Me.lblToolbarOutlineSize.AutoSize = True
        '
        'ToolbarOutlineColorPicker
        '
        Me.ToolbarOutlineColorPicker.Name = "ToolbarOutlineColorPicker"
        Me.ToolbarOutlineColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolbarOutlineSizeInput
        '
        Me.ToolbarOutlineSizeInput.Name = "ToolbarOutlineSizeInput"
        Me.ToolbarOutlineSizeInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblToolbarBorderStyle
        '
        Me.lblToolbarBorderStyle.Name = "lblToolbarBorderStyle"
        Me.lblToolbarBorderStyle.Text = "Toolbar border style"
        Me.lblToolbarBorderStyle.AutoSize = True
        '
        'lblToolbarBorderColor
        '
        Me.lblToolbarBorderColor.Name = "lblToolbarBorderColor"
        Me.lblToolbarBorderColor.Text = "Toolbar border color"
        Me.lblToolbarBorderColor.AutoSize = True
        '
        'lblToolbarBorderSize
        '
        Me.lblToolbarBorderSize.Name = "lblToolbarBorderSize"
        Me.lblToolbarBorderSize.Text = "Toolbar border size"
        Me.lblToolbarBorderSize.AutoSize = True
        '
        'ToolbarBorderStyleCombo
        '
        Me.ToolbarBorderStyleCombo.Name = "ToolbarBorderStyleCombo"
        Me.ToolbarBorderStyleCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolbarBorderColorPicker
        '
        Me.ToolbarBorderColorPicker.Name = "ToolbarBorderColorPicker"
        Me.ToolbarBorderColorPicker.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolbarBorderSizeInput
        '
        Me.ToolbarBorderSizeInput.Name = "ToolbarBorderSizeInput"
        Me.ToolbarBorderSizeInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblToolbarOpacity
        '
        Me.lblToolbarOpacity.Name = "lblToolbarOpacity"
        Me.lblToolbarOpacity.Text = "Toolbar opacity"
        Me.lblToolbarOpacity.AutoSize = True
        '
        'ToolbarOpacityTrack
        '
        Me.ToolbarOpacityTrack.Name = "ToolbarOpacityTrack"
        Me.ToolbarOpacityTrack.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblToolbarOpacityValue
        '
        Me.lblToolbarOpacityValue.Name = "lblToolbarOpacityValue"
        Me.lblToolbarOpacityValue.Text = "Toolbar opacity value"
        Me.lblToolbarOpacityValue.AutoSize = True
        '
        'FontFamilyCombo
        '
        Me.FontFamilyCombo.Name = "FontFamilyCombo"
        Me.FontFamilyCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'FontSizeCombo
        '
        Me.FontSizeCombo.Name = "FontSizeCombo"
        Me.FontSizeCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'TextEditor
        '
        Me.TextEditor.Name = "TextEditor"
        Me.TextEditor.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'CompositPicture
        '
        Me.CompositPicture.Name = "CompositPicture"
        Me.CompositPicture.Size = New System.Drawing.Size(16, 16)
        '
        'ImageToolStrip
        '
        Me.ImageToolStrip.Name = "ImageToolStrip"
        Me.ImageToolStrip.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblSourcePath
        '
        Me.lblSourcePath.Name = "lblSourcePath"
        Me.lblSourcePath.Text = "Source path"
        Me.lblSourcePath.AutoSize = True
        '
        'ToolbarShadowGroupLabel
        '
        Me.ToolbarShadowGroupLabel.Name = "ToolbarShadowGroupLabel"
        Me.ToolbarShadowGroupLabel.Text = "Toolbar shadow group"
        Me.ToolbarShadowGroupLabel.AutoSize = True
        '
        'ToolbarBorderGroupLabel
        '
        Me.ToolbarBorderGroupLabel.Name = "ToolbarBorderGroupLabel"
        Me.ToolbarBorderGroupLabel.Text = "Toolbar border group"
        Me.ToolbarBorderGroupLabel.AutoSize = True
        '
        'ToolbarOutlineGroupLabel
        '
        Me.ToolbarOutlineGroupLabel.Name = "ToolbarOutlineGroupLabel"
        Me.ToolbarOutlineGroupLabel.Text = "Toolbar outline group"
        Me.ToolbarOutlineGroupLabel.AutoSize = True
        '
        'tspCompositSave
        '
        Me.tspCompositSave.Name = "tspCompositSave"
        Me.tspCompositSave.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'FontStyleScrollUp
        '
        Me.FontStyleScrollUp.Name = "FontStyleScrollUp"
        Me.FontStyleScrollUp.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'FontStyleScrollDown
        '
        Me.FontStyleScrollDown.Name = "FontStyleScrollDown"
        Me.FontStyleScrollDown.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'tspImageZoom
        '
        Me.tspImageZoom.Name = "tspImageZoom"
        Me.tspImageZoom.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'tspCompositZoom
        '
        Me.tspCompositZoom.Name = "tspCompositZoom"
        Me.tspCompositZoom.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'RoundnessGroupLabel
        '
        Me.RoundnessGroupLabel.Name = "RoundnessGroupLabel"
        Me.RoundnessGroupLabel.Text = "Roundness group"
        Me.RoundnessGroupLabel.AutoSize = True
        '
        'RoundnessInput
        '
        Me.RoundnessInput.Name = "RoundnessInput"
        Me.RoundnessInput.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'RoundnessTrack
        '
        Me.RoundnessTrack.Name = "RoundnessTrack"
        Me.RoundnessTrack.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BorderTypeLabel
        '
        Me.BorderTypeLabel.Name = "BorderTypeLabel"
        Me.BorderTypeLabel.Text = "Border type"
        Me.BorderTypeLabel.AutoSize = True
        '
        'BorderTypeCombo
        '
        Me.BorderTypeCombo.Name = "BorderTypeCombo"
        Me.BorderTypeCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'KmeansPicture
        '
        Me.KmeansPicture.Name = "KmeansPicture"
        Me.KmeansPicture.Size = New System.Drawing.Size(16, 16)
        '
        'LibraryLinkLabel
        '
        Me.LibraryLinkLabel.Name = "LibraryLinkLabel"
        Me.LibraryLinkLabel.Text = "Library link"
        Me.LibraryLinkLabel.AutoSize = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.SourcePanel, 0, 0)
        Me.tlpMain.Controls.Add(Me.lblLink, 0, 1)
        Me.tlpMain.Controls.Add(Me.LinkTextField, 0, 2)
        Me.tlpMain.Controls.Add(Me.lblAlt, 0, 3)
        Me.tlpMain.Controls.Add(Me.txtAlt, 0, 4)
        Me.tlpMain.Controls.Add(Me.lblBorderStyle, 0, 5)
        Me.tlpMain.Controls.Add(Me.BorderStyleCombo, 0, 6)
        Me.tlpMain.Controls.Add(Me.lblBorderColor, 0, 7)
        Me.tlpMain.Controls.Add(Me.BorderColorPicker, 0, 8)
        Me.tlpMain.Controls.Add(Me.lblBorderSize, 0, 9)
        Me.tlpMain.Controls.Add(Me.BorderSizeInput, 0, 10)
        Me.tlpMain.Controls.Add(Me.MarginBottomInput, 0, 11)
        Me.tlpMain.Controls.Add(Me.MarginRightInput, 0, 12)
        Me.tlpMain.Controls.Add(Me.MarginTopInput, 0, 13)
        Me.tlpMain.Controls.Add(Me.MarginLeftInput, 0, 14)
        Me.tlpMain.Controls.Add(Me.lblGroupMargin, 0, 15)
        Me.tlpMain.Controls.Add(Me.MarginCheckBox, 0, 16)
        Me.tlpMain.Controls.Add(Me.tspSource, 0, 17)
        Me.tlpMain.Controls.Add(Me.txtTitle, 0, 18)
        Me.tlpMain.Controls.Add(Me.lblTooltip, 0, 19)
        Me.tlpMain.Controls.Add(Me.DestPictureBox, 0, 20)
        Me.tlpMain.Controls.Add(Me.DestToolStrip, 0, 21)
        Me.tlpMain.Controls.Add(Me.lblGroupBorders, 0, 22)
        Me.tlpMain.Controls.Add(Me.lblGroupLink, 0, 23)
        Me.tlpMain.Controls.Add(Me.MarginsPanel, 0, 24)
        Me.tlpMain.Controls.Add(Me.lblSourceSize, 0, 25)
        Me.tlpMain.Controls.Add(Me.lblDestZoom, 0, 26)
        Me.tlpMain.Controls.Add(Me.WidthInput, 0, 27)
        Me.tlpMain.Controls.Add(Me.HeightInput, 0, 28)
        Me.tlpMain.Controls.Add(Me.chkEmbed, 0, 29)
        Me.tlpMain.Controls.Add(Me.chkNewWindow, 0, 30)
        Me.tlpMain.Controls.Add(Me.BorderWarningPicture, 0, 31)
        Me.tlpMain.Controls.Add(Me.lblGroupAdvanced, 0, 32)
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 33)
        Me.tlpMain.Controls.Add(Me.tspTools, 0, 34)
        Me.tlpMain.Controls.Add(Me.tspAdd, 0, 35)
        Me.tlpMain.Controls.Add(Me.lblCompositInfo, 0, 36)
        Me.tlpMain.Controls.Add(Me.CompositPicture, 0, 37)
        Me.tlpMain.Controls.Add(Me.lblToolbarShadowSizeValue, 0, 38)
        Me.tlpMain.Controls.Add(Me.ToolbarShadowSizeTrack, 0, 39)
        Me.tlpMain.Controls.Add(Me.lblToolbarShadowDistance, 0, 40)
        Me.tlpMain.Controls.Add(Me.ToolbarShadowDistanceInput, 0, 41)
        Me.tlpMain.Controls.Add(Me.lblToolbarShadowSize, 0, 42)
        Me.tlpMain.Controls.Add(Me.lblToolbarShadowColor, 0, 43)
        Me.tlpMain.Controls.Add(Me.ToolbarShadowColorPicker, 0, 44)
        Me.tlpMain.Controls.Add(Me.lblToolbarShadowAngle, 0, 45)
        Me.tlpMain.Controls.Add(Me.ToolbarShadowAngleTrack, 0, 46)
        Me.tlpMain.Controls.Add(Me.lblToolbarShadowAngleValue, 0, 47)
        Me.tlpMain.Controls.Add(Me.lblToolbarShadowOpacity, 0, 48)
        Me.tlpMain.Controls.Add(Me.ToolbarShadowOpacityTrack, 0, 49)
        Me.tlpMain.Controls.Add(Me.lblToolbarShadowOpacityValue, 0, 50)
        Me.tlpMain.Controls.Add(Me.lblToolbarShadowBlur, 0, 51)
        Me.tlpMain.Controls.Add(Me.ToolbarShadowBlurTrack, 0, 52)
        Me.tlpMain.Controls.Add(Me.lblToolbarShadowBlurValue, 0, 53)
        Me.tlpMain.Controls.Add(Me.lblToolbarOutlineColor, 0, 54)
        Me.tlpMain.Controls.Add(Me.ToolbarOutlineColorPicker, 0, 55)
        Me.tlpMain.Controls.Add(Me.lblToolbarOutlineSize, 0, 56)
        Me.tlpMain.Controls.Add(Me.ToolbarOutlineSizeInput, 0, 57)
        Me.tlpMain.Controls.Add(Me.lblToolbarBorderStyle, 0, 58)
        Me.tlpMain.Controls.Add(Me.ToolbarBorderStyleCombo, 0, 59)
        Me.tlpMain.Controls.Add(Me.lblToolbarBorderColor, 0, 60)
        Me.tlpMain.Controls.Add(Me.ToolbarBorderColorPicker, 0, 61)
        Me.tlpMain.Controls.Add(Me.lblToolbarBorderSize, 0, 62)
        Me.tlpMain.Controls.Add(Me.ToolbarBorderSizeInput, 0, 63)
        Me.tlpMain.Controls.Add(Me.lblToolbarOpacity, 0, 64)
        Me.tlpMain.Controls.Add(Me.ToolbarOpacityTrack, 0, 65)
        Me.tlpMain.Controls.Add(Me.lblToolbarOpacityValue, 0, 66)
        Me.tlpMain.Controls.Add(Me.FontFamilyCombo, 0, 67)
        Me.tlpMain.Controls.Add(Me.FontSizeCombo, 0, 68)
        Me.tlpMain.Controls.Add(Me.TextEditor, 0, 69)
        Me.tlpMain.Controls.Add(Me.ImageToolStrip, 0, 70)
        Me.tlpMain.Controls.Add(Me.lblSourcePath, 0, 71)
        Me.tlpMain.Controls.Add(Me.ToolbarShadowGroupLabel, 0, 72)
        Me.tlpMain.Controls.Add(Me.ToolbarBorderGroupLabel, 0, 73)
        Me.tlpMain.Controls.Add(Me.ToolbarOutlineGroupLabel, 0, 74)
        Me.tlpMain.Controls.Add(Me.tspCompositSave, 0, 75)
        Me.tlpMain.Controls.Add(Me.FontStyleScrollUp, 0, 76)
        Me.tlpMain.Controls.Add(Me.FontStyleScrollDown, 0, 77)
        Me.tlpMain.Controls.Add(Me.tspImageZoom, 0, 78)
        Me.tlpMain.Controls.Add(Me.tspCompositZoom, 0, 79)
        Me.tlpMain.Controls.Add(Me.RoundnessGroupLabel, 0, 80)
        Me.tlpMain.Controls.Add(Me.RoundnessInput, 0, 81)
        Me.tlpMain.Controls.Add(Me.RoundnessTrack, 0, 82)
        Me.tlpMain.Controls.Add(Me.BorderTypeLabel, 0, 83)
        Me.tlpMain.Controls.Add(Me.BorderTypeCombo, 0, 84)
        Me.tlpMain.Controls.Add(Me.KmeansPicture, 0, 85)
        Me.tlpMain.Controls.Add(Me.LibraryLinkLabel, 0, 86)
        '
        'frmImages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 720)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.Add(Me.tlpMain)
        Me.Controls.Add(Me.tlpTop)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpTop.ResumeLayout(False)
        Me.tlpTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
