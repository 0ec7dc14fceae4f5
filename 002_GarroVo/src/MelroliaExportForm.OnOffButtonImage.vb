Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Class MelroliaExportForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Returns a DPI-scaled copy of the image stored under key in m_oOnOffBtnColl. A missing or
	''' empty collection, an unknown key, or a failure gives Nothing.
	''' </summary>
	Private Function GetOnOffButtonImage(key As String) As Image
		Dim result As Image = Nothing
		Try
			If Me.m_oOnOffBtnColl Is Nothing OrElse Me.m_oOnOffBtnColl.Count = 0 OrElse Me.m_oOnOffBtnColl.Contains(key) = False Then
				Exit Try
			End If
			result = DpiScaler.ScaleImage(DirectCast(Me.m_oOnOffBtnColl(key), Image))
		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 59831), "", False)
		End Try
		Return result
	End Function

End Class
