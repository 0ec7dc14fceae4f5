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
	''' <summary>
	''' Invalid is 0, so m_eChoice holds Invalid until a choice is assigned.
	''' </summary>
	Private m_eChoice As WarningChoice
#End Region

End Class
