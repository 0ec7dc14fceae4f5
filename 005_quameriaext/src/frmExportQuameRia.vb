' Holds the export form's control fields and its cancel and help behaviour. Cancelling goes
' through one routine, whether it comes from the cancel button or the Escape key: it flags an
' in-progress MainWorker run, asks the worker to stop, and closes the dialog with a Cancel result.
' Help, from the help link or F1, opens a localized page in the browser.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Web
Imports System.Drawing.Imaging
Imports nQuant
Imports Newtonsoft.Json.Linq
Imports msplugin
Imports Svg

Partial Public Class frmExportQuameRia
    Inherits Form
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events, and Friend lets code
    ''' elsewhere in the assembly reach them.
    ''' </summary>
    Friend WithEvents StoreLabel As ExportLabel
    Friend WithEvents ReportWorker As BackgroundWorker
    Friend WithEvents UploadPicture As PictureBox
    Friend WithEvents PositionLoginPanel As TableLayoutPanel
    Friend WithEvents LoginInfoLink As LinkLabel
    Friend WithEvents LoginUsernameBox As TextBox
    Friend WithEvents LoginPasswordBox As TextBox
    Friend WithEvents LoginLink As LinkLabel
    Friend WithEvents LoginProgressLabel As Label
    Friend WithEvents MainToolTip As ToolTip
    Friend WithEvents ThumbsWorker As BackgroundWorker
    Friend WithEvents ThumbsImageList As ImageList
    Friend WithEvents ReportResultLabel As Label
    Friend WithEvents CompressionPanel As TableLayoutPanel
    Friend WithEvents ReportSelectPanel As TableLayoutPanel
    Friend WithEvents PngOptimizationLabel As Label
    Friend WithEvents PngOptimizationCombo As ComboBox
    Friend WithEvents ReportIcon As PictureBox
    Friend WithEvents JpegCompressionLabel As Label
    Friend WithEvents ReportJpegLabel As Label
    Friend WithEvents ReportPngLabel As Label
    Friend WithEvents ReportRefreshLabel As ClickableLabel
    Friend WithEvents JpegCompressionTrackbar As DoubleBufferedTrackbar
    Friend WithEvents ReportWeightTitle As Label
    Friend WithEvents ReportImagesValue As Label
    Friend WithEvents ReportHtmlSizeValue As Label
    Friend WithEvents GroupReportTitle As Label
    Friend WithEvents ReportProgressLabel As Label
    Friend WithEvents CompressionPicture As PictureBox
    Friend WithEvents ReportHtmlSizeLabel As Label
    Friend WithEvents ReportImagesLabel As Label
    Friend WithEvents ReportTotalSizeLabel As Label
    Friend WithEvents GroupOptionsLabel As Label
    Friend WithEvents CopyToClipboardCheck As CheckBox
    Friend WithEvents ShellTemplateCheck As CheckBox
    Friend WithEvents CheckLinksLabel As ClickableLabel

    Private Sub OnCancelButtonClick(sender As Object, e As EventArgs)
        CancelAndClose()
    End Sub

    ''' <summary>
    ''' Called by both the cancel button handler and the Escape key, so the two paths behave the
    ''' same.
    ''' </summary>
    Private Sub CancelAndClose()
        'if the worker is still running, flag the cancellation. Then cancel the worker and close the form
        Dim workerIsBusyWhenClicked = MainWorker.IsBusy
        If workerIsBusyWhenClicked Then
            Me._cancelRequested = True
        End If
        MainWorker.CancelAsync()
        ' Setting DialogResult before Close means a caller using ShowDialog gets Cancel back.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub OnHelpLinkClicked(sender As Object, e As EventArgs)
        OpenHelp()
    End Sub
    Private Sub OpenHelp()
        ' The target comes from a StringTable entry, which BuildLocalizedUrl turns into a
        ' localized address before it opens in the browser.
        ExportHelpers.OpenInBrowser(ExportHelpers.BuildLocalizedUrl(StringTable.wy(13211)))
    End Sub
    Private Sub OnFormKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Only F1 and Escape are acted on; other keys fall through unhandled.
        Select Case e.KeyCode
            Case Keys.F1
                OpenHelp()
            Case Keys.Escape
                CancelAndClose()
        End Select
    End Sub
End Class
