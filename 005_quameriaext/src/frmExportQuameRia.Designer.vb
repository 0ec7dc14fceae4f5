<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportQuameRia
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Components IsNot Nothing Then
                Components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private Components As System.ComponentModel.IContainer
    Friend WithEvents llbCredentialsChange As System.Windows.Forms.LinkLabel
    Friend WithEvents bgwMain As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblUploadProgress As System.Windows.Forms.Label
    Friend WithEvents picCampaignCampaignNew As System.Windows.Forms.PictureBox
    Friend WithEvents lblCampaignCampaignNew As System.Windows.Forms.Label
    Friend WithEvents picCampaignCampaignSelect As System.Windows.Forms.PictureBox
    Friend WithEvents lblCampaignCampaignSelect As System.Windows.Forms.Label
    Friend WithEvents picCampaignResponderNew As System.Windows.Forms.PictureBox
    Friend WithEvents lblCampaignResponderNew As System.Windows.Forms.Label
    Friend WithEvents picCampaignResponderSelect As System.Windows.Forms.PictureBox
    Friend WithEvents lblCampaignResponderSelect As System.Windows.Forms.Label
    Friend WithEvents lblNext As msplugin.ExportLabel
    Friend WithEvents lblBack As msplugin.ExportLabel
    Friend WithEvents tlpPositionCampaign As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpCampaignResponderSelect As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpCampaignCampaignSelect As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpCampaignResponderNew As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpCampaignCampaignNew As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picCampaign As System.Windows.Forms.PictureBox
    Friend WithEvents picLogin As System.Windows.Forms.PictureBox
    Friend WithEvents picCredentials As System.Windows.Forms.PictureBox
    Friend WithEvents lblCredentialsProgress As System.Windows.Forms.Label
    Friend WithEvents lblStore As msplugin.ExportLabel
    Friend WithEvents bgwReport As System.ComponentModel.BackgroundWorker
    Friend WithEvents picUpload As System.Windows.Forms.PictureBox
    Friend OverlayPicture As System.Windows.Forms.PictureBox
    Friend LogoPictureBox As System.Windows.Forms.PictureBox
    Friend StatusLabel As System.Windows.Forms.Label
    Friend DescriptionLabel As System.Windows.Forms.Label
    Friend ImageMenu As System.Windows.Forms.ContextMenuStrip
    Friend AutoResponderCampaignMenu As System.Windows.Forms.ContextMenuStrip
    Friend LogoPicture As System.Windows.Forms.PictureBox
    Friend ContentLayout As System.Windows.Forms.TableLayoutPanel
    Friend ButtonLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend ArrowPicture As System.Windows.Forms.PictureBox
    Friend IconPicture As System.Windows.Forms.PictureBox
    Friend InfoLabel As System.Windows.Forms.Label
    Friend ButtonLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpPositionLogin As System.Windows.Forms.TableLayoutPanel
    Friend LoginOptionsPanel As System.Windows.Forms.TableLayoutPanel
    Friend SeparatorPicture As System.Windows.Forms.PictureBox
    Friend CheckboxPanel As System.Windows.Forms.TableLayoutPanel
    Friend UsernameLabel As System.Windows.Forms.Label
    Friend WithEvents llbLoginInfo As System.Windows.Forms.LinkLabel
    Friend PasswordLabel As System.Windows.Forms.Label
    Friend CredentialsPanel As System.Windows.Forms.TableLayoutPanel
    Friend LoginHintLabel As System.Windows.Forms.Label
    Friend WithEvents txtLoginUsername As System.Windows.Forms.TextBox
    Friend ServerLabel As System.Windows.Forms.Label
    Friend WithEvents txtLoginPassword As System.Windows.Forms.TextBox
    Friend RememberCheckBox As System.Windows.Forms.CheckBox
    Friend ButtonsPanel As System.Windows.Forms.TableLayoutPanel
    Friend ErrorLabel As System.Windows.Forms.Label
    Friend WithEvents llbLogin As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLoginProgress As System.Windows.Forms.Label
    Friend WithEvents ttpMain As System.Windows.Forms.ToolTip
    Friend WithEvents bgwThumbs As System.ComponentModel.BackgroundWorker
    Friend WithEvents imlThumbs As System.Windows.Forms.ImageList
    Friend WithEvents lblReportResult As System.Windows.Forms.Label
    Friend WithEvents tlpCompression As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpReportSelect As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPngOptimization As System.Windows.Forms.Label
    Friend WithEvents cboPngOptimization As System.Windows.Forms.ComboBox
    Friend WithEvents picReportIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblJpegCompression As System.Windows.Forms.Label
    Friend WithEvents lblReportJpeg As System.Windows.Forms.Label
    Friend WithEvents lblReportPng As System.Windows.Forms.Label
    Friend WithEvents lblReportRefresh As ClickableLabel
    Friend WithEvents tkbJpgCompression As DoubleBufferedTrackbar
    Friend WithEvents lblReportWeightTitle As System.Windows.Forms.Label
    Friend WithEvents lblReportImagesValue As System.Windows.Forms.Label
    Friend WithEvents lblReportHtmlSizeValue As System.Windows.Forms.Label
    Friend WithEvents lblGroupReportTitle As System.Windows.Forms.Label
    Friend WithEvents lblReportProgress As System.Windows.Forms.Label
    Friend WithEvents picCompression As System.Windows.Forms.PictureBox
    Friend WithEvents lblReportHtmlSize As System.Windows.Forms.Label
    Friend WithEvents lblReportImages As System.Windows.Forms.Label
    Friend WithEvents lblReportTotalSize As System.Windows.Forms.Label
    Friend WithEvents lblGroupOptions As System.Windows.Forms.Label
    Friend WithEvents chkCopyToClipboard As System.Windows.Forms.CheckBox
    Friend WithEvents chkShellTemplate As System.Windows.Forms.CheckBox
    Friend WithEvents lblCheckLinks As ClickableLabel

    Private IsRightToLeftDocument As Boolean
    Private ExportProtocol As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaExportProtocol
    Private _pluginHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Private _selectedCampaign As QuameRiaCampaign
    Private ImageCounters As ExportSizeReport
    Private CurrentRequest As ExportRequest
End Class
