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
	Public ReadOnly Property NewLibraryId As Integer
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
	Public ReadOnly Property BlockSaveGuid As String
		Get
			' Returns m_sBlockSaveGuid, not the contents of the description text box.
			Return m_sBlockSaveGuid
		End Get
	End Property

#Region " Results "

	''' <summary>The category the item was saved under (the name the library's list selects).</summary>
	Public ReadOnly Property LibraryName As String
		Get
			Return m_sCategory
		End Get
	End Property

	Public ReadOnly Property BlockName As String
		Get
			Return m_sCategory
		End Get
	End Property

	Public ReadOnly Property SelectedTextItem As String
		Get
			Return m_sCategory
		End Get
	End Property

	Public ReadOnly Property ImageCategory As String
		Get
			Return m_sCategory
		End Get
	End Property

	Public ReadOnly Property NewImageName2 As String
		Get
			Return m_sCategory
		End Get
	End Property

	''' <summary>The id of the saved item in its library.</summary>
	Public ReadOnly Property ItemId As Integer
		Get
			Return m_iNewLibraryId
		End Get
	End Property

#End Region

#Region " Constructors "

	''' <summary>The columns of a library table: id, category, description, the item's HTML and its preview.</summary>
	Private Const COL_ID As String = "ID"
	Private Const COL_CATEGORY As String = "Category"
	Private Const COL_DESCRIPTION As String = "Description"
	Private Const COL_HTML As String = "Html"
	Private Const COL_PREVIEW As String = "Preview"

	Private m_eOperation As LibraryOperation

	''' <summary>Saves the block oBlock (its preview oPreview) of oHtml to the block library, offering sLibraryName as category.</summary>
	Public Sub New(ByVal oBlock As HtmlBlock, ByVal oPreview As Image, ByVal oHtml As NewsletterEditor, ByVal sLibraryName As String)
		Me.New(LibraryOperation.BlockLibrary, oHtml, sLibraryName)
		m_oBlock = oBlock
		m_oInitPreview = oPreview
	End Sub

	''' <summary>Saves the text element oText to the text library.</summary>
	Public Sub New(ByVal oText As HtmlElement, ByVal oHtml As NewsletterEditor, ByVal sLibraryName As String)
		Me.New(LibraryOperation.Text, oHtml, sLibraryName)
		m_sTextHtml = oText.OuterHtml
		m_sTextText = oText.InnerText
	End Sub

	''' <summary>Saves the button oButton to the button library.</summary>
	Public Sub New(ByVal oButton As ButtonElement, ByVal oHtml As NewsletterEditor, ByVal sLibraryName As String)
		Me.New(LibraryOperation.Button, oHtml, sLibraryName)
		m_oButton = oButton
	End Sub

	''' <summary>Saves the social bar oSocial to the social library.</summary>
	Public Sub New(ByVal oSocial As ContentTransform, ByVal oHtml As NewsletterEditor, ByVal sLibraryName As String)
		Me.New(LibraryOperation.Social, oHtml, sLibraryName)
		m_oSocial = oSocial
	End Sub

	''' <summary>Saves the image oImage to the image library.</summary>
	Public Sub New(ByVal oImage As ElementContent, ByVal oHtml As NewsletterEditor, ByVal sLibraryName As String)
		Me.New(LibraryOperation.Image, oHtml, sLibraryName)
		m_oImage = oImage
	End Sub

	''' <summary>Edits the library item iId of the library eOperation names: its category and description, or deletes it (Abort).</summary>
	Public Sub New(ByVal iId As Integer, ByVal eOperation As LibraryOperation)
		Me.New(eOperation, Nothing, String.Empty)
		m_iModifyLibraryId = iId
	End Sub

	Private Sub New(ByVal eOperation As LibraryOperation, ByVal oHtml As NewsletterEditor, ByVal sLibraryName As String)
		InitializeComponent()
		m_eOperation = eOperation
		m_oHtml = oHtml
		m_sSelecetdCategory = sLibraryName
		m_oLibrary = LibraryOf(eOperation)
	End Sub

	''' <summary>The user's library for the kind eOperation names.</summary>
	Private Shared Function LibraryOf(ByVal eOperation As LibraryOperation) As DataSet
		Select Case eOperation
			Case LibraryOperation.BlockLibrary : Return AppUtilities.glb_BlockData
			Case LibraryOperation.Text : Return AppUtilities.glb_TextData
			Case LibraryOperation.Button : Return AppUtilities.glb_ButtonData
			Case LibraryOperation.Image : Return AppUtilities.glb_ImageData
			Case LibraryOperation.Social : Return AppUtilities.glb_SocialData
		End Select
		Return Nothing
	End Function

	''' <summary>Hands a library created here on to its place in AppUtilities.</summary>
	Private Shared Sub StoreLibrary(ByVal eOperation As LibraryOperation, ByVal oData As DataSet)
		Select Case eOperation
			Case LibraryOperation.BlockLibrary : AppUtilities.glb_BlockData = oData
			Case LibraryOperation.Text : AppUtilities.glb_TextData = oData
			Case LibraryOperation.Button : AppUtilities.glb_ButtonData = oData
			Case LibraryOperation.Image : AppUtilities.glb_ImageData = oData
			Case LibraryOperation.Social : AppUtilities.glb_SocialData = oData
		End Select
	End Sub

#End Region

#Region " Events "

	Private Function ItemRow() As DataRow
		If m_oLibrary Is Nothing OrElse m_oLibrary.Tables.Count = 0 OrElse Not m_oLibrary.Tables(0).Columns.Contains(COL_ID) Then Return Nothing
		Dim aoRows As DataRow() = m_oLibrary.Tables(0).Select(COL_ID & " = " & CStr(m_iModifyLibraryId))
		Return If(aoRows.Length = 0, Nothing, aoRows(0))
	End Function

	Private Sub BlockPropertiesForm_Load(sender As Object, e As EventArgs) Handles Me.Load
		m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
		If m_oLibrary IsNot Nothing AndAlso m_oLibrary.Tables.Count > 0 AndAlso m_oLibrary.Tables(0).Columns.Contains(COL_CATEGORY) Then
			For Each oRow As DataRow In m_oLibrary.Tables(0).Rows
				Dim sCat As String = If(oRow.IsNull(COL_CATEGORY), String.Empty, CStr(oRow(COL_CATEGORY)))
				If sCat <> String.Empty AndAlso Not Me._cboCategory.Items.Contains(sCat) Then Me._cboCategory.Items.Add(sCat)
			Next
		End If
		Dim oRowEdit As DataRow = If(m_iModifyLibraryId <> 0, ItemRow(), Nothing)
		Me._llbDelete.Visible = (oRowEdit IsNot Nothing)
		If oRowEdit IsNot Nothing Then
			m_sSelecetdCategory = If(oRowEdit.IsNull(COL_CATEGORY), String.Empty, CStr(oRowEdit(COL_CATEGORY)))
			If oRowEdit.Table.Columns.Contains(COL_DESCRIPTION) AndAlso Not oRowEdit.IsNull(COL_DESCRIPTION) Then Me._txtDescription.Text = CStr(oRowEdit(COL_DESCRIPTION))
			If oRowEdit.Table.Columns.Contains(COL_PREVIEW) AndAlso Not oRowEdit.IsNull(COL_PREVIEW) Then m_oInitPreview = DpiScaler.ImageFromBytes(oRowEdit(COL_PREVIEW))
		ElseIf m_eOperation = LibraryOperation.Text Then
			Me._txtDescription.Text = If(m_sTextText, String.Empty).Trim
		End If
		Me._cboCategory.Text = m_sSelecetdCategory
		If m_oInitPreview IsNot Nothing Then Me.picPreview.Image = ProportionalThumbStyle(m_oInitPreview, 180, 120)
		m_bLoaded = True
	End Sub

	''' <summary>The HTML of the item being saved.</summary>
	Private Function ItemHtml() As String
		Select Case m_eOperation
			Case LibraryOperation.BlockLibrary : Return If(m_oBlock Is Nothing, String.Empty, m_oBlock.OuterHtml)
			Case LibraryOperation.Text : Return m_sTextHtml
			Case LibraryOperation.Button : Return If(m_oButton Is Nothing, String.Empty, m_oButton.HtmlCode)
			Case LibraryOperation.Social : Return If(m_oSocial Is Nothing, String.Empty, m_oSocial.HtmlCode)
			Case LibraryOperation.Image : Return If(m_oImage Is Nothing, String.Empty, m_oImage.Html)
		End Select
		Return String.Empty
	End Function

	''' <summary>OK saves the item (or the edit) under the category entered; without a category the dialog stays open.</summary>
	Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
		Dim sCategory As String = Me._cboCategory.Text.Trim
		If sCategory = String.Empty Then Me.ActiveControl = Me._cboCategory : Return
		Dim oRow As DataRow
		If m_iModifyLibraryId <> 0 Then
			oRow = ItemRow()
			If oRow Is Nothing Then Return
			m_iNewLibraryId = m_iModifyLibraryId
		Else
			If m_oLibrary Is Nothing OrElse m_oLibrary.Tables.Count = 0 Then
				m_oLibrary = New DataSet()
				With m_oLibrary.Tables.Add().Columns
					.Add(COL_ID, GetType(Integer)) : .Add(COL_CATEGORY, GetType(String)) : .Add(COL_DESCRIPTION, GetType(String))
					.Add(COL_HTML, GetType(String)) : .Add(COL_PREVIEW, GetType(Byte()))
				End With
				StoreLibrary(m_eOperation, m_oLibrary)
			End If
			Dim oTable As DataTable = m_oLibrary.Tables(0)
			' Items of the user get ids from LIBRARYIDCUSTOMOFFSET on, apart from the built-in ones.
			m_iNewLibraryId = AppUtilities.LIBRARYIDCUSTOMOFFSET
			For Each oOld As DataRow In oTable.Rows
				If Not oOld.IsNull(COL_ID) Then m_iNewLibraryId = Math.Max(m_iNewLibraryId, CInt(oOld(COL_ID)))
			Next
			m_iNewLibraryId += 1
			oRow = oTable.NewRow()
			oRow(COL_ID) = m_iNewLibraryId
			If oTable.Columns.Contains(COL_HTML) Then oRow(COL_HTML) = ItemHtml()
			If oTable.Columns.Contains(COL_PREVIEW) AndAlso m_oInitPreview IsNot Nothing Then oRow(COL_PREVIEW) = DpiScaler.ImageToBytes(ProportionalThumbStyle(m_oInitPreview, 180, 120))
			oTable.Rows.Add(oRow)
		End If
		oRow(COL_CATEGORY) = sCategory
		If oRow.Table.Columns.Contains(COL_DESCRIPTION) Then oRow(COL_DESCRIPTION) = Me._txtDescription.Text.Trim
		m_sCategory = sCategory
		m_sBlockSaveGuid = Me._txtDescription.Text.Trim
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	''' <summary>Delete asks the caller to remove the item (DialogResult.Abort).</summary>
	Private Sub _llbDelete_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles _llbDelete.LinkClicked
		Me.DialogResult = DialogResult.Abort
		Me.Close()
	End Sub

	Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
		Me.DialogResult = DialogResult.Cancel
		Me.Close()
	End Sub

