Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BorderMarginForm
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents NudMarginBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents ChkMargin As System.Windows.Forms.CheckBox
    Friend WithEvents NudMarginRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents NudMarginTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents NudMarginLeft As System.Windows.Forms.NumericUpDown
    Friend lblBorderStyle As System.Windows.Forms.Label
    Friend lblBorderColor As System.Windows.Forms.Label
    Friend WithEvents BorderColorBox As ColorPalettePicker
    Friend lblBorderSize As System.Windows.Forms.Label
    Friend WithEvents NudBorderSize As System.Windows.Forms.NumericUpDown
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
    Friend lblGroupBorders As System.Windows.Forms.Label
    Friend lblGroupMargins As System.Windows.Forms.Label
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents LblGroupPreview As System.Windows.Forms.Label
    Friend WithEvents PicPreview As System.Windows.Forms.PictureBox
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PnlMargins As System.Windows.Forms.Panel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ImcBorderStyle As FontListComboBox
    Friend WithEvents TlpBordes As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PicBorderWarning As System.Windows.Forms.PictureBox
End Class
