<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorPickerForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents ColorBox As ColorSwatch
    Friend WithEvents ColorSlider As SliderControl
    Friend WithEvents OriginalLabel As System.Windows.Forms.Label
    Friend lblSelected As System.Windows.Forms.Label
    Friend lblGroupHSB As System.Windows.Forms.Label
    Friend lblGroupRGB As System.Windows.Forms.Label
    Friend WithEvents HueRadio As System.Windows.Forms.RadioButton
    Friend WithEvents SaturationRadio As System.Windows.Forms.RadioButton
    Friend WithEvents BrightnessRadio As System.Windows.Forms.RadioButton
    Friend WithEvents HueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SaturationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BrightnessTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents GreenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents BlueRadio As System.Windows.Forms.RadioButton
    Friend WithEvents RedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GreenTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BlueTextBox As System.Windows.Forms.TextBox
    Friend lblGroupHtml As System.Windows.Forms.Label
    Friend WithEvents HtmlTextBox As System.Windows.Forms.TextBox
    Friend pnlOriginal As System.Windows.Forms.Panel
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblOk As System.Windows.Forms.Label
    Friend WithEvents lblEsc As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.ColorBox = New ColorSwatch()
        Me.ColorSlider = New SliderControl()
        Me.OriginalLabel = New System.Windows.Forms.Label()
        Me.lblSelected = New System.Windows.Forms.Label()
        Me.lblGroupHSB = New System.Windows.Forms.Label()
        Me.lblGroupRGB = New System.Windows.Forms.Label()
        Me.HueRadio = New System.Windows.Forms.RadioButton()
        Me.SaturationRadio = New System.Windows.Forms.RadioButton()
        Me.BrightnessRadio = New System.Windows.Forms.RadioButton()
        Me.HueTextBox = New System.Windows.Forms.TextBox()
        Me.SaturationTextBox = New System.Windows.Forms.TextBox()
        Me.BrightnessTextBox = New System.Windows.Forms.TextBox()
        Me.RedRadio = New System.Windows.Forms.RadioButton()
        Me.GreenRadio = New System.Windows.Forms.RadioButton()
        Me.BlueRadio = New System.Windows.Forms.RadioButton()
        Me.RedTextBox = New System.Windows.Forms.TextBox()
        Me.GreenTextBox = New System.Windows.Forms.TextBox()
        Me.BlueTextBox = New System.Windows.Forms.TextBox()
        Me.lblGroupHtml = New System.Windows.Forms.Label()
        Me.HtmlTextBox = New System.Windows.Forms.TextBox()
        Me.pnlOriginal = New System.Windows.Forms.Panel()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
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
        'ColorBox
        '
        Me.ColorBox.Name = "ColorBox"
        Me.ColorBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ColorSlider
        '
        Me.ColorSlider.Name = "ColorSlider"
        Me.ColorSlider.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'OriginalLabel
        '
        Me.OriginalLabel.Name = "OriginalLabel"
        Me.OriginalLabel.Text = "Original"
        Me.OriginalLabel.AutoSize = True
        '
        'lblSelected
        '
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Text = "Selected"
        Me.lblSelected.AutoSize = True
        '
        'lblGroupHSB
        '
        Me.lblGroupHSB.Name = "lblGroupHSB"
        Me.lblGroupHSB.Text = "Hsb"
        Me.lblGroupHSB.AutoSize = True
        '
        'lblGroupRGB
        '
        Me.lblGroupRGB.Name = "lblGroupRGB"
        Me.lblGroupRGB.Text = "Rgb"
        Me.lblGroupRGB.AutoSize = True
        '
        'HueRadio
        '
        Me.HueRadio.Name = "HueRadio"
        Me.HueRadio.Text = "Hue radio"
        Me.HueRadio.AutoSize = True
        '
        'SaturationRadio
        '
        Me.SaturationRadio.Name = "SaturationRadio"
        Me.SaturationRadio.Text = "Saturation radio"
        Me.SaturationRadio.AutoSize = True
        '
        'BrightnessRadio
        '
        Me.BrightnessRadio.Name = "BrightnessRadio"
        Me.BrightnessRadio.Text = "Brightness radio"
        Me.BrightnessRadio.AutoSize = True
        '
        'HueTextBox
        '
        Me.HueTextBox.Name = "HueTextBox"
        Me.HueTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'SaturationTextBox
        '
        Me.SaturationTextBox.Name = "SaturationTextBox"
        Me.SaturationTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BrightnessTextBox
        '
        Me.BrightnessTextBox.Name = "BrightnessTextBox"
        Me.BrightnessTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'RedRadio
        '
        Me.RedRadio.Name = "RedRadio"
        Me.RedRadio.Text = "Red radio"
        Me.RedRadio.AutoSize = True
        '
        'GreenRadio
        '
        Me.GreenRadio.Name = "GreenRadio"
        Me.GreenRadio.Text = "Green radio"
        Me.GreenRadio.AutoSize = True
        '
        'BlueRadio
        '
        Me.BlueRadio.Name = "BlueRadio"
        Me.BlueRadio.Text = "Blue radio"
        Me.BlueRadio.AutoSize = True
        '
        'RedTextBox
        '
        Me.RedTextBox.Name = "RedTextBox"
        Me.RedTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'GreenTextBox
        '
        Me.GreenTextBox.Name = "GreenTextBox"
        Me.GreenTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BlueTextBox
        '
        Me.BlueTextBox.Name = "BlueTextBox"
        Me.BlueTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupHtml
        '
        Me.lblGroupHtml.Name = "lblGroupHtml"
        Me.lblGroupHtml.Text = "Html"
        Me.lblGroupHtml.AutoSize = True
        '
        'HtmlTextBox
        '
        Me.HtmlTextBox.Name = "HtmlTextBox"
        Me.HtmlTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.ColorBox, 0, 0)
        Me.tlpMain.Controls.Add(Me.ColorSlider, 0, 1)
        Me.tlpMain.Controls.Add(Me.OriginalLabel, 0, 2)
        Me.tlpMain.Controls.Add(Me.lblSelected, 0, 3)
        Me.tlpMain.Controls.Add(Me.lblGroupHSB, 0, 4)
        Me.tlpMain.Controls.Add(Me.lblGroupRGB, 0, 5)
        Me.tlpMain.Controls.Add(Me.HueRadio, 0, 6)
        Me.tlpMain.Controls.Add(Me.SaturationRadio, 0, 7)
        Me.tlpMain.Controls.Add(Me.BrightnessRadio, 0, 8)
        Me.tlpMain.Controls.Add(Me.HueTextBox, 0, 9)
        Me.tlpMain.Controls.Add(Me.SaturationTextBox, 0, 10)
        Me.tlpMain.Controls.Add(Me.BrightnessTextBox, 0, 11)
        Me.tlpMain.Controls.Add(Me.RedRadio, 0, 12)
        Me.tlpMain.Controls.Add(Me.GreenRadio, 0, 13)
        Me.tlpMain.Controls.Add(Me.BlueRadio, 0, 14)
        Me.tlpMain.Controls.Add(Me.RedTextBox, 0, 15)
        Me.tlpMain.Controls.Add(Me.GreenTextBox, 0, 16)
        Me.tlpMain.Controls.Add(Me.BlueTextBox, 0, 17)
        Me.tlpMain.Controls.Add(Me.lblGroupHtml, 0, 18)
        Me.tlpMain.Controls.Add(Me.HtmlTextBox, 0, 19)
        '
        'ColorPickerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 690)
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
