Imports msplugin.clsMsPlugin

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class TextInputDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend lblEsc As System.Windows.Forms.Label
    Friend WithEvents OkLabel As System.Windows.Forms.Label
    Friend lblDescription As System.Windows.Forms.Label
    Friend WithEvents TextInput As CueBannerTextBox
End Class
