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

	''' <summary>An entry with the text sText (a section heading such as "fonts.sites,,").</summary>
	Public Sub New(ByVal sText As String)
		m_sText = sText
	End Sub

	''' <summary>The font sText; bIsFontList: the entry stands in the list of fonts.</summary>
	Public Sub New(ByVal sText As String, ByVal bIsFontList As Boolean)
		Me.New(sText)
		m_bIsFontList = bIsFontList
	End Sub

	''' <summary>The text shown: for a font entry its font name (FontName reads the same).</summary>
	Public ReadOnly Property DisplayText() As String
		Get
			Return If(m_sText, String.Empty)
		End Get
	End Property

	Public ReadOnly Property FontName() As String
		Get
			Return DisplayText
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return DisplayText
	End Function

End Class
