Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BorderMarginForm
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents NudMarginBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents ChkMargin As System.Windows.Forms.CheckBox
    Friend WithEvents NudMarginRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents NudMarginTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents NudMarginLeft As System.Windows.Forms.NumericUpDown
    Friend lblBorderStyle As System.Windows.Forms.Label
    Friend lblBorderColor As System.Windows.Forms.Label
    Friend WithEvents BorderColorBox As ColorPalettePicker
    Friend lblBorderSize As System.Windows.Forms.Label
    Friend WithEvents NudBorderSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents lblOk As System.Windows.Forms.Label
    Friend WithEvents lblEsc As System.Windows.Forms.Label
    Friend lblGroupBorders As System.Windows.Forms.Label
    Friend lblGroupMargins As System.Windows.Forms.Label
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents LblGroupPreview As System.Windows.Forms.Label
    Friend WithEvents PicPreview As System.Windows.Forms.PictureBox
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PnlMargins As System.Windows.Forms.Panel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ImcBorderStyle As FontListComboBox
    Friend WithEvents TlpBordes As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PicBorderWarning As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.NudMarginBottom = New System.Windows.Forms.NumericUpDown()
        Me.ChkMargin = New System.Windows.Forms.CheckBox()
        Me.NudMarginRight = New System.Windows.Forms.NumericUpDown()
        Me.NudMarginTop = New System.Windows.Forms.NumericUpDown()
        Me.NudMarginLeft = New System.Windows.Forms.NumericUpDown()
        Me.lblBorderStyle = New System.Windows.Forms.Label()
        Me.lblBorderColor = New System.Windows.Forms.Label()
        Me.BorderColorBox = New ColorPalettePicker()
        Me.lblBorderSize = New System.Windows.Forms.Label()
        Me.NudBorderSize = New System.Windows.Forms.NumericUpDown()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.lblGroupBorders = New System.Windows.Forms.Label()
        Me.lblGroupMargins = New System.Windows.Forms.Label()
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.LblGroupPreview = New System.Windows.Forms.Label()
        Me.PicPreview = New System.Windows.Forms.PictureBox()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.PnlMargins = New System.Windows.Forms.Panel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.ImcBorderStyle = New FontListComboBox()
        Me.TlpBordes = New System.Windows.Forms.TableLayoutPanel()
        Me.PicBorderWarning = New System.Windows.Forms.PictureBox()
        Me.tlpMain.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.tlpBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpTop
        '
        Me.tlpTop.ColumnCount = 2
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpTop.AutoSize = True
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.Controls.Add(Me.picTitleClose, 0, 0)
        Me.tlpTop.Controls.Add(Me.picHelp, 1, 0)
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
        'picTitleClose
        '
        Me.picTitleClose.Name = "picTitleClose"
        Me.picTitleClose.Size = New System.Drawing.Size(16, 16)
        '
        'picHelp
        '
        Me.picHelp.Name = "picHelp"
        Me.picHelp.Size = New System.Drawing.Size(16, 16)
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
        'NudMarginBottom
        '
        Me.NudMarginBottom.Name = "NudMarginBottom"
        Me.NudMarginBottom.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ChkMargin
        '
        Me.ChkMargin.Name = "ChkMargin"
        Me.ChkMargin.Text = "Margin"
        Me.ChkMargin.AutoSize = True
        '
        'NudMarginRight
        '
        Me.NudMarginRight.Name = "NudMarginRight"
        Me.NudMarginRight.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'NudMarginTop
        '
        Me.NudMarginTop.Name = "NudMarginTop"
        Me.NudMarginTop.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'NudMarginLeft
        '
        Me.NudMarginLeft.Name = "NudMarginLeft"
        Me.NudMarginLeft.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblBorderStyle
        '
        Me.lblBorderStyle.Name = "lblBorderStyle"
        Me.lblBorderStyle.Text = "Border style"
        Me.lblBorderStyle.AutoSize = True
        '
        'lblBorderColor
        '
        Me.lblBorderColor.Name = "lblBorderColor"
        Me.lblBorderColor.Text = "Border color"
        Me.lblBorderColor.AutoSize = True
        '
        'BorderColorBox
        '
        Me.BorderColorBox.Name = "BorderColorBox"
        Me.BorderColorBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblBorderSize
        '
        Me.lblBorderSize.Name = "lblBorderSize"
        Me.lblBorderSize.Text = "Border size"
        Me.lblBorderSize.AutoSize = True
        '
        'NudBorderSize
        '
        Me.NudBorderSize.Name = "NudBorderSize"
        Me.NudBorderSize.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupBorders
        '
        Me.lblGroupBorders.Name = "lblGroupBorders"
        Me.lblGroupBorders.Text = "Borders"
        Me.lblGroupBorders.AutoSize = True
        '
        'lblGroupMargins
        '
        Me.lblGroupMargins.Name = "lblGroupMargins"
        Me.lblGroupMargins.Text = "Margins"
        Me.lblGroupMargins.AutoSize = True
        '
        'LblTitle
        '
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Text = "Title"
        Me.LblTitle.AutoSize = True
        '
        'LblGroupPreview
        '
        Me.LblGroupPreview.Name = "LblGroupPreview"
        Me.LblGroupPreview.Text = "Preview"
        Me.LblGroupPreview.AutoSize = True
        '
        'PicPreview
        '
        Me.PicPreview.Name = "PicPreview"
        Me.PicPreview.Size = New System.Drawing.Size(16, 16)
        '
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        'ImcBorderStyle
        '
        Me.ImcBorderStyle.Name = "ImcBorderStyle"
        Me.ImcBorderStyle.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'PicBorderWarning
        '
        Me.PicBorderWarning.Name = "PicBorderWarning"
        Me.PicBorderWarning.Size = New System.Drawing.Size(16, 16)
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.NudMarginBottom, 0, 0)
        Me.tlpMain.Controls.Add(Me.lblGroupMargins, 0, 1)
        Me.tlpMain.Controls.Add(Me.ChkMargin, 0, 2)
        Me.tlpMain.Controls.Add(Me.NudMarginRight, 0, 3)
        Me.tlpMain.Controls.Add(Me.NudMarginTop, 0, 4)
        Me.tlpMain.Controls.Add(Me.NudMarginLeft, 0, 5)
        Me.tlpMain.Controls.Add(Me.lblBorderStyle, 0, 6)
        Me.tlpMain.Controls.Add(Me.ImcBorderStyle, 0, 7)
        Me.tlpMain.Controls.Add(Me.lblBorderColor, 0, 8)
        Me.tlpMain.Controls.Add(Me.BorderColorBox, 0, 9)
        Me.tlpMain.Controls.Add(Me.lblBorderSize, 0, 10)
        Me.tlpMain.Controls.Add(Me.NudBorderSize, 0, 11)
        Me.tlpMain.Controls.Add(Me.lblGroupBorders, 0, 12)
        Me.tlpMain.Controls.Add(Me.LblTitle, 0, 13)
        Me.tlpMain.Controls.Add(Me.LblGroupPreview, 0, 14)
        Me.tlpMain.Controls.Add(Me.PicPreview, 0, 15)
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 16)
        Me.tlpMain.Controls.Add(Me.PicBorderWarning, 0, 17)
        '
        'BorderMarginForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 630)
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
