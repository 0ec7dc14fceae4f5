Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LinkEditorForm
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

    Friend txtTitle As System.Windows.Forms.TextBox
    Friend lblHtmlTitle As System.Windows.Forms.Label
    Friend WithEvents LinkBox As System.Windows.Forms.TextBox
    Friend lblLink As System.Windows.Forms.Label
    Friend txtText As System.Windows.Forms.TextBox
    Friend lblText As System.Windows.Forms.Label
    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblOk As System.Windows.Forms.Label
    Friend WithEvents lblEsc As System.Windows.Forms.Label
    Friend WithEvents chkNewWindow As System.Windows.Forms.CheckBox
    Friend lblLinkType As System.Windows.Forms.Label
    Friend lblMsgSubject As System.Windows.Forms.Label
    Friend lblMsgBody As System.Windows.Forms.Label
    Friend txtMsgBody As System.Windows.Forms.TextBox
    Friend txtMsgSubject As System.Windows.Forms.TextBox
    Friend lblGroupLink As System.Windows.Forms.Label
    Friend lblGroupAdvanced As System.Windows.Forms.Label
    Friend WithEvents LinkTypeImages As FontListComboBox
    Friend WithEvents LinkLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ProtocolBox As System.Windows.Forms.TextBox
    Friend WithEvents SkypeActionLabel As System.Windows.Forms.Label
    Friend WithEvents SkypeActionCombo As System.Windows.Forms.ComboBox
    Friend WithEvents TryLabel As PlainColorLabel
    Friend WithEvents ViewOnlineLabel As System.Windows.Forms.Label
    Friend WithEvents ViewOnlinePanel As System.Windows.Forms.Panel
    Friend WithEvents ViewOnlineLink As System.Windows.Forms.LinkLabel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.lblHtmlTitle = New System.Windows.Forms.Label()
        Me.LinkBox = New System.Windows.Forms.TextBox()
        Me.lblLink = New System.Windows.Forms.Label()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.lblText = New System.Windows.Forms.Label()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.picTitleClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOk = New System.Windows.Forms.Label()
        Me.lblEsc = New System.Windows.Forms.Label()
        Me.chkNewWindow = New System.Windows.Forms.CheckBox()
        Me.lblLinkType = New System.Windows.Forms.Label()
        Me.lblMsgSubject = New System.Windows.Forms.Label()
        Me.lblMsgBody = New System.Windows.Forms.Label()
        Me.txtMsgBody = New System.Windows.Forms.TextBox()
        Me.txtMsgSubject = New System.Windows.Forms.TextBox()
        Me.lblGroupLink = New System.Windows.Forms.Label()
        Me.lblGroupAdvanced = New System.Windows.Forms.Label()
        Me.LinkTypeImages = New FontListComboBox()
        Me.LinkLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.ProtocolBox = New System.Windows.Forms.TextBox()
        Me.SkypeActionLabel = New System.Windows.Forms.Label()
        Me.SkypeActionCombo = New System.Windows.Forms.ComboBox()
        Me.TryLabel = New PlainColorLabel()
        Me.ViewOnlineLabel = New System.Windows.Forms.Label()
        Me.ViewOnlinePanel = New System.Windows.Forms.Panel()
        Me.ViewOnlineLink = New System.Windows.Forms.LinkLabel()
        Me.tlpMain.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.tlpBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpTop
        '
        Me.tlpTop.ColumnCount = 3
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpTop.AutoSize = True
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.Controls.Add(Me.picHelp, 0, 0)
        Me.tlpTop.Controls.Add(Me.picTitleClose, 1, 0)
        Me.tlpTop.Controls.Add(Me.lblTitle, 2, 0)
        '
        'tlpBottom
        '
        Me.tlpBottom.ColumnCount = 2
        Me.tlpBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpBottom.AutoSize = True
        Me.tlpBottom.Name = "tlpBottom"
        Me.tlpBottom.Controls.Add(Me.lblOk, 0, 0)
        Me.tlpBottom.Controls.Add(Me.lblEsc, 1, 0)
        '
        'picHelp
        '
        Me.picHelp.Name = "picHelp"
        Me.picHelp.Size = New System.Drawing.Size(16, 16)
        '
        'picTitleClose
        '
        Me.picTitleClose.Name = "picTitleClose"
        Me.picTitleClose.Size = New System.Drawing.Size(16, 16)
        '
        'lblTitle
        '
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Text = "Title"
        Me.lblTitle.AutoSize = True
        '
        'lblOk
        '
        Me.lblOk.Name = "lblOk"
        Me.lblOk.AutoSize = True
        Me.lblOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOk.Text = "OK"
        '
        'lblEsc
        '
        Me.lblEsc.Name = "lblEsc"
        Me.lblEsc.AutoSize = True
        Me.lblEsc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblEsc.Text = "Cancel"
        '
        'txtTitle
        '
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblHtmlTitle
        '
        Me.lblHtmlTitle.Name = "lblHtmlTitle"
        Me.lblHtmlTitle.Text = "Html title"
        Me.lblHtmlTitle.AutoSize = True
        '
        'LinkBox
        '
        Me.LinkBox.Name = "LinkBox"
        Me.LinkBox.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblLink
        '
        Me.lblLink.Name = "lblLink"
        Me.lblLink.Text = "Link"
        Me.lblLink.AutoSize = True
        '
        'txtText
        '
        Me.txtText.Name = "txtText"
        Me.txtText.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblText
        '
        Me.lblText.Name = "lblText"
        Me.lblText.Text = "Text"
        Me.lblText.AutoSize = True
        '
        'chkNewWindow
        '
        Me.chkNewWindow.Name = "chkNewWindow"
        Me.chkNewWindow.Text = "New window"
        Me.chkNewWindow.AutoSize = True
        '
        'lblLinkType
        '
        Me.lblLinkType.Name = "lblLinkType"
        Me.lblLinkType.Text = "Link type"
        Me.lblLinkType.AutoSize = True
        '
        'lblMsgSubject
        '
        Me.lblMsgSubject.Name = "lblMsgSubject"
        Me.lblMsgSubject.Text = "Msg subject"
        Me.lblMsgSubject.AutoSize = True
        '
        'lblMsgBody
        '
        Me.lblMsgBody.Name = "lblMsgBody"
        Me.lblMsgBody.Text = "Msg body"
        Me.lblMsgBody.AutoSize = True
        '
        'txtMsgBody
        '
        Me.txtMsgBody.Name = "txtMsgBody"
        Me.txtMsgBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMsgBody.Multiline = True
        '
        'txtMsgSubject
        '
        Me.txtMsgSubject.Name = "txtMsgSubject"
        Me.txtMsgSubject.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'lblGroupLink
        '
        Me.lblGroupLink.Name = "lblGroupLink"
        Me.lblGroupLink.Text = "Link"
        Me.lblGroupLink.AutoSize = True
        '
        'lblGroupAdvanced
        '
        Me.lblGroupAdvanced.Name = "lblGroupAdvanced"
        Me.lblGroupAdvanced.Text = "Advanced"
        Me.lblGroupAdvanced.AutoSize = True
        '
        'LinkTypeImages
        '
        Me.LinkTypeImages.Name = "LinkTypeImages"
        Me.LinkTypeImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkTypeImages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'ProtocolBox
        '
        Me.ProtocolBox.Name = "ProtocolBox"
        Me.ProtocolBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProtocolBox.ReadOnly = True
        Me.ProtocolBox.TabStop = False
        '
        'SkypeActionLabel
        '
        Me.SkypeActionLabel.Name = "SkypeActionLabel"
        Me.SkypeActionLabel.Text = "Skype action"
        Me.SkypeActionLabel.AutoSize = True
        '
        'SkypeActionCombo
        '
        Me.SkypeActionCombo.Name = "SkypeActionCombo"
        Me.SkypeActionCombo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SkypeActionCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SkypeActionCombo.Items.AddRange(New Object() {"call", "chat"})
        '
        'TryLabel
        '
        Me.TryLabel.Name = "TryLabel"
        Me.TryLabel.Text = "Try"
        Me.TryLabel.AutoSize = True
        '
        'ViewOnlineLabel
        '
        Me.ViewOnlineLabel.Name = "ViewOnlineLabel"
        Me.ViewOnlineLabel.Text = "View online"
        Me.ViewOnlineLabel.AutoSize = True
        '
        'ViewOnlineLink
        '
        Me.ViewOnlineLink.Name = "ViewOnlineLink"
        Me.ViewOnlineLink.Text = "View online"
        Me.ViewOnlineLink.AutoSize = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.AutoSize = True
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.AutoScroll = True
        Me.tlpMain.Controls.Add(Me.lblHtmlTitle, 0, 0)
        Me.tlpMain.Controls.Add(Me.txtTitle, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblLink, 0, 2)
        Me.tlpMain.Controls.Add(Me.LinkBox, 0, 3)
        Me.tlpMain.Controls.Add(Me.lblText, 0, 4)
        Me.tlpMain.Controls.Add(Me.txtText, 0, 5)
        Me.tlpMain.Controls.Add(Me.chkNewWindow, 0, 6)
        Me.tlpMain.Controls.Add(Me.lblLinkType, 0, 7)
        Me.tlpMain.Controls.Add(Me.LinkTypeImages, 0, 8)
        Me.tlpMain.Controls.Add(Me.lblMsgSubject, 0, 9)
        Me.tlpMain.Controls.Add(Me.txtMsgSubject, 0, 10)
        Me.tlpMain.Controls.Add(Me.lblMsgBody, 0, 11)
        Me.tlpMain.Controls.Add(Me.txtMsgBody, 0, 12)
        Me.tlpMain.Controls.Add(Me.lblGroupLink, 0, 13)
        Me.tlpMain.Controls.Add(Me.lblGroupAdvanced, 0, 14)
        Me.tlpMain.Controls.Add(Me.ProtocolBox, 0, 15)
        Me.tlpMain.Controls.Add(Me.SkypeActionLabel, 0, 16)
        Me.tlpMain.Controls.Add(Me.SkypeActionCombo, 0, 17)
        Me.tlpMain.Controls.Add(Me.TryLabel, 0, 18)
        Me.tlpMain.Controls.Add(Me.ViewOnlineLabel, 0, 19)
        Me.tlpMain.Controls.Add(Me.ViewOnlineLink, 0, 20)
        '
        'LinkEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(460, 720)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.Add(Me.tlpMain)
        Me.Controls.Add(Me.tlpTop)
        Me.Controls.Add(Me.tlpBottom)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpTop.ResumeLayout(False)
        Me.tlpTop.PerformLayout()
        Me.tlpBottom.ResumeLayout(False)
        Me.tlpBottom.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
