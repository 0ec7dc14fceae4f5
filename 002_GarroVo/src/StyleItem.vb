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

		''' <summary>
		''' Orders styles by name.
		''' </summary>
		Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
			Return String.Compare(m_name, DirectCast(obj, PageStyle2).m_name, StringComparison.CurrentCulture)
		End Function

	End Class

End Class
