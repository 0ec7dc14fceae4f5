<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PageColorDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblOk As System.Windows.Forms.Label
    Friend WithEvents lblEsc As System.Windows.Forms.Label
    Friend lblGroupProps As Label
    Friend nudBodyWidth As NumericUpDown
    Friend lblBodyWidth As Label
    Friend lblRtl As Label
    Friend cboRtl As ComboBox
    Friend pnlLeft As Panel
    Friend picWatermark As PictureBox
    Friend lblBackground As Label
    Friend lblPalette As Label
    Friend ccbPagecolor As ColorPalettePicker
    Friend WithEvents PaletteBox As ComboBoxExtended
    Friend WithEvents GroupAdvancedLabel As Label
    Friend cboSplitMode As PageColorDialog.SplitModeComboBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.lblGroupProps = New System.Windows.Forms.Label()
        Me.nudBodyWidth = New System.Windows.Forms.NumericUpDown()
        Me.lblBodyWidth = New System.Windows.Forms.Label()
        Me.lblRtl = New System.Windows.Forms.Label()
        Me.cboRtl = New System.Windows.Forms.ComboBox()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me.lblBackground = New System.Windows.Forms.Label()
        Me.lblPalette = New System.Windows.Forms.Label()
        Me.ccbPagecolor = New ColorPalettePicker()
        Me.PaletteBox = New ComboBoxExtended()
        Me.GroupAdvancedLabel = New System.Windows.Forms.Label()
        Me.cboSplitMode = New PageColorDialog.SplitModeComboBox()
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
        'lblGroupProps
        '
        Me.lblGroupProps.Name = "lblGroupProps"
        Me.lblGroupProps.Text = "Props"
        Me.lblGroupProps.AutoSize = True
        '
        'nudBodyWidth
        '
        Me.nudBodyWidth.Name = "nudBodyWidth"
        Me.nudBodyWidth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudBodyWidth.Minimum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.nudBodyWidth.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        '
        'lblBodyWidth
        '
        Me.lblBodyWidth.Name = "lblBodyWidth"
        Me.lblBodyWidth.Text = "Body width"
        Me.lblBodyWidth.AutoSize = True
        '
        'lblRtl
        '
        Me.lblRtl.Name = "lblRtl"
        Me.lblRtl.Text = "Rtl"
        Me.lblRtl.AutoSize = True
        '
        'cboRtl
        '
        Me.cboRtl.Name = "cboRtl"
        Me.cboRtl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboRtl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRtl.Items.AddRange(New Object() {"Left to right", "Right to left"})
        '
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        'lblBackground
        '
        Me.lblBackground.Name = "lblBackground"
        Me.lblBackground.Text = "Background"
        Me.lblBackground.AutoSize = True
        '
        'lblPalette
        '
        Me.lblPalette.Name = "lblPalette"
        Me.lblPalette.Text = "Palette"
        Me.lblPalette.AutoSize = True
        '
        'ccbPagecolor
        '
        Me.ccbPagecolor.Name = "ccbPagecolor"
        Me.ccbPagecolor.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'PaletteBox
        '
        Me.PaletteBox.Name = "PaletteBox"
        Me.PaletteBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'GroupAdvancedLabel
        '
        Me.GroupAdvancedLabel.Name = "GroupAdvancedLabel"
        Me.GroupAdvancedLabel.Text = "Advanced"
        Me.GroupAdvancedLabel.AutoSize = True
        '
        'cboSplitMode
        '
        Me.cboSplitMode.Name = "cboSplitMode"
        Me.cboSplitMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboSplitMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.lblGroupProps, 0, 0)
        Me.tlpMain.Controls.Add(Me.lblBodyWidth, 0, 1)
        Me.tlpMain.Controls.Add(Me.nudBodyWidth, 0, 2)
        Me.tlpMain.Controls.Add(Me.lblRtl, 0, 3)
        Me.tlpMain.Controls.Add(Me.cboRtl, 0, 4)
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 5)
        Me.tlpMain.Controls.Add(Me.lblBackground, 0, 6)
        Me.tlpMain.Controls.Add(Me.lblPalette, 0, 7)
        Me.tlpMain.Controls.Add(Me.PaletteBox, 0, 8)
        Me.tlpMain.Controls.Add(Me.ccbPagecolor, 0, 9)
        Me.tlpMain.Controls.Add(Me.GroupAdvancedLabel, 0, 10)
        Me.tlpMain.Controls.Add(Me.cboSplitMode, 0, 11)
        '
        'PageColorDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 450)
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
