Partial Friend Class StyleDeleteForm

#Region " Private Members "

	Private m_snLastDpi As Single
	Private bDrag As Boolean
	Private m_iMouseX As Integer
	Private m_iMouseY As Integer
	''' <summary>
	''' Public field, so any code holding the form can read or replace this list.
	''' </summary>
	Public lstDeletedStyles As List(Of String)

	Private m_oDtsStyles As DataSet

#End Region

End Class
