<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StyleEditorForm3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	Friend WithEvents MainPanel As System.Windows.Forms.Panel
	Friend WithEvents AddButton As System.Windows.Forms.Button
	Friend ttpMain As System.Windows.Forms.ToolTip
	Friend WithEvents UpButton As System.Windows.Forms.Button
	Friend WithEvents DownButton As System.Windows.Forms.Button
	Friend WithEvents DeleteButton As System.Windows.Forms.Button
	Friend WithEvents ManageDeleteButton As System.Windows.Forms.Button
	Friend WithEvents ManageAddButton As System.Windows.Forms.Button
	Friend WithEvents ManageModifyButton As System.Windows.Forms.Button
	Friend pnlLeft As Windows.Forms.Panel
	Friend tlpMain As Windows.Forms.TableLayoutPanel
	Friend tlpTop As Windows.Forms.TableLayoutPanel
	Friend picHelp As Windows.Forms.PictureBox
	Friend WithEvents picTitleClose As Windows.Forms.PictureBox
	Friend lblTitle As Windows.Forms.Label
	Friend picWatermark As Windows.Forms.PictureBox
	Friend tlpBottom As Windows.Forms.TableLayoutPanel
	Friend WithEvents lblOk As Windows.Forms.Label
	Friend WithEvents lblEsc As Windows.Forms.Label
	Friend WithEvents ManageDuplicateButton As Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.ttpMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.UpButton = New System.Windows.Forms.Button()
        Me.DownButton = New System.Windows.Forms.Button()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.ManageDeleteButton = New System.Windows.Forms.Button()
        Me.ManageAddButton = New System.Windows.Forms.Button()
        Me.ManageModifyButton = New System.Windows.Forms.Button()
        Me.pnlLeft = New Windows.Forms.Panel()
        Me.tlpMain = New Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New Windows.Forms.TableLayoutPanel()
        Me.picHelp = New Windows.Forms.PictureBox()
        Me.picTitleClose = New Windows.Forms.PictureBox()
        Me.lblTitle = New Windows.Forms.Label()
        Me.picWatermark = New Windows.Forms.PictureBox()
        Me.tlpBottom = New Windows.Forms.TableLayoutPanel()
        Me.lblOk = New Windows.Forms.Label()
        Me.lblEsc = New Windows.Forms.Label()
        Me.ManageDuplicateButton = New Windows.Forms.Button()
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
        'AddButton
        '
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'UpButton
        '
        Me.UpButton.Name = "UpButton"
        Me.UpButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'DownButton
        '
        Me.DownButton.Name = "DownButton"
        Me.DownButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'DeleteButton
        '
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ManageDeleteButton
        '
        Me.ManageDeleteButton.Name = "ManageDeleteButton"
        Me.ManageDeleteButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ManageAddButton
        '
        Me.ManageAddButton.Name = "ManageAddButton"
        Me.ManageAddButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ManageModifyButton
        '
        Me.ManageModifyButton.Name = "ManageModifyButton"
        Me.ManageModifyButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        'ManageDuplicateButton
        '
        Me.ManageDuplicateButton.Name = "ManageDuplicateButton"
        Me.ManageDuplicateButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.AddButton, 0, 0)
        Me.tlpMain.Controls.Add(Me.UpButton, 0, 1)
        Me.tlpMain.Controls.Add(Me.DownButton, 0, 2)
        Me.tlpMain.Controls.Add(Me.DeleteButton, 0, 3)
        Me.tlpMain.Controls.Add(Me.ManageDeleteButton, 0, 4)
        Me.tlpMain.Controls.Add(Me.ManageAddButton, 0, 5)
        Me.tlpMain.Controls.Add(Me.ManageModifyButton, 0, 6)
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 7)
        Me.tlpMain.Controls.Add(Me.ManageDuplicateButton, 0, 8)
        '
        'StyleEditorForm3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 360)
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
