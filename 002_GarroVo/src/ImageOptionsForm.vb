Friend Class ImageOptionsForm

	'- Includes
	Inherits System.Windows.Forms.Form

	'- Widget
	Private bDrag As Boolean
	Private m_iMouseX As Integer
	Private m_iMouseY As Integer

	Private m_oSocial As ContentTransform
	Private m_tPreviewBackcolor As Color
	'- Constants
	Private Const SB_HORZ As Integer = 0
	'- Importations
	Private Declare Function ShowScrollBar Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wBar As Integer, ByVal bShow As Integer) As Integer

	'- Resize.
	Private m_bLoaded As Boolean
	Private m_iRowHgtCtl As Integer
	Private m_iRowHgtSpc As Integer
	Private m_snLastDpi As Single
	Private m_bTogglingCheckBoxes As Boolean
	Private m_bViewURL As Boolean


	Public ReadOnly Property IsPreviewVisible As Boolean
		Get
			' Always the inverse of m_bViewURL, so the preview counts as visible whenever the URL
			' view is off.
			Return Not Me.m_bViewURL
		End Get
	End Property


End Class
