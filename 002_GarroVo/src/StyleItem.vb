Partial Friend Class StyleItem

#Region " Private Members "

	Private m_sText As String

	Private m_bIsHeader As Boolean

#Region " Melrolia List View "

	Private m_sEnglishName As String
	Private m_sIconResourceName As String

	Private m_bSeparator As Boolean
	Private m_bIsCustom As Boolean
	''' <summary>
	''' Typed by the export plugin enum, so this class depends on the msplugin assembly.
	''' </summary>
	Private m_ePlugin As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum
	Private m_bIsAll As Boolean
	Private m_tIconColorOverLay As Color
	Private m_bIsImageGallery As Boolean
	Private m_tIconSelectColorOverLay As Color
	Private _StyleCurrent As Boolean
	Private _PageStyle As PageStyle2

#End Region

	Private m_bNoTranslation As Boolean

	Private m_bIsFactory As Boolean
	Private m_bIsRecent As Boolean

#End Region

#Region " Constructors "

	''' <summary>A separator line.</summary>
	Public Sub New(ByVal bSeparator As Boolean)
		m_bSeparator = bSeparator
		m_sText = String.Empty
		m_sEnglishName = String.Empty
	End Sub

	''' <summary>The item that stands for all items of the list (all categories, all purposes).</summary>
	Public Sub New(ByVal bIsAll As Boolean, ByVal sText As String)
		Me.New(sText)
		m_bIsAll = bIsAll
	End Sub

	''' <summary>A built-in (factory) entry, such as a group, category or factory style, with its icon.</summary>
	Public Sub New(ByVal bIsFactory As Boolean, ByVal sText As String, ByVal bIsHeader As Boolean, ByVal sIconResourceName As String)
		Me.New(sText, bIsHeader)
		m_bIsFactory = bIsFactory
		m_sIconResourceName = sIconResourceName
	End Sub

	''' <summary>A plain entry; its text is also its name (Id).</summary>
	Public Sub New(ByVal sText As String)
		m_sText = sText
		m_sEnglishName = sText
	End Sub

	''' <summary>A heading, not to be chosen, when bIsHeader.</summary>
	Public Sub New(ByVal sText As String, ByVal bIsHeader As Boolean)
		Me.New(sText)
		m_bIsHeader = bIsHeader
	End Sub

	''' <summary>A user's own (custom) entry when bIsCustom.</summary>
	Public Sub New(ByVal sText As String, ByVal bIsHeader As Boolean, ByVal bIsCustom As Boolean)
		Me.New(sText, bIsHeader)
		m_bIsCustom = bIsCustom
	End Sub

	''' <summary>An entry of plug-in ePlugin (its blocks are filtered by this kind).</summary>
	Public Sub New(ByVal sText As String, ByVal bIsHeader As Boolean, ByVal bIsCustom As Boolean, ByVal sIconResourceName As String, ByVal ePlugin As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum)
		Me.New(sText, bIsHeader, bIsCustom)
		m_sIconResourceName = sIconResourceName
		m_ePlugin = ePlugin
	End Sub

	''' <summary>A category of the image gallery, drawn with its icon tinted by tIconColorOverlay.</summary>
	Public Sub New(ByVal sText As String, ByVal sIconResourceName As String, ByVal tIconColorOverlay As Color, ByVal bIsImageGallery As Boolean)
		Me.New(sText)
		m_sIconResourceName = sIconResourceName
		m_tIconColorOverLay = tIconColorOverlay
		m_bIsImageGallery = bIsImageGallery
	End Sub

#End Region

#Region " Properties "

	''' <summary>The text shown; for a style its name.</summary>
	Public Property StyleName() As String
		Get
			Return m_sText
		End Get
		Set(ByVal value As String)
			m_sText = value
		End Set
	End Property

	Public ReadOnly Property AlbumName() As String
		Get
			Return m_sText
		End Get
	End Property

	Public ReadOnly Property Category() As String
		Get
			Return m_sText
		End Get
	End Property

	''' <summary>The plug-in whose entry this is (0 for the program's own).</summary>
	Public ReadOnly Property CategoryKind() As Integer
		Get
			Return CInt(m_ePlugin)
		End Get
	End Property

	''' <summary>The name the item was made with, the same in every language (Purpose and EnglishName read it too).</summary>
	Public ReadOnly Property Id() As String
		Get
			Return m_sEnglishName
		End Get
	End Property

	Public ReadOnly Property Purpose() As String
		Get
			Return m_sEnglishName
		End Get
	End Property

	Public ReadOnly Property EnglishName() As String
		Get
			Return m_sEnglishName
		End Get
	End Property

	''' <summary>The page style the item stands for (Entry is the same).</summary>
	Public Property Data() As PageStyle2
		Get
			Return _PageStyle
		End Get
		Set(ByVal value As PageStyle2)
			_PageStyle = value
		End Set
	End Property

	Public Property Entry() As PageStyle2
		Get
			Return _PageStyle
		End Get
		Set(ByVal value As PageStyle2)
			_PageStyle = value
		End Set
	End Property

	Public ReadOnly Property IsSeparator() As Boolean
		Get
			Return m_bSeparator
		End Get
	End Property

	Public ReadOnly Property IsHeader() As Boolean
		Get
			Return m_bIsHeader
		End Get
	End Property

	''' <summary>The item stands for all items (ShowsAll, IsAllItems and IsAllPurposes read the same).</summary>
	Public ReadOnly Property ShowsAll() As Boolean
		Get
			Return m_bIsAll
		End Get
	End Property

	Public ReadOnly Property IsAllItems() As Boolean
		Get
			Return m_bIsAll
		End Get
	End Property

	Public ReadOnly Property IsAllPurposes() As Boolean
		Get
			Return m_bIsAll
		End Get
	End Property

	Public ReadOnly Property IsImageGallery() As Boolean
		Get
			Return m_bIsImageGallery
		End Get
	End Property

	''' <summary>The user's own entry (IsCustomer reads the same).</summary>
	Public ReadOnly Property IsCustom() As Boolean
		Get
			Return m_bIsCustom
		End Get
	End Property

	Public ReadOnly Property IsCustomer() As Boolean
		Get
			Return m_bIsCustom
		End Get
	End Property

	''' <summary>A built-in (factory) entry (IsBuiltIn reads the same).</summary>
	Public ReadOnly Property IsFactoryStyle() As Boolean
		Get
			Return m_bIsFactory
		End Get
	End Property

	Public ReadOnly Property IsBuiltIn() As Boolean
		Get
			Return m_bIsFactory
		End Get
	End Property

	''' <summary>The item stands for no style of its own: a separator, a heading or the all-items entry.</summary>
	Public ReadOnly Property IsPlaceholder() As Boolean
		Get
			Return m_bSeparator OrElse m_bIsHeader OrElse m_bIsAll
		End Get
	End Property

	Public ReadOnly Property IsReal() As Boolean
		Get
			Return Not IsPlaceholder
		End Get
	End Property

	''' <summary>The style is the current master (button) style; the undo history keeps it with each step.</summary>
	Public Property IsMasterButton() As Boolean
		Get
			Return _StyleCurrent
		End Get
		Set(ByVal value As Boolean)
			_StyleCurrent = value
		End Set
	End Property

	''' <summary>The style is in the list of recently used styles.</summary>
	Public Property IsRecent() As Boolean
		Get
			Return m_bIsRecent
		End Get
		Set(ByVal value As Boolean)
			m_bIsRecent = value
		End Set
	End Property

	Public Overrides Function ToString() As String
		Return m_sText
	End Function

#End Region

	Partial Public Class PageStyle2
		Implements IComparable

		''' <summary>
		''' Icon, the five colors and IsFactory are public fields that any holder can change.
		''' </summary>
		Public Icon As Image
		Private m_name As String
		Public Color1 As Color
		Public Color2 As Color
		Public Color3 As Color
		Public Color4 As Color
		Public Color5 As Color
		Public IsFactory As Boolean

		''' <summary>The style's five colours, in order; setting them copies them into this style.</summary>
		Public Property Settings As Color()
			Get
				Return {Color1, Color2, Color3, Color4, Color5}
			End Get
			Set(ByVal value As Color())
				If value Is Nothing OrElse value.Length < 5 Then Return
				Color1 = value(0) : Color2 = value(1) : Color3 = value(2) : Color4 = value(3) : Color5 = value(4)
			End Set
		End Property

		Public Property Name As String
			Get
				Return m_name
			End Get
			Set(ByVal value As String)
				m_name = value
			End Set
		End Property

		''' <summary>
		''' Orders styles by name.
		''' </summary>
		Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
			Return String.Compare(m_name, DirectCast(obj, PageStyle2).m_name, StringComparison.CurrentCulture)
		End Function

	End Class

End Class
