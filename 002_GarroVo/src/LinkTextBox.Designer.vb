<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LinkTextBox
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

    Friend WithEvents TableLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Picture As System.Windows.Forms.PictureBox
    Friend WithEvents Input As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Picture = New System.Windows.Forms.PictureBox()
        Me.Input = New System.Windows.Forms.TextBox()
        Me.TableLayout.SuspendLayout()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayout
        '
        Me.TableLayout.ColumnCount = 2
        Me.TableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.TableLayout.Controls.Add(Me.Input, 0, 0)
        Me.TableLayout.Controls.Add(Me.Picture, 1, 0)
        Me.TableLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayout.Name = "TableLayout"
        Me.TableLayout.RowCount = 1
        '
        'Input
        '
        Me.Input.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Input.Name = "Input"
        '
        'Picture
        '
        Me.Picture.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Picture.Name = "Picture"
        Me.Picture.Size = New System.Drawing.Size(16, 16)
        '
        'LinkTextBox
        '
        Me.Controls.Add(Me.TableLayout)
        Me.Name = "LinkTextBox"
        Me.Size = New System.Drawing.Size(240, 24)
        Me.TableLayout.ResumeLayout(False)
        Me.TableLayout.PerformLayout()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
