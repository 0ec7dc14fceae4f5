Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LoginForm
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As IContainer

    Friend WithEvents PasswordBox As TextBox
    Friend lblPass As Label
    Friend txtUser As TextBox
    Friend lblUser As Label
    Friend txtServer As TextBox
    Friend lblServer As Label
    Friend tlpMain As TableLayoutPanel
    Friend tlpTop As TableLayoutPanel
    Friend picHelp As PictureBox
    Friend picTitleClose As PictureBox
    Friend lblTitle As Label
    Friend tlpBottom As TableLayoutPanel
    Friend lblOk As Label
    Friend lblEsc As Label
    Friend WithEvents UseProxyCheck As CheckBox
End Class
