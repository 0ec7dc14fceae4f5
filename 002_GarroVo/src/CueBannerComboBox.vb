' A ComboBox that keeps a cue-banner string and passes it to its native window with
' CB_SETCUEBANNER.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Friend Class CueBannerComboBox
	Inherits System.Windows.Forms.ComboBox

	Private Const CB_SETCUEBANNER As UInt32 = &H1703

	Private m_sCueBanner As String

	<DllImport("user32.dll", EntryPoint:="SendMessageW")> _
	Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wp As Int32, <MarshalAs(UnmanagedType.LPWStr)> ByVal lp As String) As Int32
	End Function

	Public Property CueBanner() As String
		Get
			Return Me.m_sCueBanner
		End Get
		Set(ByVal value As String)
			Me.m_sCueBanner = value
			' Reading Handle creates the native window if it does not exist yet, so the setter
			' works even before the control is shown.
			SendMessage(Me.Handle, CInt(CB_SETCUEBANNER), 0, value)
		End Set
	End Property

End Class
