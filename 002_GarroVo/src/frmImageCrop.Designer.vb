<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImageCrop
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

    Friend WithEvents SourcePane As GarroVo.CollapsiblePanel
    Friend WithEvents ZoomTrackBar As GarroVo.AutoScrollTrackBar
    Friend lblZoom As System.Windows.Forms.Label
    Friend WithEvents ZoomInPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ZoomOutPicture As System.Windows.Forms.PictureBox
    Friend WithEvents DestPanel As System.Windows.Forms.Panel
    Friend WithEvents picDest As System.Windows.Forms.PictureBox
    Friend tlpMain As GarroVo.FocusScrollTableLayoutPanel
    Friend lblDestZoom As System.Windows.Forms.Label
    Friend WithEvents BottomLayout As GarroVo.FocusScrollTableLayoutPanel
    Friend WithEvents lblOk As System.Windows.Forms.Label
    Friend WithEvents lblEsc As System.Windows.Forms.Label
    Friend tlpZoom As GarroVo.FocusScrollTableLayoutPanel
    Friend tlpTop As GarroVo.FocusScrollTableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SourcePane = New GarroVo.CollapsiblePanel()
        Me.ZoomTrackBar = New GarroVo.AutoScrollTrackBar()
        Me.lblZoom = New System.Windows.Forms.Label()
        Me.ZoomInPicture = New System.Windows.Forms.PictureBox()
        Me.ZoomOutPicture = New System.Windows.Forms.PictureBox()
        Me.DestPanel = New System.Windows.Forms.Panel()
        Me.picDest = New System.Windows.Forms.PictureBox()
        Me.tlpMain = New GarroVo.FocusScrollTableLayoutPanel()
        Me.lblDestZoom = New System.Windows.Forms.Label()
        Me.BottomLayout = New GarroVo.FocusScrollTableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.tlpZoom = New GarroVo.FocusScrollTableLayoutPanel()
        Me.tlpTop = New GarroVo.FocusScrollTableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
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
        'SourcePane
        '
        Me.SourcePane.Name = "SourcePane"
        Me.SourcePane.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ZoomTrackBar
        '
        Me.ZoomTrackBar.Name = "ZoomTrackBar"
        Me.ZoomTrackBar.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblZoom
        '
        Me.lblZoom.Name = "lblZoom"
        Me.lblZoom.Text = "Zoom"
        Me.lblZoom.AutoSize = True
        '
        'ZoomInPicture
        '
        Me.ZoomInPicture.Name = "ZoomInPicture"
        Me.ZoomInPicture.Size = New System.Drawing.Size(16, 16)
        '
        'ZoomOutPicture
        '
        Me.ZoomOutPicture.Name = "ZoomOutPicture"
        Me.ZoomOutPicture.Size = New System.Drawing.Size(16, 16)
        '
        'picDest
        '
        Me.picDest.Name = "picDest"
        Me.picDest.Size = New System.Drawing.Size(16, 16)
        '
        'lblDestZoom
        '
        Me.lblDestZoom.Name = "lblDestZoom"
        Me.lblDestZoom.Text = "Dest zoom"
        Me.lblDestZoom.AutoSize = True
        '
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.SourcePane, 0, 0)
        Me.tlpMain.Controls.Add(Me.lblZoom, 0, 1)
        Me.tlpMain.Controls.Add(Me.ZoomTrackBar, 0, 2)
        Me.tlpMain.Controls.Add(Me.ZoomInPicture, 0, 3)
        Me.tlpMain.Controls.Add(Me.ZoomOutPicture, 0, 4)
        Me.tlpMain.Controls.Add(Me.lblDestZoom, 0, 5)
        Me.tlpMain.Controls.Add(Me.picDest, 0, 6)
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 7)
        '
        'frmImageCrop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 330)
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
