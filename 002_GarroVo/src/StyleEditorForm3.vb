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

	''' <summary>The body style dialog of the document oHtml.</summary>
	Public Sub New(ByVal oHtml As NewsletterEditor)
		InitializeComponent()
		m_oHtml = oHtml
		' Both lists start empty here, so later code can add to them without a Nothing check.
		m_lstSuggested = New List(Of Integer)
		m_lstShown = New List(Of Integer)
	End Sub

	Private Sub StyleEditorForm3_Load(sender As Object, e As EventArgs) Handles Me.Load
		' Records the horizontal auto-scale dimension in effect at load time.
		m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
	End Sub

	Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
		' The result is set before Close so the caller of the dialog reads OK; this runs on mouse
		' down rather than on a full click.
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown
		' Same pattern as the OK label, returning Cancel instead.
		Me.DialogResult = DialogResult.Cancel
		Me.Close()
	End Sub

End Class
