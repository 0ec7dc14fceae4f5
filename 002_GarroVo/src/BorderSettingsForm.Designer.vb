<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BorderSettingsForm
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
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

	Friend WithEvents StyleCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents ColorCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents SizeCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents SizeBottomNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents SizeRightNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents SizeTopNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents SizeLeftNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents MarginBottomNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents MarginRightNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents MarginTopNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents MarginLeftNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents MarginCheckBox As System.Windows.Forms.CheckBox
	Friend lblVAlign As System.Windows.Forms.Label
	Friend WithEvents VAlignComboBox As System.Windows.Forms.ComboBox
	Friend WithEvents BackcolorCcb As ColorPalettePicker
	Friend WithEvents BottomCcb As ColorPalettePicker
	Friend WithEvents TopCcb As ColorPalettePicker
	Friend WithEvents LeftCcb As ColorPalettePicker
	Friend WithEvents RightCcb As ColorPalettePicker
	Friend lblGroupSize As System.Windows.Forms.Label
	Friend lblGroupColor As System.Windows.Forms.Label
	Friend lblGroupStyle As System.Windows.Forms.Label
	Friend lblGroupMargin As System.Windows.Forms.Label
	Friend lblGroupBackcolor As System.Windows.Forms.Label
	Friend lblGroupPreview As System.Windows.Forms.Label
	Friend picPreview As System.Windows.Forms.PictureBox
	Friend WithEvents StyleLeftImc As FontListComboBox
	Friend WithEvents StyleTopImc As FontListComboBox
	Friend WithEvents StyleRightImc As FontListComboBox
	Friend WithEvents StyleBottomImc As FontListComboBox
	Friend pnlLeft As System.Windows.Forms.Panel
	Friend picWatermark As System.Windows.Forms.PictureBox
	Friend tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend tlpTop As System.Windows.Forms.TableLayoutPanel
	Friend picHelp As System.Windows.Forms.PictureBox
	Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
	Friend lblTitle As System.Windows.Forms.Label
	Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents lblOk As System.Windows.Forms.Label
	Friend WithEvents lblEsc As System.Windows.Forms.Label
	Friend WithEvents MarginsPanel As System.Windows.Forms.Panel
	Friend WithEvents StylePanel As System.Windows.Forms.Panel
	Friend WithEvents ColorPanel As System.Windows.Forms.Panel
	Friend WithEvents SizePanel As System.Windows.Forms.Panel
	Friend WithEvents BorderWarningPictureBox As System.Windows.Forms.PictureBox
	Friend lblReponsiveView As System.Windows.Forms.Label
	Friend imcResponsiveView As FontListComboBox
	Friend WithEvents DontStackCellsCheckBox As System.Windows.Forms.CheckBox
	''' <summary>Apply the format to all blocks (or all cells of the column).</summary>
	Friend kmc As System.Windows.Forms.CheckBox
	Friend WithEvents LayoutGroupLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StyleCheckBox = New System.Windows.Forms.CheckBox()
        Me.ColorCheckBox = New System.Windows.Forms.CheckBox()
        Me.SizeCheckBox = New System.Windows.Forms.CheckBox()
        Me.SizeBottomNud = New System.Windows.Forms.NumericUpDown()
        Me.SizeRightNud = New System.Windows.Forms.NumericUpDown()
        Me.SizeTopNud = New System.Windows.Forms.NumericUpDown()
        Me.SizeLeftNud = New System.Windows.Forms.NumericUpDown()
        Me.MarginBottomNud = New System.Windows.Forms.NumericUpDown()
        Me.MarginRightNud = New System.Windows.Forms.NumericUpDown()
        Me.MarginTopNud = New System.Windows.Forms.NumericUpDown()
        Me.MarginLeftNud = New System.Windows.Forms.NumericUpDown()
        Me.MarginCheckBox = New System.Windows.Forms.CheckBox()
        Me.lblVAlign = New System.Windows.Forms.Label()
        Me.VAlignComboBox = New System.Windows.Forms.ComboBox()
        Me.BackcolorCcb = New ColorPalettePicker()
        Me.BottomCcb = New ColorPalettePicker()
        Me.TopCcb = New ColorPalettePicker()
        Me.LeftCcb = New ColorPalettePicker()
        Me.RightCcb = New ColorPalettePicker()
        Me.lblGroupSize = New System.Windows.Forms.Label()
        Me.lblGroupColor = New System.Windows.Forms.Label()
        Me.lblGroupStyle = New System.Windows.Forms.Label()
        Me.lblGroupMargin = New System.Windows.Forms.Label()
        Me.lblGroupBackcolor = New System.Windows.Forms.Label()
        Me.lblGroupPreview = New System.Windows.Forms.Label()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.StyleLeftImc = New FontListComboBox()
        Me.StyleTopImc = New FontListComboBox()
        Me.StyleRightImc = New FontListComboBox()
        Me.StyleBottomImc = New FontListComboBox()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.MarginsPanel = New System.Windows.Forms.Panel()
        Me.StylePanel = New System.Windows.Forms.Panel()
        Me.ColorPanel = New System.Windows.Forms.Panel()
        Me.SizePanel = New System.Windows.Forms.Panel()
        Me.BorderWarningPictureBox = New System.Windows.Forms.PictureBox()
        Me.lblReponsiveView = New System.Windows.Forms.Label()
        Me.imcResponsiveView = New FontListComboBox()
        Me.DontStackCellsCheckBox = New System.Windows.Forms.CheckBox()
        Me.kmc = New System.Windows.Forms.CheckBox()
        Me.LayoutGroupLabel = New System.Windows.Forms.Label()
        Me.tlpMain.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.tlpBottom.SuspendLayout()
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
        'tlpBottom
        '
        Me.tlpBottom.ColumnCount = 2
        Me.tlpBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpBottom.AutoSize = True
        Me.tlpBottom.Name = "tlpBottom"
        Me.tlpBottom.Controls.Add(Me.lblOk, 0, 0)
        Me.tlpBottom.Controls.Add(Me.lblEsc, 1, 0)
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
        'StyleCheckBox
        '
        Me.StyleCheckBox.Name = "StyleCheckBox"
        Me.StyleCheckBox.Text = "Style"
        Me.StyleCheckBox.AutoSize = True
        '
        'ColorCheckBox
        '
        Me.ColorCheckBox.Name = "ColorCheckBox"
        Me.ColorCheckBox.Text = "Color"
        Me.ColorCheckBox.AutoSize = True
        '
        'SizeCheckBox
        '
        Me.SizeCheckBox.Name = "SizeCheckBox"
        Me.SizeCheckBox.Text = "Size"
        Me.SizeCheckBox.AutoSize = True
        '
        'SizeBottomNud
        '
        Me.SizeBottomNud.Name = "SizeBottomNud"
        Me.SizeBottomNud.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SizeRightNud
        '
        Me.SizeRightNud.Name = "SizeRightNud"
        Me.SizeRightNud.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SizeTopNud
        '
        Me.SizeTopNud.Name = "SizeTopNud"
        Me.SizeTopNud.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SizeLeftNud
        '
        Me.SizeLeftNud.Name = "SizeLeftNud"
        Me.SizeLeftNud.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginBottomNud
        '
        Me.MarginBottomNud.Name = "MarginBottomNud"
        Me.MarginBottomNud.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginRightNud
        '
        Me.MarginRightNud.Name = "MarginRightNud"
        Me.MarginRightNud.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginTopNud
        '
        Me.MarginTopNud.Name = "MarginTopNud"
        Me.MarginTopNud.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginLeftNud
        '
        Me.MarginLeftNud.Name = "MarginLeftNud"
        Me.MarginLeftNud.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MarginCheckBox
        '
        Me.MarginCheckBox.Name = "MarginCheckBox"
        Me.MarginCheckBox.Text = "Margin"
        Me.MarginCheckBox.AutoSize = True
        '
        'lblVAlign
        '
        Me.lblVAlign.Name = "lblVAlign"
        Me.lblVAlign.Text = "Valign"
        Me.lblVAlign.AutoSize = True
        '
        'VAlignComboBox
        '
        Me.VAlignComboBox.Name = "VAlignComboBox"
        Me.VAlignComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BackcolorCcb
        '
        Me.BackcolorCcb.Name = "BackcolorCcb"
        Me.BackcolorCcb.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BottomCcb
        '
        Me.BottomCcb.Name = "BottomCcb"
        Me.BottomCcb.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'TopCcb
        '
        Me.TopCcb.Name = "TopCcb"
        Me.TopCcb.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'LeftCcb
        '
        Me.LeftCcb.Name = "LeftCcb"
        Me.LeftCcb.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'RightCcb
        '
        Me.RightCcb.Name = "RightCcb"
        Me.RightCcb.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupSize
        '
        Me.lblGroupSize.Name = "lblGroupSize"
        Me.lblGroupSize.Text = "Size"
        Me.lblGroupSize.AutoSize = True
        '
        'lblGroupColor
        '
        Me.lblGroupColor.Name = "lblGroupColor"
        Me.lblGroupColor.Text = "Color"
        Me.lblGroupColor.AutoSize = True
        '
        'lblGroupStyle
        '
        Me.lblGroupStyle.Name = "lblGroupStyle"
        Me.lblGroupStyle.Text = "Style"
        Me.lblGroupStyle.AutoSize = True
        '
        'lblGroupMargin
        '
        Me.lblGroupMargin.Name = "lblGroupMargin"
        Me.lblGroupMargin.Text = "Margin"
        Me.lblGroupMargin.AutoSize = True
        '
        'lblGroupBackcolor
        '
        Me.lblGroupBackcolor.Name = "lblGroupBackcolor"
        Me.lblGroupBackcolor.Text = "Backcolor"
        Me.lblGroupBackcolor.AutoSize = True
        '
        'lblGroupPreview
        '
        Me.lblGroupPreview.Name = "lblGroupPreview"
        Me.lblGroupPreview.Text = "Preview"
        Me.lblGroupPreview.AutoSize = True
        '
        'picPreview
        '
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(16, 16)
        '
        'StyleLeftImc
        '
        Me.StyleLeftImc.Name = "StyleLeftImc"
        Me.StyleLeftImc.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'StyleTopImc
        '
        Me.StyleTopImc.Name = "StyleTopImc"
        Me.StyleTopImc.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'StyleRightImc
        '
        Me.StyleRightImc.Name = "StyleRightImc"
        Me.StyleRightImc.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'StyleBottomImc
        '
        Me.StyleBottomImc.Name = "StyleBottomImc"
        Me.StyleBottomImc.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        'BorderWarningPictureBox
        '
        Me.BorderWarningPictureBox.Name = "BorderWarningPictureBox"
        Me.BorderWarningPictureBox.Size = New System.Drawing.Size(16, 16)
        '
        'lblReponsiveView
        '
        Me.lblReponsiveView.Name = "lblReponsiveView"
        Me.lblReponsiveView.Text = "Reponsive view"
        Me.lblReponsiveView.AutoSize = True
        '
        'imcResponsiveView
        '
        Me.imcResponsiveView.Name = "imcResponsiveView"
        Me.imcResponsiveView.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'DontStackCellsCheckBox
        '
        Me.DontStackCellsCheckBox.Name = "DontStackCellsCheckBox"
        Me.DontStackCellsCheckBox.Text = "Dont stack cells"
        Me.DontStackCellsCheckBox.AutoSize = True
        '
        'kmc
        '
        Me.kmc.Name = "kmc"
        Me.kmc.Text = "Kmc"
        Me.kmc.AutoSize = True
        '
        'LayoutGroupLabel
        '
        Me.LayoutGroupLabel.Name = "LayoutGroupLabel"
        Me.LayoutGroupLabel.Text = "Layout group"
        Me.LayoutGroupLabel.AutoSize = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.lblGroupStyle, 0, 0)
        Me.tlpMain.Controls.Add(Me.StyleCheckBox, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblGroupColor, 0, 2)
        Me.tlpMain.Controls.Add(Me.ColorCheckBox, 0, 3)
        Me.tlpMain.Controls.Add(Me.lblGroupSize, 0, 4)
        Me.tlpMain.Controls.Add(Me.SizeCheckBox, 0, 5)
        Me.tlpMain.Controls.Add(Me.SizeBottomNud, 0, 6)
        Me.tlpMain.Controls.Add(Me.SizeRightNud, 0, 7)
        Me.tlpMain.Controls.Add(Me.SizeTopNud, 0, 8)
        Me.tlpMain.Controls.Add(Me.SizeLeftNud, 0, 9)
        Me.tlpMain.Controls.Add(Me.MarginBottomNud, 0, 10)
        Me.tlpMain.Controls.Add(Me.MarginRightNud, 0, 11)
        Me.tlpMain.Controls.Add(Me.MarginTopNud, 0, 12)
        Me.tlpMain.Controls.Add(Me.MarginLeftNud, 0, 13)
        Me.tlpMain.Controls.Add(Me.lblGroupMargin, 0, 14)
        Me.tlpMain.Controls.Add(Me.MarginCheckBox, 0, 15)
        Me.tlpMain.Controls.Add(Me.lblVAlign, 0, 16)
        Me.tlpMain.Controls.Add(Me.VAlignComboBox, 0, 17)
        Me.tlpMain.Controls.Add(Me.lblGroupBackcolor, 0, 18)
        Me.tlpMain.Controls.Add(Me.BackcolorCcb, 0, 19)
        Me.tlpMain.Controls.Add(Me.BottomCcb, 0, 20)
        Me.tlpMain.Controls.Add(Me.TopCcb, 0, 21)
        Me.tlpMain.Controls.Add(Me.LeftCcb, 0, 22)
        Me.tlpMain.Controls.Add(Me.RightCcb, 0, 23)
        Me.tlpMain.Controls.Add(Me.lblGroupPreview, 0, 24)
        Me.tlpMain.Controls.Add(Me.picPreview, 0, 25)
        Me.tlpMain.Controls.Add(Me.StyleLeftImc, 0, 26)
        Me.tlpMain.Controls.Add(Me.StyleTopImc, 0, 27)
        Me.tlpMain.Controls.Add(Me.StyleRightImc, 0, 28)
        Me.tlpMain.Controls.Add(Me.StyleBottomImc, 0, 29)
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 30)
        Me.tlpMain.Controls.Add(Me.BorderWarningPictureBox, 0, 31)
        Me.tlpMain.Controls.Add(Me.lblReponsiveView, 0, 32)
        Me.tlpMain.Controls.Add(Me.imcResponsiveView, 0, 33)
        Me.tlpMain.Controls.Add(Me.DontStackCellsCheckBox, 0, 34)
        Me.tlpMain.Controls.Add(Me.kmc, 0, 35)
        Me.tlpMain.Controls.Add(Me.LayoutGroupLabel, 0, 36)
        '
        'BorderSettingsForm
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
        Me.Controls.Add(Me.tlpBottom)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpTop.ResumeLayout(False)
        Me.tlpTop.PerformLayout()
        Me.tlpBottom.ResumeLayout(False)
        Me.tlpBottom.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
