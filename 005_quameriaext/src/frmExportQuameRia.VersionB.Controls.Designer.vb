Partial Class frmExportQuameRia
    Inherits System.Windows.Forms.Form

    Friend WithEvents HelpLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents ExportWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents BannerLabel As System.Windows.Forms.Label
    Friend WithEvents ThumbnailPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents IconPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents PreviewPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SubtitleLabel As System.Windows.Forms.Label
    Friend WithEvents ClosePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents FooterLabel As System.Windows.Forms.Label
    Friend WithEvents SiteExportLabel As msplugin.ExportLabel
    Friend WithEvents CredentialsExportLabel As msplugin.ExportLabel
    Friend WithEvents TopPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MiddlePanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BottomPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ContentPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ActionPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents StepPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents NextPictureBox As PictureBox
    Friend WithEvents BackPictureBox As PictureBox
    Friend WithEvents ProgressLabel As Label
    Friend WithEvents ExportStatusLabel As msplugin.ExportLabel
    Friend WithEvents RefreshWorker As System.ComponentModel.BackgroundWorker
End Class
