<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TemplateSelectionForm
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

    Friend WithEvents MainLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend lblEsc As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend WithEvents PreviewPanel As AutoScrollPanel
    Friend WithEvents MainToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents TeamContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargeLeftPicture As System.Windows.Forms.PictureBox
    Friend WithEvents LargeRightPicture As System.Windows.Forms.PictureBox
    Friend WithEvents LargeClosePicture As System.Windows.Forms.PictureBox
    Friend WithEvents LargeSelectPicture As System.Windows.Forms.PictureBox
    Friend WithEvents SyncLabel As System.Windows.Forms.Label
    Friend WithEvents SyncWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents SubscriptionWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents OverwriteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WaitPicture As System.Windows.Forms.PictureBox
    Friend WithEvents CategoriesComboBox As BlockComboBox
End Class
