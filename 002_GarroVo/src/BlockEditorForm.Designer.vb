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
End Class
