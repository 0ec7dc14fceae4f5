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
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
    Friend chkNewWindow As System.Windows.Forms.CheckBox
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
End Class
