<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileBrowserForm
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

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend WithEvents BottomPanel As System.Windows.Forms.TableLayoutPanel
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend tlpFileName As System.Windows.Forms.TableLayoutPanel
    Friend lblFileName As System.Windows.Forms.Label
    Friend txtFileName As System.Windows.Forms.TextBox
    Friend tspMain As CustomToolStrip
    Friend tspDelete As CustomToolStrip
    Friend WithEvents DeleteButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents WebView As System.Windows.Forms.WebBrowser
    Friend WithEvents MainListView As GarroVo.MelroliaListView
    Friend WithEvents ListWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ThumbsWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents DeleteWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents UploadWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents DownloadWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents WaitPanel As System.Windows.Forms.Panel
    Friend WithEvents WaitLabel As System.Windows.Forms.Label
    Friend WithEvents WaitPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ViewButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SortButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SmallImageList As System.Windows.Forms.ImageList
    Friend WithEvents LargeImageList As System.Windows.Forms.ImageList
    Friend WithEvents ListViewPadding As System.Windows.Forms.Panel
End Class
