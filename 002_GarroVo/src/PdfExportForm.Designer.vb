<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PdfExportForm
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
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend sfdSave As System.Windows.Forms.SaveFileDialog
    Friend lblGroupStandard As System.Windows.Forms.Label
    Friend lblGroupSecurity As System.Windows.Forms.Label
    Friend lblPageSize As System.Windows.Forms.Label
    Friend cboPageSize As System.Windows.Forms.ComboBox
    Friend lblPassConfirm As System.Windows.Forms.Label
    Friend chkFontEmbedding As System.Windows.Forms.CheckBox
    Friend chkAllowCopy As System.Windows.Forms.CheckBox
    Friend chkAllowEdit As System.Windows.Forms.CheckBox
    Friend chkAllowPrinting As System.Windows.Forms.CheckBox
    Friend txtPassConfirm As System.Windows.Forms.TextBox
    Friend WithEvents PassProtectCheck As System.Windows.Forms.CheckBox
    Friend lblPassword As System.Windows.Forms.Label
    Friend txtPassword As System.Windows.Forms.TextBox
    Friend cboOrientation As System.Windows.Forms.ComboBox
    Friend lblOrientation As System.Windows.Forms.Label
    Friend chkOpenFile As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressLabel As System.Windows.Forms.Label
    Friend WithEvents GroupOptionsLabel As System.Windows.Forms.Label
    Friend WithEvents CheckLinksLabel As PlainColorLabel
    Friend WithEvents MainToolTip As System.Windows.Forms.ToolTip
End Class
