<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BlockEditorForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents BlockNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BlockHeightUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents BlockDataFixedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CellAddButton As System.Windows.Forms.Button
    Friend WithEvents CellDeleteButton As System.Windows.Forms.Button
    Friend WithEvents CellPseudoHtmlTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BlockDeleteButton As System.Windows.Forms.Button
    Friend WithEvents CellDataFixedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CellGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents WrapTextCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CellDownButton As System.Windows.Forms.Button
    Friend WithEvents CellUpButton As System.Windows.Forms.Button
    Friend WithEvents CopyButton As System.Windows.Forms.Button
    Friend WithEvents CellPseudoHtmlLabel As System.Windows.Forms.Label
    Friend WithEvents CellDataFixedLabel As System.Windows.Forms.Label
    Friend WithEvents IconDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ImageLibraryButton As System.Windows.Forms.Button
    Friend WithEvents BlockCategoryComboBox As ComboBox
    Friend WithEvents BlockPreviewPictureBox As PictureBox
    Friend WithEvents IdComboBox As ComboBox
    Friend WithEvents VersionUpDown As NumericUpDown
    Friend WithEvents TagsComboBox As ComboBox
    Friend WithEvents PluginComboBox As ComboBox
    Friend WithEvents VariableButton As Button
    Friend WithEvents VariablesMenu As ContextMenuStrip
    Friend WithEvents YearVariableMenuItem As ToolStripMenuItem
    Friend WithEvents BlockGroupBox As GroupBox
    Friend WithEvents BlockListView As ListView
    Friend WithEvents RowDeleteButton As Button
    Friend WithEvents RowAddButton As Button
    Friend WithEvents BlockColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents RowSpanUpDown As NumericUpDown
    Friend WithEvents RowSpanLabel As Label
    Friend WithEvents ColSpanLabel As Label
    Friend WithEvents ColSpanUpDown As NumericUpDown
    Friend WithEvents RowHeightUpDown As NumericUpDown
    Friend WithEvents HeightLabel As Label
    Friend WithEvents OptionsGroupBox As GroupBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.BlockNameTextBox = New System.Windows.Forms.TextBox()
        Me.BlockHeightUpDown = New System.Windows.Forms.NumericUpDown()
        Me.BlockDataFixedTextBox = New System.Windows.Forms.TextBox()
        Me.CellAddButton = New System.Windows.Forms.Button()
        Me.CellDeleteButton = New System.Windows.Forms.Button()
        Me.CellPseudoHtmlTextBox = New System.Windows.Forms.TextBox()
        Me.BlockDeleteButton = New System.Windows.Forms.Button()
        Me.CellDataFixedTextBox = New System.Windows.Forms.TextBox()
        Me.CellGroupBox = New System.Windows.Forms.GroupBox()
        Me.WrapTextCheckBox = New System.Windows.Forms.CheckBox()
        Me.CellDownButton = New System.Windows.Forms.Button()
        Me.CellUpButton = New System.Windows.Forms.Button()
        Me.CopyButton = New System.Windows.Forms.Button()
        Me.CellPseudoHtmlLabel = New System.Windows.Forms.Label()
        Me.CellDataFixedLabel = New System.Windows.Forms.Label()
        Me.IconDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ImageLibraryButton = New System.Windows.Forms.Button()
        Me.BlockCategoryComboBox = New System.Windows.Forms.ComboBox()
        Me.BlockPreviewPictureBox = New System.Windows.Forms.PictureBox()
        Me.IdComboBox = New System.Windows.Forms.ComboBox()
        Me.VersionUpDown = New System.Windows.Forms.NumericUpDown()
        Me.TagsComboBox = New System.Windows.Forms.ComboBox()
        Me.PluginComboBox = New System.Windows.Forms.ComboBox()
        Me.VariableButton = New System.Windows.Forms.Button()
        Me.VariablesMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.YearVariableMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlockGroupBox = New System.Windows.Forms.GroupBox()
        Me.BlockListView = New System.Windows.Forms.ListView()
        Me.RowDeleteButton = New System.Windows.Forms.Button()
        Me.RowAddButton = New System.Windows.Forms.Button()
        Me.BlockColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.RowSpanUpDown = New System.Windows.Forms.NumericUpDown()
        Me.RowSpanLabel = New System.Windows.Forms.Label()
        Me.ColSpanLabel = New System.Windows.Forms.Label()
        Me.ColSpanUpDown = New System.Windows.Forms.NumericUpDown()
        Me.RowHeightUpDown = New System.Windows.Forms.NumericUpDown()
        Me.HeightLabel = New System.Windows.Forms.Label()
        Me.OptionsGroupBox = New System.Windows.Forms.GroupBox()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BlockNameTextBox
        '
        Me.BlockNameTextBox.Name = "BlockNameTextBox"
        Me.BlockNameTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BlockHeightUpDown
        '
        Me.BlockHeightUpDown.Name = "BlockHeightUpDown"
        Me.BlockHeightUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BlockDataFixedTextBox
        '
        Me.BlockDataFixedTextBox.Name = "BlockDataFixedTextBox"
        Me.BlockDataFixedTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'CellAddButton
        '
        Me.CellAddButton.Name = "CellAddButton"
        Me.CellAddButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'CellDeleteButton
        '
        Me.CellDeleteButton.Name = "CellDeleteButton"
        Me.CellDeleteButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'CellPseudoHtmlTextBox
        '
        Me.CellPseudoHtmlTextBox.Name = "CellPseudoHtmlTextBox"
        Me.CellPseudoHtmlTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BlockDeleteButton
        '
        Me.BlockDeleteButton.Name = "BlockDeleteButton"
        Me.BlockDeleteButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'CellDataFixedTextBox
        '
        Me.CellDataFixedTextBox.Name = "CellDataFixedTextBox"
        Me.CellDataFixedTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'WrapTextCheckBox
        '
        Me.WrapTextCheckBox.Name = "WrapTextCheckBox"
        Me.WrapTextCheckBox.Text = "Wrap text"
        Me.WrapTextCheckBox.AutoSize = True
        '
        'CellDownButton
        '
        Me.CellDownButton.Name = "CellDownButton"
        Me.CellDownButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'CellUpButton
        '
        Me.CellUpButton.Name = "CellUpButton"
        Me.CellUpButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'CopyButton
        '
        Me.CopyButton.Name = "CopyButton"
        Me.CopyButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'CellPseudoHtmlLabel
        '
        Me.CellPseudoHtmlLabel.Name = "CellPseudoHtmlLabel"
        Me.CellPseudoHtmlLabel.Text = "Cell pseudo html"
        Me.CellPseudoHtmlLabel.AutoSize = True
        '
        'CellDataFixedLabel
        '
        Me.CellDataFixedLabel.Name = "CellDataFixedLabel"
        Me.CellDataFixedLabel.Text = "Cell data fixed"
        Me.CellDataFixedLabel.AutoSize = True
        '
        'ImageLibraryButton
        '
        Me.ImageLibraryButton.Name = "ImageLibraryButton"
        Me.ImageLibraryButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BlockCategoryComboBox
        '
        Me.BlockCategoryComboBox.Name = "BlockCategoryComboBox"
        Me.BlockCategoryComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BlockPreviewPictureBox
        '
        Me.BlockPreviewPictureBox.Name = "BlockPreviewPictureBox"
        Me.BlockPreviewPictureBox.Size = New System.Drawing.Size(16, 16)
        '
        'IdComboBox
        '
        Me.IdComboBox.Name = "IdComboBox"
        Me.IdComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'VersionUpDown
        '
        Me.VersionUpDown.Name = "VersionUpDown"
        Me.VersionUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'TagsComboBox
        '
        Me.TagsComboBox.Name = "TagsComboBox"
        Me.TagsComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'PluginComboBox
        '
        Me.PluginComboBox.Name = "PluginComboBox"
        Me.PluginComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'VariableButton
        '
        Me.VariableButton.Name = "VariableButton"
        Me.VariableButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'BlockListView
        '
        Me.BlockListView.Name = "BlockListView"
        Me.BlockListView.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'RowDeleteButton
        '
        Me.RowDeleteButton.Name = "RowDeleteButton"
        Me.RowDeleteButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'RowAddButton
        '
        Me.RowAddButton.Name = "RowAddButton"
        Me.RowAddButton.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'RowSpanUpDown
        '
        Me.RowSpanUpDown.Name = "RowSpanUpDown"
        Me.RowSpanUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'RowSpanLabel
        '
        Me.RowSpanLabel.Name = "RowSpanLabel"
        Me.RowSpanLabel.Text = "Row span"
        Me.RowSpanLabel.AutoSize = True
        '
        'ColSpanLabel
        '
        Me.ColSpanLabel.Name = "ColSpanLabel"
        Me.ColSpanLabel.Text = "Col span"
        Me.ColSpanLabel.AutoSize = True
        '
        'ColSpanUpDown
        '
        Me.ColSpanUpDown.Name = "ColSpanUpDown"
        Me.ColSpanUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'RowHeightUpDown
        '
        Me.RowHeightUpDown.Name = "RowHeightUpDown"
        Me.RowHeightUpDown.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'HeightLabel
        '
        Me.HeightLabel.Name = "HeightLabel"
        Me.HeightLabel.Text = "Height"
        Me.HeightLabel.AutoSize = True
        '
        'BlockEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 720)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.HeightLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.HeightLabel)
        Me.RowHeightUpDown.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.RowHeightUpDown)
        Me.ColSpanUpDown.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.ColSpanUpDown)
        Me.ColSpanLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.ColSpanLabel)
        Me.RowSpanLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.RowSpanLabel)
        Me.RowSpanUpDown.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.RowSpanUpDown)
        Me.RowAddButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.RowAddButton)
        Me.RowDeleteButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.RowDeleteButton)
        Me.BlockListView.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.BlockListView)
        Me.VariableButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.VariableButton)
        Me.PluginComboBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.PluginComboBox)
        Me.TagsComboBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.TagsComboBox)
        Me.VersionUpDown.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.VersionUpDown)
        Me.IdComboBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.IdComboBox)
        Me.BlockPreviewPictureBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.BlockPreviewPictureBox)
        Me.BlockCategoryComboBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.BlockCategoryComboBox)
        Me.ImageLibraryButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.ImageLibraryButton)
        Me.CellDataFixedLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.CellDataFixedLabel)
        Me.CellPseudoHtmlLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.CellPseudoHtmlLabel)
        Me.CopyButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.CopyButton)
        Me.CellUpButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.CellUpButton)
        Me.CellDownButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.CellDownButton)
        Me.WrapTextCheckBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.WrapTextCheckBox)
        Me.CellDataFixedTextBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.CellDataFixedTextBox)
        Me.BlockDeleteButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.BlockDeleteButton)
        Me.CellPseudoHtmlTextBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.CellPseudoHtmlTextBox)
        Me.CellDeleteButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.CellDeleteButton)
        Me.CellAddButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.CellAddButton)
        Me.BlockDataFixedTextBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.BlockDataFixedTextBox)
        Me.BlockHeightUpDown.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.BlockHeightUpDown)
        Me.BlockNameTextBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.BlockNameTextBox)
        Me.OkButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.Controls.Add(Me.OkButton)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
