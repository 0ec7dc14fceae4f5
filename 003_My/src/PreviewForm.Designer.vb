<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PreviewForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PreviewForm))
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.ToggleViewButton = New System.Windows.Forms.PictureBox
        Me.ToggleColorButton = New System.Windows.Forms.PictureBox
        Me.picWatermark = New System.Windows.Forms.PictureBox
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel
        Me.HelpButton = New System.Windows.Forms.PictureBox
        Me.picTitleClose = New System.Windows.Forms.PictureBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlCont = New System.Windows.Forms.Panel
        Me.lblWait = New System.Windows.Forms.Label
        Me.MainBrowser = New System.Windows.Forms.WebBrowser
        Me.WaitTimer = New System.Windows.Forms.Timer(Me.components)
        Me.tmrReady = New System.Windows.Forms.Timer(Me.components)
        Me.tlpMain.SuspendLayout()
        Me.pnlLeft.SuspendLayout()
        CType(Me.ToggleViewButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToggleColorButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWatermark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpTop.SuspendLayout()
        CType(Me.HelpButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTitleClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        Me.pnlCont.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 2
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Controls.Add(Me.pnlLeft, 0, 1)
        Me.tlpMain.Controls.Add(Me.tlpTop, 0, 0)
        Me.tlpMain.Controls.Add(Me.pnlMain, 1, 1)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 2
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.Size = New System.Drawing.Size(454, 588)
        Me.tlpMain.TabIndex = 0
        '
        'pnlLeft
        '
        Me.pnlLeft.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlLeft.Controls.Add(Me.ToggleViewButton)
        Me.pnlLeft.Controls.Add(Me.ToggleColorButton)
        Me.pnlLeft.Controls.Add(Me.picWatermark)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLeft.Location = New System.Drawing.Point(0, 20)
        Me.pnlLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(100, 568)
        Me.pnlLeft.TabIndex = 61
        '
        'ToggleViewButton
        '
        Me.ToggleViewButton.BackColor = System.Drawing.Color.Transparent
        Me.ToggleViewButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToggleViewButton.Location = New System.Drawing.Point(12, 141)
        Me.ToggleViewButton.Name = "picToggleView"
        Me.ToggleViewButton.Size = New System.Drawing.Size(100, 31)
        Me.ToggleViewButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ToggleViewButton.TabIndex = 3
        Me.ToggleViewButton.TabStop = False
        Me.ToggleViewButton.Visible = False
        '
        'ToggleColorButton
        '
        Me.ToggleColorButton.BackColor = System.Drawing.Color.Transparent
        Me.ToggleColorButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToggleColorButton.Location = New System.Drawing.Point(12, 104)
        Me.ToggleColorButton.Name = "picToggleColor"
        Me.ToggleColorButton.Size = New System.Drawing.Size(100, 31)
        Me.ToggleColorButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ToggleColorButton.TabIndex = 2
        Me.ToggleColorButton.TabStop = False
        '
        'picWatermark
        '
        Me.picWatermark.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picWatermark.Location = New System.Drawing.Point(0, 310)
        Me.picWatermark.Margin = New System.Windows.Forms.Padding(0)
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(100, 258)
        Me.picWatermark.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picWatermark.TabIndex = 0
        Me.picWatermark.TabStop = False
        '
        'tlpTop
        '
        Me.tlpTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.tlpTop.ColumnCount = 3
        Me.tlpMain.SetColumnSpan(Me.tlpTop, 2)
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.tlpTop.Controls.Add(Me.HelpButton, 0, 0)
        Me.tlpTop.Controls.Add(Me.picTitleClose, 2, 0)
        Me.tlpTop.Controls.Add(Me.lblTitle, 0, 0)
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTop.Location = New System.Drawing.Point(0, 0)
        Me.tlpTop.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.RowCount = 1
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tlpTop.Size = New System.Drawing.Size(454, 20)
        Me.tlpTop.TabIndex = 59
        '
        'HelpButton
        '
        Me.HelpButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelpButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpButton.Image = CType(resources.GetObject("picHelpCenter.Image"), System.Drawing.Image)
        Me.HelpButton.Location = New System.Drawing.Point(374, 0)
        Me.HelpButton.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.HelpButton.Name = "picHelpCenter"
        Me.HelpButton.Size = New System.Drawing.Size(20, 20)
        Me.HelpButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.HelpButton.TabIndex = 4
        Me.HelpButton.TabStop = False
        '
        'picTitleClose
        '
        Me.picTitleClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picTitleClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picTitleClose.Image = CType(resources.GetObject("picTitleClose.Image"), System.Drawing.Image)
        Me.picTitleClose.Location = New System.Drawing.Point(402, 0)
        Me.picTitleClose.Margin = New System.Windows.Forms.Padding(0, 0, 12, 0)
        Me.picTitleClose.Name = "picTitleClose"
        Me.picTitleClose.Size = New System.Drawing.Size(40, 20)
        Me.picTitleClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picTitleClose.TabIndex = 2
        Me.picTitleClose.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(374, 20)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Smart Preview"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTitle.UseMnemonic = False
        '
        'pnlMain
        '
        Me.pnlMain.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlMain.Controls.Add(Me.pnlCont)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(100, 20)
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(354, 568)
        Me.pnlMain.TabIndex = 60
        '
        'pnlCont
        '
        Me.pnlCont.Controls.Add(Me.lblWait)
        Me.pnlCont.Controls.Add(Me.MainBrowser)
        Me.pnlCont.Location = New System.Drawing.Point(102, 104)
        Me.pnlCont.Name = "pnlCont"
        Me.pnlCont.Size = New System.Drawing.Size(200, 127)
        Me.pnlCont.TabIndex = 1
        '
        'lblWait
        '
        Me.lblWait.AutoSize = True
        Me.lblWait.Font = New System.Drawing.Font("Open Sans", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWait.Location = New System.Drawing.Point(22, 13)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(101, 16)
        Me.lblWait.TabIndex = 1
        Me.lblWait.Text = "Loading"
        '
        'MainBrowser
        '
        Me.MainBrowser.AllowWebBrowserDrop = False
        Me.MainBrowser.Dock = System.Windows.Forms.DockStyle.Left
        Me.MainBrowser.IsWebBrowserContextMenuEnabled = False
        Me.MainBrowser.Location = New System.Drawing.Point(0, 0)
        Me.MainBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.MainBrowser.Name = "webMain"
        Me.MainBrowser.ScriptErrorsSuppressed = True
        Me.MainBrowser.Size = New System.Drawing.Size(167, 127)
        Me.MainBrowser.TabIndex = 0
        Me.MainBrowser.Visible = False
        Me.MainBrowser.WebBrowserShortcutsEnabled = False
        '
        'WaitTimer
        '
        Me.WaitTimer.Enabled = True
        Me.WaitTimer.Interval = 300
        '
        'tmrReady
        '
        Me.tmrReady.Enabled = True
        Me.tmrReady.Interval = 100
        '
        'PreviewForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(454, 588)
        Me.Controls.Add(Me.tlpMain)
        Me.Font = New System.Drawing.Font("Open Sans", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Smart Preview"
        Me.tlpMain.ResumeLayout(False)
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlLeft.PerformLayout()
        CType(Me.ToggleViewButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToggleColorButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWatermark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpTop.ResumeLayout(False)
        Me.tlpTop.PerformLayout()
        CType(Me.HelpButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTitleClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlCont.ResumeLayout(False)
        Me.pnlCont.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend pnlMain As System.Windows.Forms.Panel
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend WithEvents MainBrowser As System.Windows.Forms.WebBrowser
    Friend pnlCont As System.Windows.Forms.Panel
    Friend lblWait As System.Windows.Forms.Label
    Friend WithEvents WaitTimer As System.Windows.Forms.Timer
    Friend WithEvents tmrReady As System.Windows.Forms.Timer
    Friend WithEvents ToggleColorButton As System.Windows.Forms.PictureBox
    Friend WithEvents ToggleViewButton As System.Windows.Forms.PictureBox
    Friend WithEvents HelpButton As System.Windows.Forms.PictureBox
End Class