#End Region

#Region " Images "

	''' <summary>The thumbnail size of a library item, in pixels.</summary>
	Private Const THUMB_SIZE As Integer = 160

	''' <summary>The library thumbnail of oImage: fitted into THUMB_SIZE square; a smaller image is enlarged only when bEnlarge.</summary>
	Public Shared Function ResizeImageEx(ByVal oImage As Image, ByVal bEnlarge As Boolean) As Image
		If Not bEnlarge AndAlso oImage.Width <= THUMB_SIZE AndAlso oImage.Height <= THUMB_SIZE Then Return New Bitmap(oImage)
		Return ProportionalThumbStyle(oImage, THUMB_SIZE, THUMB_SIZE)
	End Function

	''' <summary>oImage at half its width and height (at least one pixel).</summary>
	Public Shared Function ResizeImage_HalfSize(ByVal oImage As Image) As Image
		Return Scaled(oImage, Math.Max(1, oImage.Width \ 2), Math.Max(1, oImage.Height \ 2))
	End Function

	''' <summary>oImage fitted into iMaxWidth × iMaxHeight, keeping its proportions.</summary>
	Public Shared Function ProportionalThumbStyle(ByVal oImage As Image, ByVal iMaxWidth As Integer, ByVal iMaxHeight As Integer) As Image
		Dim dScale As Double = Math.Min(iMaxWidth / oImage.Width, iMaxHeight / oImage.Height)
		Return Scaled(oImage, Math.Max(1, CInt(oImage.Width * dScale)), Math.Max(1, CInt(oImage.Height * dScale)))
	End Function

	Private Shared Function Scaled(ByVal oImage As Image, ByVal iWidth As Integer, ByVal iHeight As Integer) As Image
		Dim oBmp As New Bitmap(iWidth, iHeight, Imaging.PixelFormat.Format32bppArgb)
		Using g As Graphics = Graphics.FromImage(oBmp)
			g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
			g.DrawImage(oImage, 0, 0, iWidth, iHeight)
		End Using
		Return oBmp
	End Function

#End Region

End Class
