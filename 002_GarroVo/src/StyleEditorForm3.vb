#Region " Imports "

Imports System.Collections.Generic

#End Region

Partial Friend Class StyleEditorForm3

#Region " Private Members "

	''' <summary>
	''' Kept as Single so a fractional DPI value is stored without rounding.
	''' </summary>
	Private m_snLastDpi As Single
	Private bDrag As Boolean
	Private m_iMouseX As Integer
	Private m_iMouseY As Integer
	Private m_oHtml As NewsletterEditor
	Private m_iLastClicked As Integer
	Private m_oBrdCol As Color
	Private m_oAutoScroll As PictureBox
	Private m_lstSuggested As List(Of Integer)
	Private m_lstShown As List(Of Integer)
	Private m_iSensitivity As Integer

#End Region

End Class
