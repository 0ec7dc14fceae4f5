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
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend WithEvents BottomLayout As FocusScrollTableLayoutPanel
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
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

End Class
