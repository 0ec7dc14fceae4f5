<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class CategoryDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend lblCategory As System.Windows.Forms.Label
    Friend WithEvents CategoryCombo As CueBannerComboBox
    Friend WithEvents BottomPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkLabel As System.Windows.Forms.Label
    Friend WithEvents EscLabel As System.Windows.Forms.Label
    Friend WithEvents TopPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents HelpPicture As System.Windows.Forms.PictureBox
    Friend WithEvents TitleClosePicture As System.Windows.Forms.PictureBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.CategoryCombo = New CueBannerComboBox()
        Me.BottomPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.OkLabel = New System.Windows.Forms.Label()
        Me.EscLabel = New System.Windows.Forms.Label()
        Me.TopPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.HelpPicture = New System.Windows.Forms.PictureBox()
        Me.TitleClosePicture = New System.Windows.Forms.PictureBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.tlpMain.SuspendLayout()
        Me.TopPanel.SuspendLayout()
        Me.BottomPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TopPanel
        '
        Me.TopPanel.ColumnCount = 3
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.AutoSize = True
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Controls.Add(Me.HelpPicture, 0, 0)
        Me.TopPanel.Controls.Add(Me.TitleClosePicture, 1, 0)
        Me.TopPanel.Controls.Add(Me.TitleLabel, 2, 0)
        '
        'BottomPanel
        '
        Me.BottomPanel.ColumnCount = 2
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.AutoSize = True
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Controls.Add(Me.OkLabel, 0, 0)
        Me.BottomPanel.Controls.Add(Me.EscLabel, 1, 0)
        '
        'HelpPicture
        '
        Me.HelpPicture.Name = "HelpPicture"
        Me.HelpPicture.Size = New System.Drawing.Size(16, 16)
        '
        'TitleClosePicture
        '
        Me.TitleClosePicture.Name = "TitleClosePicture"
        Me.TitleClosePicture.Size = New System.Drawing.Size(16, 16)
        '
        'TitleLabel
        '
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Text = "Title"
        Me.TitleLabel.AutoSize = True
        '
        'OkLabel
        '
        Me.OkLabel.Name = "OkLabel"
        Me.OkLabel.AutoSize = True
        Me.OkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OkLabel.Text = "OK"
        '
        'EscLabel
        '
        Me.EscLabel.Name = "EscLabel"
        Me.EscLabel.AutoSize = True
        Me.EscLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EscLabel.Text = "Cancel"
        '
        'lblCategory
        '
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Text = "Category"
        Me.lblCategory.AutoSize = True
        '
        'CategoryCombo
        '
        Me.CategoryCombo.Name = "CategoryCombo"
        Me.CategoryCombo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.lblCategory, 0, 0)
        Me.tlpMain.Controls.Add(Me.CategoryCombo, 0, 1)
        '
        'CategoryDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 200)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.Add(Me.tlpMain)
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.BottomPanel)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.BottomPanel.ResumeLayout(False)
        Me.BottomPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
