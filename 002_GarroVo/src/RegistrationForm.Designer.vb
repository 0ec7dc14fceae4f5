<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents MainWorker As System.ComponentModel.BackgroundWorker

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label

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
End Class
