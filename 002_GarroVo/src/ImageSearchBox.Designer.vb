<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageSearchBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        TableLayout = New System.Windows.Forms.TableLayoutPanel
        SearchCombo = New Global.GarroVo.BlockComboBox
        Picture = New System.Windows.Forms.PictureBox
        TableLayout.SuspendLayout()
        SuspendLayout()
        '
        'TableLayout: the search text and the button that starts the search
        '
        TableLayout.ColumnCount = 2
        TableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0F))
        TableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0F))
        TableLayout.RowCount = 1
        TableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0F))
        TableLayout.Controls.Add(SearchCombo, 0, 0)
        TableLayout.Controls.Add(Picture, 1, 0)
        TableLayout.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayout.Margin = New System.Windows.Forms.Padding(0)
        TableLayout.Name = "TableLayout"
        '
        'SearchCombo
        '
        SearchCombo.Dock = System.Windows.Forms.DockStyle.Fill
        SearchCombo.Margin = New System.Windows.Forms.Padding(0)
        SearchCombo.Name = "SearchCombo"
        '
        'Picture
        '
        Picture.Cursor = System.Windows.Forms.Cursors.Hand
        Picture.Dock = System.Windows.Forms.DockStyle.Fill
        Picture.Margin = New System.Windows.Forms.Padding(0)
        Picture.Name = "Picture"
        Picture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'ImageSearchBox
        '
        Controls.Add(TableLayout)
        Name = "ImageSearchBox"
        Size = New System.Drawing.Size(285, 22)
        TableLayout.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents TableLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Picture As System.Windows.Forms.PictureBox
    Friend WithEvents SearchCombo As Global.GarroVo.BlockComboBox
End Class
