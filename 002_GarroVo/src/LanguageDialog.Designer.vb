<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LanguageDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend chkHide As System.Windows.Forms.CheckBox
    Friend lblOk As System.Windows.Forms.Label
    Friend WithEvents MainBrowser As System.Windows.Forms.WebBrowser
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend cmsLang As System.Windows.Forms.ContextMenuStrip
    Friend lblLanguage As System.Windows.Forms.Label
    Friend WithEvents LanguageNameLabel As System.Windows.Forms.Label
    Friend WithEvents BottomLayout As System.Windows.Forms.TableLayoutPanel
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.MainBrowser = New System.Windows.Forms.WebBrowser()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.BottomLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblLanguage = New System.Windows.Forms.Label()
        Me.LanguageNameLabel = New System.Windows.Forms.Label()
        Me.chkHide = New System.Windows.Forms.CheckBox()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.cmsLang = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tlpMain.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.BottomLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpTop
        '
        Me.tlpTop.ColumnCount = 3
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpTop.AutoSize = True
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.tlpTop.Controls.Add(Me.picHelp, 0, 0)
        Me.tlpTop.Controls.Add(Me.TitleLabel, 1, 0)
        Me.tlpTop.Controls.Add(Me.picTitleClose, 2, 0)
        '
        'picHelp
        '
        Me.picHelp.Name = "picHelp"
        Me.picHelp.Size = New System.Drawing.Size(16, 16)
        Me.picHelp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picHelp.Image = My.Resources.Resources.Logo
        '
        'TitleLabel
        '
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Text = "Title"
        Me.TitleLabel.AutoSize = True
        '
        'picTitleClose
        '
        Me.picTitleClose.Name = "picTitleClose"
        Me.picTitleClose.Size = New System.Drawing.Size(24, 24)
        Me.picTitleClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picTitleClose.Image = My.Resources.Resources.XBox
        Me.picTitleClose.Cursor = System.Windows.Forms.Cursors.Hand
        '
        'MainBrowser
        '
        Me.MainBrowser.Name = "MainBrowser"
        Me.MainBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.RowCount = 1
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.Controls.Add(Me.MainBrowser, 0, 0)
        '
        'lblLanguage
        '
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Text = "Language:"
        Me.lblLanguage.AutoSize = True
        Me.lblLanguage.Cursor = System.Windows.Forms.Cursors.Hand
        '
        'LanguageNameLabel
        '
        Me.LanguageNameLabel.Name = "LanguageNameLabel"
        Me.LanguageNameLabel.AutoSize = True
        Me.LanguageNameLabel.Cursor = System.Windows.Forms.Cursors.Hand
        '
        'chkHide
        '
        Me.chkHide.Name = "chkHide"
        Me.chkHide.Text = "Don't show again"
        Me.chkHide.AutoSize = True
        '
        'lblOk
        '
        Me.lblOk.Name = "lblOk"
        Me.lblOk.AutoSize = True
        Me.lblOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOk.Text = "OK"
        '
        'BottomLayout
        '
        Me.BottomLayout.ColumnCount = 4
        Me.BottomLayout.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomLayout.AutoSize = True
        Me.BottomLayout.Name = "BottomLayout"
        Me.BottomLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.BottomLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.BottomLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.BottomLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.BottomLayout.Controls.Add(Me.lblLanguage, 0, 0)
        Me.BottomLayout.Controls.Add(Me.LanguageNameLabel, 1, 0)
        Me.BottomLayout.Controls.Add(Me.chkHide, 2, 0)
        Me.BottomLayout.Controls.Add(Me.lblOk, 3, 0)
        '
        'cmsLang
        '
        Me.cmsLang.Name = "cmsLang"
        '
        'LanguageDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Controls.Add(Me.tlpMain)
        Me.Controls.Add(Me.tlpTop)
        Me.Controls.Add(Me.BottomLayout)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpTop.ResumeLayout(False)
        Me.tlpTop.PerformLayout()
        Me.BottomLayout.ResumeLayout(False)
        Me.BottomLayout.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
