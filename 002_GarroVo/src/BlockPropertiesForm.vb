Partial Friend Class BlockPropertiesForm

	'- Declarations
	Private bDrag As Boolean
	Private m_iMouseX As Integer
	Private m_iMouseY As Integer
	Private m_oLibrary As DataSet
	Private m_oInitPreview As Image
	Private m_oSourceImage As Image
	Private m_iModifyLibraryId As Integer
	Private m_oHtml As NewsletterEditor
	Private m_oBlock As HtmlBlock
	Private m_sSourcePath As String
	Private m_sSelecetdCategory As String
	Private m_sTextHtml As String
	Private m_sTextText As String
	Private m_oButton As ButtonElement
	Private m_oSocial As ContentTransform
	Private m_oImage As ElementContent
	Private m_sImageSourceImage As String
	Private m_sFileGuid As String
	Private m_oInitIconPvw As Image
	'-- Resize.
	Private m_bLoaded As Boolean
	Private m_snLastDpi As Single

	Private m_iNewLibraryId As Integer
	Private m_sCategory As String
	Private m_sBlockSaveGuid As String

	'- Access
	Public ReadOnly Property SelectedCategoryIndex As Integer
		Get
			' Returns m_iNewLibraryId, not the position of an item in the category combo box.
			Return m_iNewLibraryId
		End Get
	End Property
	Public ReadOnly Property SelectedCategory As String
		Get
			' Nothing until assigned, like every other string field here.
			Return m_sCategory
		End Get
	End Property
	Public ReadOnly Property DescriptionText As String
		Get
			' Returns m_sBlockSaveGuid, not the contents of the description text box.
			Return m_sBlockSaveGuid
		End Get
	End Property

End Class
