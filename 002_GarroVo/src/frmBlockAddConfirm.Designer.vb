<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBlockAddConfirm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend lblInfo As System.Windows.Forms.Label
    Friend WithEvents NoResizePanel As FocusScrollTableLayoutPanel
    Friend WithEvents NoResizeIcon As System.Windows.Forms.PictureBox
    Friend WithEvents NoResizeTitle As System.Windows.Forms.Label
    Friend WithEvents NoResizeDescription As System.Windows.Forms.Label
    Friend WithEvents ResizePanel As FocusScrollTableLayoutPanel
    Friend WithEvents ResizeIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ResizeTitle As System.Windows.Forms.Label
    Friend WithEvents ResizeDescription As System.Windows.Forms.Label
    Friend WithEvents BottomPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkLabel As System.Windows.Forms.Label
    Friend WithEvents EscLabel As System.Windows.Forms.Label
    Friend WithEvents UndoPanel As FocusScrollTableLayoutPanel
    Friend WithEvents UndoIcon As System.Windows.Forms.PictureBox
    Friend WithEvents UndoTitle As System.Windows.Forms.Label
    Friend WithEvents UndoDescription As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.NoResizePanel = New FocusScrollTableLayoutPanel()
        Me.NoResizeIcon = New System.Windows.Forms.PictureBox()
        Me.NoResizeTitle = New System.Windows.Forms.Label()
        Me.NoResizeDescription = New System.Windows.Forms.Label()
        Me.ResizePanel = New FocusScrollTableLayoutPanel()
        Me.ResizeIcon = New System.Windows.Forms.PictureBox()
        Me.ResizeTitle = New System.Windows.Forms.Label()
        Me.ResizeDescription = New System.Windows.Forms.Label()
        Me.BottomPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.OkLabel = New System.Windows.Forms.Label()
        Me.EscLabel = New System.Windows.Forms.Label()
        Me.UndoPanel = New FocusScrollTableLayoutPanel()
        Me.UndoIcon = New System.Windows.Forms.PictureBox()
        Me.UndoTitle = New System.Windows.Forms.Label()
        Me.UndoDescription = New System.Windows.Forms.Label()
        Me.tlpMain.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.BottomPanel.SuspendLayout()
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
        'BottomPanel
        '
        Me.BottomPanel.ColumnCount = 2
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.AutoSize = True
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Controls.Add(Me.OkLabel, 0, 0)
        Me.BottomPanel.Controls.Add(Me.EscLabel, 1, 0)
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
        'OkLabel
        '
        Me.OkLabel.Name = "OkLabel"
        Me.OkLabel.AutoSize = True
        Me.OkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OkLabel.Text = "OK"
        '
        'EscLabel
        '
        Me.EscLabel.Name = "EscLabel"
        Me.EscLabel.AutoSize = True
        Me.EscLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EscLabel.Text = "Cancel"
        '
        'lblInfo
        '
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Text = "Info"
        Me.lblInfo.AutoSize = True
        '
        'NoResizeIcon
        '
        Me.NoResizeIcon.Name = "NoResizeIcon"
        Me.NoResizeIcon.Size = New System.Drawing.Size(16, 16)
        '
        'NoResizeTitle
        '
        Me.NoResizeTitle.Name = "NoResizeTitle"
        Me.NoResizeTitle.Text = "No resize title"
        Me.NoResizeTitle.AutoSize = True
        '
        'NoResizeDescription
        '
        Me.NoResizeDescription.Name = "NoResizeDescription"
        Me.NoResizeDescription.Text = "No resize description"
        Me.NoResizeDescription.AutoSize = True
        '
        'ResizeIcon
        '
        Me.ResizeIcon.Name = "ResizeIcon"
        Me.ResizeIcon.Size = New System.Drawing.Size(16, 16)
        '
        'ResizeTitle
        '
        Me.ResizeTitle.Name = "ResizeTitle"
        Me.ResizeTitle.Text = "Resize title"
        Me.ResizeTitle.AutoSize = True
        '
        'ResizeDescription
        '
        Me.ResizeDescription.Name = "ResizeDescription"
        Me.ResizeDescription.Text = "Resize description"
        Me.ResizeDescription.AutoSize = True
        '
        'UndoIcon
        '
        Me.UndoIcon.Name = "UndoIcon"
        Me.UndoIcon.Size = New System.Drawing.Size(16, 16)
        '
        'UndoTitle
        '
        Me.UndoTitle.Name = "UndoTitle"
        Me.UndoTitle.Text = "Undo title"
        Me.UndoTitle.AutoSize = True
        '
        'UndoDescription
        '
        Me.UndoDescription.Name = "UndoDescription"
        Me.UndoDescription.Text = "Undo description"
        Me.UndoDescription.AutoSize = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.lblInfo, 0, 0)
        Me.tlpMain.Controls.Add(Me.NoResizeIcon, 0, 1)
        Me.tlpMain.Controls.Add(Me.NoResizeTitle, 0, 2)
        Me.tlpMain.Controls.Add(Me.NoResizeDescription, 0, 3)
        Me.tlpMain.Controls.Add(Me.ResizeIcon, 0, 4)
        Me.tlpMain.Controls.Add(Me.ResizeTitle, 0, 5)
        Me.tlpMain.Controls.Add(Me.ResizeDescription, 0, 6)
        Me.tlpMain.Controls.Add(Me.UndoIcon, 0, 7)
        Me.tlpMain.Controls.Add(Me.UndoTitle, 0, 8)
        Me.tlpMain.Controls.Add(Me.UndoDescription, 0, 9)
        '
        'frmBlockAddConfirm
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
        Me.Controls.Add(Me.BottomPanel)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpTop.ResumeLayout(False)
        Me.tlpTop.PerformLayout()
        Me.BottomPanel.ResumeLayout(False)
        Me.BottomPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
