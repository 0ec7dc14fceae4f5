Friend Class FontListItem

#Region " Private Members "

	Private m_sText As String
	Private m_oImg As Image
	Private m_oFont As Font
	Private m_bIsFontList As Boolean
	Private m_oSelectedImg As Image

	Public Localized As Boolean

	Public RightToLeft As Boolean

	Public AcceleratorText As String

    Public AcceleratorIndent As Integer

	Public AcceleratorColor As Color

	''' <summary>
	''' Free slot for caller data; it can hold any object.
	''' </summary>
	Public Tag As Object

#End Region

End Class
