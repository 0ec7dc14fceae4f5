<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FontSettingsForm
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

	Friend lblFontFamily As System.Windows.Forms.Label
	Friend lblSize As System.Windows.Forms.Label
	Friend WithEvents FontSizeComboBox As System.Windows.Forms.ComboBox
	Friend lblTextColor As System.Windows.Forms.Label
	Friend lblBackground As System.Windows.Forms.Label
	Friend WithEvents TextPreviewLabel As System.Windows.Forms.Label
	Friend pnlTextPreview As System.Windows.Forms.Panel
	Friend WithEvents TextColorCcb As ColorPalettePicker
	Friend WithEvents BackColorCcb As ColorPalettePicker
	Friend lblGroupTextPreview As System.Windows.Forms.Label
	Friend lblGroupTextEffects As System.Windows.Forms.Label
	Friend lblGroupFamily As System.Windows.Forms.Label
	Friend lblLinkColor As System.Windows.Forms.Label
	Friend lblLinkBackcolor As System.Windows.Forms.Label
	Friend WithEvents LinkBackCcb As ColorPalettePicker
	Friend WithEvents LinkTextCcb As ColorPalettePicker
	Friend lblGroupLinkEffects As System.Windows.Forms.Label
	Friend lblLinkPreview As System.Windows.Forms.Label
	Friend WithEvents FontFamilyImc As FontListComboBox
	Friend lblLineHeight As System.Windows.Forms.Label
	Friend WithEvents LineHeightComboBox As System.Windows.Forms.ComboBox
	Friend pnlLeft As System.Windows.Forms.Panel
	Friend picWatermark As System.Windows.Forms.PictureBox
	Friend tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
	Friend lblOk As System.Windows.Forms.Label
	Friend lblEsc As System.Windows.Forms.Label
	Friend tlpTop As System.Windows.Forms.TableLayoutPanel
	Friend picHelp As System.Windows.Forms.PictureBox
	Friend picTitleClose As System.Windows.Forms.PictureBox
	Friend lblTitle As System.Windows.Forms.Label
	Friend WithEvents TabsPanel As FocusScrollTableLayoutPanel
	Friend WithEvents TabHeaderLabel As System.Windows.Forms.Label
	Friend WithEvents TabTitleLabel As System.Windows.Forms.Label
	Friend WithEvents TabBodyLabel As System.Windows.Forms.Label
	Friend WithEvents TabFooterLabel As System.Windows.Forms.Label
	Friend WithEvents TextSelector As GarroVo.FontStyleSelector
	Friend WithEvents LinkSelector As GarroVo.FontStyleSelector
	Friend lblTextStyle As System.Windows.Forms.Label
	Friend lblLinkStyle As System.Windows.Forms.Label
End Class
