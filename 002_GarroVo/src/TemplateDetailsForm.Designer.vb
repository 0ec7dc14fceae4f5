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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.txtKeyWords = New System.Windows.Forms.TextBox()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.BtnEsc = New System.Windows.Forms.Button()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.PicPreview = New System.Windows.Forms.PictureBox()
        Me.ofdImage = New System.Windows.Forms.OpenFileDialog()
        Me.nudSorting = New System.Windows.Forms.NumericUpDown()
        Me.chkNew = New System.Windows.Forms.CheckBox()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.cboVersion = New System.Windows.Forms.ComboBox()
        Me.ChkHighlight = New System.Windows.Forms.CheckBox()
        Me.BtnHighlightReset = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtName
        '
        Me.txtName.Name = "txtName"
        Me.txtName.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'txtDescription
        '
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'txtKeyWords
        '
        Me.txtKeyWords.Name = "txtKeyWords"
        Me.txtKeyWords.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BtnSave
        '
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BtnEsc
        '
        Me.BtnEsc.Name = "BtnEsc"
        Me.BtnEsc.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'cboCategory
        '
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'PicPreview
        '
        Me.PicPreview.Name = "PicPreview"
        Me.PicPreview.Size = New System.Drawing.Size(16, 16)
        '
        'nudSorting
        '
        Me.nudSorting.Name = "nudSorting"
        Me.nudSorting.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'chkNew
        '
        Me.chkNew.Name = "chkNew"
        Me.chkNew.Text = "New"
        Me.chkNew.AutoSize = True
        '
        'dtpDate
        '
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'cboVersion
        '
        Me.cboVersion.Name = "cboVersion"
        Me.cboVersion.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ChkHighlight
        '
        Me.ChkHighlight.Name = "ChkHighlight"
        Me.ChkHighlight.Text = "Highlight"
        Me.ChkHighlight.AutoSize = True
        '
        'BtnHighlightReset
        '
        Me.BtnHighlightReset.Name = "BtnHighlightReset"
        Me.BtnHighlightReset.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'TemplateDetailsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 480)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.BtnHighlightReset.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.BtnHighlightReset)
        Me.ChkHighlight.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.ChkHighlight)
        Me.cboVersion.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.cboVersion)
        Me.dtpDate.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.dtpDate)
        Me.chkNew.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.chkNew)
        Me.nudSorting.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.nudSorting)
        Me.PicPreview.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.PicPreview)
        Me.cboCategory.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.cboCategory)
        Me.BtnEsc.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.BtnEsc)
        Me.BtnSave.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.BtnSave)
        Me.txtKeyWords.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.txtKeyWords)
        Me.txtDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.txtDescription)
        Me.txtName.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.txtName)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
