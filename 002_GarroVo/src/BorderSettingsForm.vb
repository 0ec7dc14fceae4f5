Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Friend Class BorderSettingsForm

#Region "Attributes"

	Private m_snLastDpi As Single

	Private bDrag As Boolean
	Private m_iMouseX As Integer
	Private m_iMouseY As Integer

	''' <summary>
	''' Members carry explicit values, so reordering them leaves their numbers unchanged.
	''' </summary>
	Public Enum ViewMode
		Block = 0
		Column = 1
	End Enum
	Private m_eViewMode As ViewMode

	Private m_bLoaded As Boolean
	Private m_oStyle As NewsletterEditor.CellFormat,
			m_oDefaultStyle As NewsletterEditor.CellFormat

	Private m_bIsStyle As Boolean
	Private m_bbDontStackCells As Boolean

	Private ttpBorders As ToolTip
	Private m_sBorderWarning As String

	Private m_ePreviewPanelbackground As AppUtilities.ThemeShade
	Private m_tRcPanelBackgroundDark As Rectangle
	Private m_tRcPanelBackgroundNorm As Rectangle
	Private m_tRcPanelBackgroundLite As Rectangle

#End Region

End Class
