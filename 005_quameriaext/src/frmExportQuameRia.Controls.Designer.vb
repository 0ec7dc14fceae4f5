Partial Class frmExportQuameRia
    Inherits System.Windows.Forms.Form

    Friend WithEvents CredentialsChangeLink As System.Windows.Forms.LinkLabel
    Friend WithEvents MainWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents UploadProgressLabel As System.Windows.Forms.Label
    Friend WithEvents CampaignNewPicture As System.Windows.Forms.PictureBox
    Friend WithEvents CampaignNewLabel As System.Windows.Forms.Label
    Friend WithEvents CampaignSelectPicture As System.Windows.Forms.PictureBox
    Friend WithEvents CampaignSelectLabel As System.Windows.Forms.Label
    Friend WithEvents ResponderNewPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ResponderNewLabel As System.Windows.Forms.Label
    Friend WithEvents ResponderSelectPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ResponderSelectLabel As System.Windows.Forms.Label
    Friend WithEvents NextLabel As msplugin.ExportLabel
    Friend WithEvents BackLabel As msplugin.ExportLabel
    Friend WithEvents PositionCampaignPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ResponderSelectPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CampaignSelectPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ResponderNewPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CampaignNewPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CampaignPicture As System.Windows.Forms.PictureBox
    Friend WithEvents LoginPicture As System.Windows.Forms.PictureBox
    Friend WithEvents CredentialsPicture As System.Windows.Forms.PictureBox
    Friend WithEvents CredentialsProgressLabel As System.Windows.Forms.Label
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents SubtitleLabel As System.Windows.Forms.Label
    Friend WithEvents FooterLabel As System.Windows.Forms.Label
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
End Class
