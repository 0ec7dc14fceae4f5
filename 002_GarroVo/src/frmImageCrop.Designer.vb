<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImageCrop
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

    Friend WithEvents SourcePane As GarroVo.CollapsiblePanel
    Friend WithEvents ZoomTrackBar As GarroVo.AutoScrollTrackBar
    Friend lblZoom As System.Windows.Forms.Label
    Friend WithEvents ZoomInPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ZoomOutPicture As System.Windows.Forms.PictureBox
    Friend WithEvents DestPanel As System.Windows.Forms.Panel
    Friend picDest As System.Windows.Forms.PictureBox
    Friend tlpMain As GarroVo.FocusScrollTableLayoutPanel
    Friend lblDestZoom As System.Windows.Forms.Label
    Friend WithEvents BottomLayout As GarroVo.FocusScrollTableLayoutPanel
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
    Friend tlpZoom As GarroVo.FocusScrollTableLayoutPanel
    Friend tlpTop As GarroVo.FocusScrollTableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
End Class
