' Lets the user pick one of three answers to a warning; each answer's label and its icon call
' Choose, which records the choice and closes the dialog with OK. The caller reads SelectedAction
' afterwards, and Load first resets it to Invalid.
Partial Friend Class LicenseWarningForm

	'- Declarations
	Private m_snLastDpi As Single
	Private m_oResultingImage As ElementContent

	Private bDrag As Boolean
	Private m_iMouseX As Integer
	Private m_iMouseY As Integer

#Region "Enumerations"
	Public Enum WarningChoice
		Invalid = 0
		Recheck = 1
		RevertToDemo = 2
		Quit = 3
	End Enum
#End Region

#Region "Declarations - Properties"
	Private m_eChoice As WarningChoice
#End Region

	''' <summary>What the user chose: check again, go on as demo, or quit (Invalid when the dialog was closed otherwise).</summary>
	Public ReadOnly Property SelectedAction As WarningChoice
		Get
			Return m_eChoice
		End Get
	End Property

	Public Sub New()
		InitializeComponent()
	End Sub

	Private Sub LicenseWarningForm_Load(sender As Object, e As EventArgs) Handles Me.Load
		m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
		' Reset on each load, so a dialog closed without a choice reports Invalid.
		m_eChoice = WarningChoice.Invalid
	End Sub

	Private Sub Choose(ByVal eChoice As WarningChoice)
		m_eChoice = eChoice
		' Every choice closes with OK, so only SelectedAction tells Recheck, RevertToDemo and Quit
		' apart.
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	Private Sub Recheck_Click(sender As Object, e As EventArgs) Handles _lblBtnRecheck.Click, picIconRecheck.Click
		Choose(WarningChoice.Recheck)
	End Sub

	Private Sub Demo_Click(sender As Object, e As EventArgs) Handles _lblBtnDemo.Click, picIconDemo.Click
		Choose(WarningChoice.RevertToDemo)
	End Sub

	Private Sub Quit_Click(sender As Object, e As EventArgs) Handles _lblBtnQuit.Click, picIconQuit.Click
		Choose(WarningChoice.Quit)
	End Sub

End Class
