<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents MainWorker As System.ComponentModel.BackgroundWorker

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label

    Friend tlpRegistration As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ProgLabel As System.Windows.Forms.Label
    Friend WithEvents ProgressLabel As System.Windows.Forms.Label
    Friend WithEvents CodeTextBox As CueBannerTextBox
    Friend lblCode As System.Windows.Forms.Label
    Friend WithEvents EmailTextBox As CueBannerTextBox
    Friend lblEmail As System.Windows.Forms.Label
    Friend lblInstructions As System.Windows.Forms.Label

    Friend tlpRegistered As System.Windows.Forms.TableLayoutPanel
    Friend lblRegInstructions As System.Windows.Forms.Label
    Friend picIconReg As PictureBox

    Friend tlpRegUpgrade As System.Windows.Forms.TableLayoutPanel
    Friend lblRegSep1 As System.Windows.Forms.Label
    Friend picRegUpgrade As System.Windows.Forms.PictureBox
    Friend lblRegUpdagradeTitle As System.Windows.Forms.Label
    Friend lblRegUpgradeInfo As System.Windows.Forms.Label
    Friend WithEvents RegUpgradeTextBox As CueBannerTextBox
    Friend WithEvents RegUpgradeLink As System.Windows.Forms.LinkLabel
    Friend WithEvents RegUpgradeLabel As System.Windows.Forms.Label

    Friend tlpRegDeactivate As System.Windows.Forms.TableLayoutPanel
    Friend picRegDeactivate As System.Windows.Forms.PictureBox
    Friend lblRegSep2 As System.Windows.Forms.Label

    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkLabel As System.Windows.Forms.Label
    Friend WithEvents EscLabel As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend WithEvents DeactivateLink As System.Windows.Forms.LinkLabel
    Friend lblRegDeactivateTitle As System.Windows.Forms.Label
    Friend lblRegDeactivateInfo As System.Windows.Forms.Label
    Friend pnlEmail As System.Windows.Forms.Panel
    Friend pnlCode As System.Windows.Forms.Panel
    Friend WithEvents UpgradePanel As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.MainWorker = New System.ComponentModel.BackgroundWorker()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tlpRegistration = New System.Windows.Forms.TableLayoutPanel()
        Me.ProgLabel = New System.Windows.Forms.Label()
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.CodeTextBox = New CueBannerTextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.EmailTextBox = New CueBannerTextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.tlpRegistered = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRegInstructions = New System.Windows.Forms.Label()
        Me.picIconReg = New System.Windows.Forms.PictureBox()
        Me.tlpRegUpgrade = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRegSep1 = New System.Windows.Forms.Label()
        Me.picRegUpgrade = New System.Windows.Forms.PictureBox()
        Me.lblRegUpdagradeTitle = New System.Windows.Forms.Label()
        Me.lblRegUpgradeInfo = New System.Windows.Forms.Label()
        Me.RegUpgradeTextBox = New CueBannerTextBox()
        Me.RegUpgradeLink = New System.Windows.Forms.LinkLabel()
        Me.RegUpgradeLabel = New System.Windows.Forms.Label()
        Me.tlpRegDeactivate = New System.Windows.Forms.TableLayoutPanel()
        Me.picRegDeactivate = New System.Windows.Forms.PictureBox()
        Me.lblRegSep2 = New System.Windows.Forms.Label()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.OkLabel = New System.Windows.Forms.Label()
        Me.EscLabel = New System.Windows.Forms.Label()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.picWatermark = New System.Windows.Forms.PictureBox()
        Me.DeactivateLink = New System.Windows.Forms.LinkLabel()
        Me.lblRegDeactivateTitle = New System.Windows.Forms.Label()
        Me.lblRegDeactivateInfo = New System.Windows.Forms.Label()
        Me.pnlEmail = New System.Windows.Forms.Panel()
        Me.pnlCode = New System.Windows.Forms.Panel()
        Me.UpgradePanel = New System.Windows.Forms.Panel()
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
        Me.tlpBottom.Controls.Add(Me.OkLabel, 0, 0)
        Me.tlpBottom.Controls.Add(Me.EscLabel, 1, 0)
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
        'picIcon
        '
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(16, 16)
        '
        'ProgLabel
        '
        Me.ProgLabel.Name = "ProgLabel"
        Me.ProgLabel.Text = "Prog"
        Me.ProgLabel.AutoSize = True
        '
        'ProgressLabel
        '
        Me.ProgressLabel.Name = "ProgressLabel"
        Me.ProgressLabel.Text = "Progress"
        Me.ProgressLabel.AutoSize = True
        '
        'CodeTextBox
        '
        Me.CodeTextBox.Name = "CodeTextBox"
        Me.CodeTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblCode
        '
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Text = "Code"
        Me.lblCode.AutoSize = True
        '
        'EmailTextBox
        '
        Me.EmailTextBox.Name = "EmailTextBox"
        Me.EmailTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblEmail
        '
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Text = "Email"
        Me.lblEmail.AutoSize = True
        '
        'lblInstructions
        '
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Text = "Instructions"
        Me.lblInstructions.AutoSize = True
        '
        'lblRegInstructions
        '
        Me.lblRegInstructions.Name = "lblRegInstructions"
        Me.lblRegInstructions.Text = "Reg instructions"
        Me.lblRegInstructions.AutoSize = True
        '
        'picIconReg
        '
        Me.picIconReg.Name = "picIconReg"
        Me.picIconReg.Size = New System.Drawing.Size(16, 16)
        '
        'lblRegSep1
        '
        Me.lblRegSep1.Name = "lblRegSep1"
        Me.lblRegSep1.Text = "Reg sep1"
        Me.lblRegSep1.AutoSize = True
        '
        'picRegUpgrade
        '
        Me.picRegUpgrade.Name = "picRegUpgrade"
        Me.picRegUpgrade.Size = New System.Drawing.Size(16, 16)
        '
        'lblRegUpdagradeTitle
        '
        Me.lblRegUpdagradeTitle.Name = "lblRegUpdagradeTitle"
        Me.lblRegUpdagradeTitle.Text = "Reg updagrade title"
        Me.lblRegUpdagradeTitle.AutoSize = True
        '
        'lblRegUpgradeInfo
        '
        Me.lblRegUpgradeInfo.Name = "lblRegUpgradeInfo"
        Me.lblRegUpgradeInfo.Text = "Reg upgrade info"
        Me.lblRegUpgradeInfo.AutoSize = True
        '
        'RegUpgradeTextBox
        '
        Me.RegUpgradeTextBox.Name = "RegUpgradeTextBox"
        Me.RegUpgradeTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'RegUpgradeLink
        '
        Me.RegUpgradeLink.Name = "RegUpgradeLink"
        Me.RegUpgradeLink.Text = "Reg upgrade"
        Me.RegUpgradeLink.AutoSize = True
        '
        'RegUpgradeLabel
        '
        Me.RegUpgradeLabel.Name = "RegUpgradeLabel"
        Me.RegUpgradeLabel.Text = "Reg upgrade"
        Me.RegUpgradeLabel.AutoSize = True
        '
        'picRegDeactivate
        '
        Me.picRegDeactivate.Name = "picRegDeactivate"
        Me.picRegDeactivate.Size = New System.Drawing.Size(16, 16)
        '
        'lblRegSep2
        '
        Me.lblRegSep2.Name = "lblRegSep2"
        Me.lblRegSep2.Text = "Reg sep2"
        Me.lblRegSep2.AutoSize = True
        '
        'picWatermark
        '
        Me.picWatermark.Name = "picWatermark"
        Me.picWatermark.Size = New System.Drawing.Size(16, 16)
        '
        'DeactivateLink
        '
        Me.DeactivateLink.Name = "DeactivateLink"
        Me.DeactivateLink.Text = "Deactivate"
        Me.DeactivateLink.AutoSize = True
        '
        'lblRegDeactivateTitle
        '
        Me.lblRegDeactivateTitle.Name = "lblRegDeactivateTitle"
        Me.lblRegDeactivateTitle.Text = "Reg deactivate title"
        Me.lblRegDeactivateTitle.AutoSize = True
        '
        'lblRegDeactivateInfo
        '
        Me.lblRegDeactivateInfo.Name = "lblRegDeactivateInfo"
        Me.lblRegDeactivateInfo.Text = "Reg deactivate info"
        Me.lblRegDeactivateInfo.AutoSize = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.picIcon, 0, 0)
        Me.tlpMain.Controls.Add(Me.ProgLabel, 0, 1)
        Me.tlpMain.Controls.Add(Me.ProgressLabel, 0, 2)
        Me.tlpMain.Controls.Add(Me.lblCode, 0, 3)
        Me.tlpMain.Controls.Add(Me.CodeTextBox, 0, 4)
        Me.tlpMain.Controls.Add(Me.lblEmail, 0, 5)
        Me.tlpMain.Controls.Add(Me.EmailTextBox, 0, 6)
        Me.tlpMain.Controls.Add(Me.lblInstructions, 0, 7)
        Me.tlpMain.Controls.Add(Me.lblRegInstructions, 0, 8)
        Me.tlpMain.Controls.Add(Me.picIconReg, 0, 9)
        Me.tlpMain.Controls.Add(Me.lblRegSep1, 0, 10)
        Me.tlpMain.Controls.Add(Me.lblRegUpgradeInfo, 0, 11)
        Me.tlpMain.Controls.Add(Me.picRegUpgrade, 0, 12)
        Me.tlpMain.Controls.Add(Me.lblRegUpdagradeTitle, 0, 13)
        Me.tlpMain.Controls.Add(Me.RegUpgradeLabel, 0, 14)
        Me.tlpMain.Controls.Add(Me.RegUpgradeTextBox, 0, 15)
        Me.tlpMain.Controls.Add(Me.RegUpgradeLink, 0, 16)
        Me.tlpMain.Controls.Add(Me.lblRegDeactivateTitle, 0, 17)
        Me.tlpMain.Controls.Add(Me.picRegDeactivate, 0, 18)
        Me.tlpMain.Controls.Add(Me.lblRegSep2, 0, 19)
        Me.tlpMain.Controls.Add(Me.picWatermark, 0, 20)
        Me.tlpMain.Controls.Add(Me.DeactivateLink, 0, 21)
        Me.tlpMain.Controls.Add(Me.lblRegDeactivateInfo, 0, 22)
        '
        'RegistrationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 720)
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
