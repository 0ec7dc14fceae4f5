<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BlockPropertiesForm
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents lblOk As System.Windows.Forms.Label
	Friend WithEvents lblEsc As System.Windows.Forms.Label
	Friend tlpTop As System.Windows.Forms.TableLayoutPanel
	Friend picHelp As System.Windows.Forms.PictureBox
	Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
	Friend lblTitle As System.Windows.Forms.Label
	Friend pnlLeft As System.Windows.Forms.Panel
	Friend picWatermark As System.Windows.Forms.PictureBox
	Friend lblCategory As System.Windows.Forms.Label
	Friend lblDescription As System.Windows.Forms.Label
	Friend WithEvents _cboCategory As CueBannerComboBox
	Friend WithEvents _ttpMain As System.Windows.Forms.ToolTip
	Friend lblGroupProps As System.Windows.Forms.Label
	Friend picPreview As System.Windows.Forms.PictureBox
	Friend lblGroupPreview As System.Windows.Forms.Label
	Friend WithEvents _txtDescription As CueBannerTextBox
	Friend WithEvents _llbDelete As System.Windows.Forms.LinkLabel
	Friend WithEvents _picAdd As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me._cboCategory = New CueBannerComboBox()
        Me._ttpMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblGroupProps = New System.Windows.Forms.Label()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.lblGroupPreview = New System.Windows.Forms.Label()
        Me._txtDescription = New CueBannerTextBox()
        Me._llbDelete = New System.Windows.Forms.LinkLabel()
        Me._picAdd = New System.Windows.Forms.PictureBox()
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
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        'lblCategory
        '
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Text = "Category"
        Me.lblCategory.AutoSize = True
        '
        'lblDescription
        '
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Text = "Description"
        Me.lblDescription.AutoSize = True
        '
        '_cboCategory
        '
        Me._cboCategory.Name = "_cboCategory"
        Me._cboCategory.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupProps
        '
        Me.lblGroupProps.Name = "lblGroupProps"
        Me.lblGroupProps.Text = "Props"
        Me.lblGroupProps.AutoSize = True
        '
        'picPreview
        '
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(16, 16)
        '
        'lblGroupPreview
        '
        Me.lblGroupPreview.Name = "lblGroupPreview"
        Me.lblGroupPreview.Text = "Preview"
        Me.lblGroupPreview.AutoSize = True
        '
        '_txtDescription
        '
        Me._txtDescription.Name = "_txtDescription"
        Me._txtDescription.Dock = System.Windows.Forms.DockStyle.Fill
        '
        '_llbDelete
        '
        Me._llbDelete.Name = "_llbDelete"
        Me._llbDelete.Text = "Delete"
        Me._llbDelete.AutoSize = True
        '
        '_picAdd
        '
        Me._picAdd.Name = "_picAdd"
        Me._picAdd.Size = New System.Drawing.Size(16, 16)
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 0)
        Me.tlpMain.Controls.Add(Me.lblCategory, 0, 1)
        Me.tlpMain.Controls.Add(Me._cboCategory, 0, 2)
        Me.tlpMain.Controls.Add(Me.lblDescription, 0, 3)
        Me.tlpMain.Controls.Add(Me._txtDescription, 0, 4)
        Me.tlpMain.Controls.Add(Me.lblGroupProps, 0, 5)
        Me.tlpMain.Controls.Add(Me.lblGroupPreview, 0, 6)
        Me.tlpMain.Controls.Add(Me.picPreview, 0, 7)
        Me.tlpMain.Controls.Add(Me._llbDelete, 0, 8)
        Me.tlpMain.Controls.Add(Me._picAdd, 0, 9)
        '
        'BlockPropertiesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 390)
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
