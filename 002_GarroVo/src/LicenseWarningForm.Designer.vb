<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseWarningForm
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents _tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents tlpTop As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents picHelp As System.Windows.Forms.PictureBox
	Friend WithEvents lblTitle As System.Windows.Forms.Label
	Friend lblWarningTitle As System.Windows.Forms.Label
	Friend lblWarning As System.Windows.Forms.Label
	Friend pnlLeft As System.Windows.Forms.Panel
	Friend picWatermark As System.Windows.Forms.PictureBox
	Friend WithEvents _lblBtnRecheck As System.Windows.Forms.Label
	Friend WithEvents _lblBtnDemo As System.Windows.Forms.Label
	Friend WithEvents _lblBtnQuit As System.Windows.Forms.Label
	Friend lblInfoRecheck As System.Windows.Forms.Label
	Friend lblInfoQuit As System.Windows.Forms.Label
	Friend lblInfoDemo As System.Windows.Forms.Label
	Friend WithEvents picIconRecheck As System.Windows.Forms.PictureBox
	Friend WithEvents picIconDemo As System.Windows.Forms.PictureBox
	Friend WithEvents picIconQuit As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblWarningTitle = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me._lblBtnRecheck = New System.Windows.Forms.Label()
        Me._lblBtnDemo = New System.Windows.Forms.Label()
        Me._lblBtnQuit = New System.Windows.Forms.Label()
        Me.lblInfoRecheck = New System.Windows.Forms.Label()
        Me.lblInfoQuit = New System.Windows.Forms.Label()
        Me.lblInfoDemo = New System.Windows.Forms.Label()
        Me.picIconRecheck = New System.Windows.Forms.PictureBox()
        Me.picIconDemo = New System.Windows.Forms.PictureBox()
        Me.picIconQuit = New System.Windows.Forms.PictureBox()
        Me._tlpMain.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpTop
        '
        Me.tlpTop.ColumnCount = 2
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpTop.AutoSize = True
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.Controls.Add(Me.picHelp, 0, 0)
        Me.tlpTop.Controls.Add(Me.lblTitle, 1, 0)
        '
        'picHelp
        '
        Me.picHelp.Name = "picHelp"
        Me.picHelp.Size = New System.Drawing.Size(16, 16)
        '
        'lblTitle
        '
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Text = "Title"
        Me.lblTitle.AutoSize = True
        '
        'lblWarningTitle
        '
        Me.lblWarningTitle.Name = "lblWarningTitle"
        Me.lblWarningTitle.Text = "Warning title"
        Me.lblWarningTitle.AutoSize = True
        '
        'lblWarning
        '
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Text = "Warning"
        Me.lblWarning.AutoSize = True
        '
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        '_lblBtnRecheck
        '
        Me._lblBtnRecheck.Name = "_lblBtnRecheck"
        Me._lblBtnRecheck.Text = "Btn recheck"
        Me._lblBtnRecheck.AutoSize = True
        '
        '_lblBtnDemo
        '
        Me._lblBtnDemo.Name = "_lblBtnDemo"
        Me._lblBtnDemo.Text = "Btn demo"
        Me._lblBtnDemo.AutoSize = True
        '
        '_lblBtnQuit
        '
        Me._lblBtnQuit.Name = "_lblBtnQuit"
        Me._lblBtnQuit.Text = "Btn quit"
        Me._lblBtnQuit.AutoSize = True
        '
        'lblInfoRecheck
        '
        Me.lblInfoRecheck.Name = "lblInfoRecheck"
        Me.lblInfoRecheck.Text = "Info recheck"
        Me.lblInfoRecheck.AutoSize = True
        '
        'lblInfoQuit
        '
        Me.lblInfoQuit.Name = "lblInfoQuit"
        Me.lblInfoQuit.Text = "Info quit"
        Me.lblInfoQuit.AutoSize = True
        '
        'lblInfoDemo
        '
        Me.lblInfoDemo.Name = "lblInfoDemo"
        Me.lblInfoDemo.Text = "Info demo"
        Me.lblInfoDemo.AutoSize = True
        '
        'picIconRecheck
        '
        Me.picIconRecheck.Name = "picIconRecheck"
        Me.picIconRecheck.Size = New System.Drawing.Size(16, 16)
        '
        'picIconDemo
        '
        Me.picIconDemo.Name = "picIconDemo"
        Me.picIconDemo.Size = New System.Drawing.Size(16, 16)
        '
        'picIconQuit
        '
        Me.picIconQuit.Name = "picIconQuit"
        Me.picIconQuit.Size = New System.Drawing.Size(16, 16)
        '
        '_tlpMain
        '
        Me._tlpMain.ColumnCount = 1
        Me._tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me._tlpMain.AutoSize = True
        Me._tlpMain.Name = "_tlpMain"
        Me._tlpMain.AutoScroll = True
        Me._tlpMain.Controls.Add(Me.lblWarningTitle, 0, 0)
        Me._tlpMain.Controls.Add(Me.lblWarning, 0, 1)
        Me._tlpMain.Controls.Add(Me.picWatermark, 0, 2)
        Me._tlpMain.Controls.Add(Me._lblBtnRecheck, 0, 3)
        Me._tlpMain.Controls.Add(Me._lblBtnDemo, 0, 4)
        Me._tlpMain.Controls.Add(Me._lblBtnQuit, 0, 5)
        Me._tlpMain.Controls.Add(Me.lblInfoRecheck, 0, 6)
        Me._tlpMain.Controls.Add(Me.lblInfoQuit, 0, 7)
        Me._tlpMain.Controls.Add(Me.lblInfoDemo, 0, 8)
        Me._tlpMain.Controls.Add(Me.picIconRecheck, 0, 9)
        Me._tlpMain.Controls.Add(Me.picIconDemo, 0, 10)
        Me._tlpMain.Controls.Add(Me.picIconQuit, 0, 11)
        '
        'LicenseWarningForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 450)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.Add(Me._tlpMain)
        Me.Controls.Add(Me.tlpTop)
        Me._tlpMain.ResumeLayout(False)
        Me._tlpMain.PerformLayout()
        Me.tlpTop.ResumeLayout(False)
        Me.tlpTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
