Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TemplateDetailsForm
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

    Friend txtName As System.Windows.Forms.TextBox
    Friend txtDescription As System.Windows.Forms.TextBox
    Friend txtKeyWords As System.Windows.Forms.TextBox
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnEsc As System.Windows.Forms.Button
    Friend cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents PicPreview As System.Windows.Forms.PictureBox
    Friend ofdImage As System.Windows.Forms.OpenFileDialog
    Friend nudSorting As System.Windows.Forms.NumericUpDown
    Friend chkNew As System.Windows.Forms.CheckBox
    Friend dtpDate As System.Windows.Forms.DateTimePicker
    Friend cboVersion As System.Windows.Forms.ComboBox
    Friend WithEvents ChkHighlight As System.Windows.Forms.CheckBox
    Friend WithEvents BtnHighlightReset As System.Windows.Forms.Button
End Class
