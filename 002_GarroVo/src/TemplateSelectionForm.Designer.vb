<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TemplateSelectionForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblEsc As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend WithEvents PreviewPanel As AutoScrollPanel
    Friend WithEvents MainToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents TeamContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargeLeftPicture As System.Windows.Forms.PictureBox
    Friend WithEvents LargeRightPicture As System.Windows.Forms.PictureBox
    Friend WithEvents LargeClosePicture As System.Windows.Forms.PictureBox
    Friend WithEvents LargeSelectPicture As System.Windows.Forms.PictureBox
    Friend WithEvents SyncLabel As System.Windows.Forms.Label
    Friend WithEvents SyncWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents SubscriptionWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents OverwriteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WaitPicture As System.Windows.Forms.PictureBox
    Friend WithEvents CategoriesComboBox As BlockComboBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MainLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me.PreviewPanel = New AutoScrollPanel()
        Me.MainToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TeamContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LargeLeftPicture = New System.Windows.Forms.PictureBox()
        Me.LargeRightPicture = New System.Windows.Forms.PictureBox()
        Me.LargeClosePicture = New System.Windows.Forms.PictureBox()
        Me.LargeSelectPicture = New System.Windows.Forms.PictureBox()
        Me.SyncLabel = New System.Windows.Forms.Label()
        Me.SyncWorker = New System.ComponentModel.BackgroundWorker()
        Me.SubscriptionWorker = New System.ComponentModel.BackgroundWorker()
        Me.OverwriteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WaitPicture = New System.Windows.Forms.PictureBox()
        Me.CategoriesComboBox = New BlockComboBox()
        Me.MainLayoutPanel.SuspendLayout()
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
        Me.tlpBottom.ColumnCount = 1
        Me.tlpBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpBottom.AutoSize = True
        Me.tlpBottom.Name = "tlpBottom"
        Me.tlpBottom.Controls.Add(Me.lblEsc, 0, 0)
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
        'LargeLeftPicture
        '
        Me.LargeLeftPicture.Name = "LargeLeftPicture"
        Me.LargeLeftPicture.Size = New System.Drawing.Size(16, 16)
        '
        'LargeRightPicture
        '
        Me.LargeRightPicture.Name = "LargeRightPicture"
        Me.LargeRightPicture.Size = New System.Drawing.Size(16, 16)
        '
        'LargeClosePicture
        '
        Me.LargeClosePicture.Name = "LargeClosePicture"
        Me.LargeClosePicture.Size = New System.Drawing.Size(16, 16)
        '
        'LargeSelectPicture
        '
        Me.LargeSelectPicture.Name = "LargeSelectPicture"
        Me.LargeSelectPicture.Size = New System.Drawing.Size(16, 16)
        '
        'SyncLabel
        '
        Me.SyncLabel.Name = "SyncLabel"
        Me.SyncLabel.Text = "Sync"
        Me.SyncLabel.AutoSize = True
        '
        'WaitPicture
        '
        Me.WaitPicture.Name = "WaitPicture"
        Me.WaitPicture.Size = New System.Drawing.Size(16, 16)
        '
        'CategoriesComboBox
        '
        Me.CategoriesComboBox.Name = "CategoriesComboBox"
        Me.CategoriesComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'MainLayoutPanel
        '
        Me.MainLayoutPanel.ColumnCount = 1
        Me.MainLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayoutPanel.AutoSize = True
        Me.MainLayoutPanel.Name = "MainLayoutPanel"
        Me.MainLayoutPanel.AutoScroll = True
        Me.MainLayoutPanel.Controls.Add(Me.picWatermark, 0, 0)
        Me.MainLayoutPanel.Controls.Add(Me.LargeLeftPicture, 0, 1)
        Me.MainLayoutPanel.Controls.Add(Me.LargeRightPicture, 0, 2)
        Me.MainLayoutPanel.Controls.Add(Me.LargeClosePicture, 0, 3)
        Me.MainLayoutPanel.Controls.Add(Me.LargeSelectPicture, 0, 4)
        Me.MainLayoutPanel.Controls.Add(Me.SyncLabel, 0, 5)
        Me.MainLayoutPanel.Controls.Add(Me.WaitPicture, 0, 6)
        Me.MainLayoutPanel.Controls.Add(Me.CategoriesComboBox, 0, 7)
        '
        'TemplateSelectionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 330)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.Add(Me.MainLayoutPanel)
        Me.Controls.Add(Me.tlpTop)
        Me.Controls.Add(Me.tlpBottom)
        Me.MainLayoutPanel.ResumeLayout(False)
        Me.MainLayoutPanel.PerformLayout()
        Me.tlpTop.ResumeLayout(False)
        Me.tlpTop.PerformLayout()
        Me.tlpBottom.ResumeLayout(False)
        Me.tlpBottom.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
