<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BorderSettingsForm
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

	Friend WithEvents StyleCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents ColorCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents SizeCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents SizeBottomNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents SizeRightNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents SizeTopNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents SizeLeftNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents MarginBottomNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents MarginRightNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents MarginTopNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents MarginLeftNud As System.Windows.Forms.NumericUpDown
	Friend WithEvents MarginCheckBox As System.Windows.Forms.CheckBox
	Friend lblVAlign As System.Windows.Forms.Label
	Friend WithEvents VAlignComboBox As System.Windows.Forms.ComboBox
	Friend WithEvents BackcolorCcb As ColorPalettePicker
	Friend WithEvents BottomCcb As ColorPalettePicker
	Friend WithEvents TopCcb As ColorPalettePicker
	Friend WithEvents LeftCcb As ColorPalettePicker
	Friend WithEvents RightCcb As ColorPalettePicker
	Friend lblGroupSize As System.Windows.Forms.Label
	Friend lblGroupColor As System.Windows.Forms.Label
	Friend lblGroupStyle As System.Windows.Forms.Label
	Friend lblGroupMargin As System.Windows.Forms.Label
	Friend lblGroupBackcolor As System.Windows.Forms.Label
	Friend lblGroupPreview As System.Windows.Forms.Label
	Friend picPreview As System.Windows.Forms.PictureBox
	Friend WithEvents StyleLeftImc As FontListComboBox
	Friend WithEvents StyleTopImc As FontListComboBox
	Friend WithEvents StyleRightImc As FontListComboBox
	Friend WithEvents StyleBottomImc As FontListComboBox
	Friend pnlLeft As System.Windows.Forms.Panel
	Friend picWatermark As System.Windows.Forms.PictureBox
	Friend tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend tlpTop As System.Windows.Forms.TableLayoutPanel
	Friend picHelp As System.Windows.Forms.PictureBox
	Friend picTitleClose As System.Windows.Forms.PictureBox
	Friend lblTitle As System.Windows.Forms.Label
	Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
	Friend lblOk As System.Windows.Forms.Label
	Friend lblEsc As System.Windows.Forms.Label
	Friend WithEvents MarginsPanel As System.Windows.Forms.Panel
	Friend WithEvents StylePanel As System.Windows.Forms.Panel
	Friend WithEvents ColorPanel As System.Windows.Forms.Panel
	Friend WithEvents SizePanel As System.Windows.Forms.Panel
	Friend WithEvents BorderWarningPictureBox As System.Windows.Forms.PictureBox
	Friend lblReponsiveView As System.Windows.Forms.Label
	Friend imcResponsiveView As FontListComboBox
	Friend WithEvents DontStackCellsCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents LayoutGroupLabel As System.Windows.Forms.Label
End Class
