Imports System.IO.Compression

''' <summary>
''' A snapshot of one editor change: what changed, where it sits in the document, and the view
''' position and zoom needed to restore it.
''' </summary>
Friend Class HistoryState

#Region "Enumerations"

    ''' <summary>
    ''' Reset is 0, so a new state defaults to Reset. Values are list positions, so inserting a kind
    ''' in the middle changes every number after it.
    ''' </summary>
    Public Enum ChangeKind
        ' Body change
        Reset

        BodyRTL

        ' Cell change
        CellEdit
        CellStyle
        CellLockStyle
        ParagraphRTL
        SocialStyle

        ' Content change
        TextEdit
        Button
        ImageStyle
        ImageEdit
        ImageAllLock
        Social

        ResizeBody
        ResizeColumn
        ResizeTop
        ResizeRow
        ResizeImage ' the image has been resized 

        ContentsChange

        ' Block action
        BlockDelete
        BlockAdd
        BlockStyle
        BlockLock

        BlockContents

        TitleAndPreheader

        ' page
        PageColor

        ElementMove

        BodyBgColor
    End Enum

#End Region ' Enumerations

#Region "Members"

    Private m_eType As ChangeKind
    Private _BodyWidth As Integer
    Private m_sDescription As String
    Private m_sGuidElement As String
    Private _ModifiedGuid As String
    Private m_sGuidParent As String
    ''' <summary>
    ''' Scroll offsets and zoom are stored so the view can be returned to where the change was made.
    ''' </summary>
    Private m_iScrollLeft As Integer
    Private m_iScrollTop As Integer
    Private m_iZoom As Integer
    Private m_sHtmlRangeBookmark As String
    Private m_sSelectionId As String
    Private m_sStyleEnglishName As String
    Private m_bStyleCurrent As Boolean
    Private m_sTempDataByte As String
    Private m_sTempDataByte2 As String
    Private m_sTempDataText As String
    Private m_bTempDataTextIsFile As Boolean
    Private m_iDataIntger As Integer
    Private m_bDataBoolean As Boolean
    Private m_sCompositFile As String
    Private m_bHasCompositData As Boolean
    Private m_bIsRedo As Boolean

#End Region ' Members

#Region "Construction"

    ''' <summary>
    ''' Records one state. oData is what the change touched: text (html, ids, style text) is kept as
    ''' it is, bytes (document, block, container) go compressed into temp files, a number, flag or
    ''' enum value is kept as a number.
    ''' </summary>
    Friend Sub New(ByVal oData As Object, ByVal iBodyWidth As Integer, ByVal eKind As ChangeKind, ByVal sDescription As String, ByVal sElementId As String, ByVal sSecondaryId As String, ByVal iScrollLeft As Integer, ByVal iScrollTop As Integer, ByVal iZoom As Integer, ByVal sSelectedCellId As String, ByVal sSelectedElementId As String, ByVal sStyleName As String, ByVal bStyleIsMasterButton As Boolean, ByVal abComposite As Byte(), ByVal bIsRedo As Boolean, ByVal abContainer As Byte())
        m_eType = eKind
        _BodyWidth = iBodyWidth
        m_sDescription = sDescription
        m_sGuidElement = sElementId
        _ModifiedGuid = sSecondaryId
        m_iScrollLeft = iScrollLeft
        m_iScrollTop = iScrollTop
        m_iZoom = iZoom
        m_sGuidParent = sSelectedCellId
        m_sSelectionId = sSelectedElementId
        m_sStyleEnglishName = sStyleName
        m_bStyleCurrent = bStyleIsMasterButton
        m_bIsRedo = bIsRedo

        Select Case True
            Case oData Is Nothing
            Case TypeOf oData Is Byte()
                m_sTempDataByte = StoreBytes(CType(oData, Byte()))
            Case TypeOf oData Is String
                m_sTempDataText = CStr(oData)
            Case Else
                m_iDataIntger = CInt(oData)
                m_bDataBoolean = (m_iDataIntger <> 0)
        End Select

        m_sTempDataByte2 = StoreBytes(abContainer)
        m_bHasCompositData = abComposite IsNot Nothing AndAlso abComposite.Length > 0
        If m_bHasCompositData Then m_sCompositFile = StoreBytes(abComposite)
    End Sub

    ''' <summary> Writes abData gzipped to a new temp file and gives its path ("" for Nothing). </summary>
    Private Shared Function StoreBytes(ByVal abData As Byte()) As String
        If abData Is Nothing Then Return String.Empty
        Dim sFile As String = IO.Path.GetTempFileName()
        Using oFile As New IO.FileStream(sFile, IO.FileMode.Create), oZip As New GZipStream(oFile, CompressionMode.Compress)
            oZip.Write(abData, 0, abData.Length)
        End Using
        Return sFile
    End Function

    ''' <summary> Reads back the bytes StoreBytes wrote to sFile (Nothing for ""). </summary>
    Private Shared Function LoadBytes(ByVal sFile As String) As Byte()
        If sFile = String.Empty Then Return Nothing
        Using oFile As New IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read), oZip As New GZipStream(oFile, CompressionMode.Decompress), oOut As New IO.MemoryStream()
            oZip.CopyTo(oOut)
            Return oOut.ToArray()
        End Using
    End Function

    ''' <summary> Deletes the temp files of this state once the history drops it. </summary>
    Friend Sub DeleteFiles()
        For Each sFile As String In New String() {m_sTempDataByte, m_sTempDataByte2, m_sCompositFile}
            If sFile <> String.Empty Then IO.File.Delete(sFile)
        Next
        m_sTempDataByte = String.Empty
        m_sTempDataByte2 = String.Empty
        m_sCompositFile = String.Empty
    End Sub

#End Region ' Construction

#Region "Properties"

    ''' <summary> What changed </summary>
    Public ReadOnly Property Kind As ChangeKind
        Get
            Return m_eType
        End Get
    End Property

    ''' <summary> What changed (the name the form's ControlCallbacks read) </summary>
    Public ReadOnly Property ContentType As ChangeKind
        Get
            Return m_eType
        End Get
    End Property

    ''' <summary> The text the undo/redo buttons show for the step </summary>
    Public ReadOnly Property Description As String
        Get
            Return m_sDescription
        End Get
    End Property

    ''' <summary> The width of the content when the state was taken </summary>
    Public ReadOnly Property BodyWidth As Integer
        Get
            Return _BodyWidth
        End Get
    End Property

    ''' <summary> The id of the element, block or cell that changed </summary>
    Public ReadOnly Property ElementId As String
        Get
            Return m_sGuidElement
        End Get
    End Property

    ''' <summary> The id of the block or cell that changed (the name the block handlers read) </summary>
    Public ReadOnly Property Header As String
        Get
            Return m_sGuidElement
        End Get
    End Property

    ''' <summary> The other id a change touches: the block before a deleted one, a move's target </summary>
    Public ReadOnly Property SecondaryId As String
        Get
            Return _ModifiedGuid
        End Get
    End Property

    ''' <summary> The cell that held the caret </summary>
    Public ReadOnly Property SelectedCellId As String
        Get
            Return m_sGuidParent
        End Get
    End Property

    ''' <summary> The element that was selected </summary>
    Public ReadOnly Property ElementContentId As String
        Get
            Return m_sSelectionId
        End Get
    End Property

    Public ReadOnly Property ScrollLeft As Integer
        Get
            Return m_iScrollLeft
        End Get
    End Property

    Public ReadOnly Property ScrollTop As Integer
        Get
            Return m_iScrollTop
        End Get
    End Property

    Public ReadOnly Property ZoomLevel As Integer
        Get
            Return m_iZoom
        End Get
    End Property

    ''' <summary> The style chosen in the style list </summary>
    Public ReadOnly Property StyleName As String
        Get
            Return m_sStyleEnglishName
        End Get
    End Property

    Public ReadOnly Property StyleIsMasterButton As Boolean
        Get
            Return m_bStyleCurrent
        End Get
    End Property

    ''' <summary> The text the change touched: html, an id or a style's text </summary>
    Public ReadOnly Property ControlId As String
        Get
            Return m_sTempDataText
        End Get
    End Property

    ''' <summary> The bytes the change touched: the document, a block's attributes </summary>
    Public ReadOnly Property BlockData As Byte()
        Get
            Return LoadBytes(m_sTempDataByte)
        End Get
    End Property

    ''' <summary> The attributes of a move's target container </summary>
    Public ReadOnly Property ContainerData As Byte()
        Get
            Return LoadBytes(m_sTempDataByte2)
        End Get
    End Property

    Public ReadOnly Property HasComposite As Boolean
        Get
            Return m_bHasCompositData
        End Get
    End Property

    ''' <summary> The composits snapshot taken with the state </summary>
    Public ReadOnly Property CompositeData As Byte()
        Get
            Return LoadBytes(m_sCompositFile)
        End Get
    End Property

    ''' <summary> The number the change touched: a size, a colour, a flag (True is not 0) </summary>
    Public ReadOnly Property Position As Integer
        Get
            Return m_iDataIntger
        End Get
    End Property

    ''' <summary> The number the change touched read as a flag: right to left </summary>
    Public ReadOnly Property NewRtlValue As Boolean
        Get
            Return m_bDataBoolean
        End Get
    End Property

    ''' <summary> True for the state after the change, which a redo applies </summary>
    Public ReadOnly Property IsRedo As Boolean
        Get
            Return m_bIsRedo
        End Get
    End Property

    ''' <summary> Whether applying the state sets the composits' merged mso border </summary>
    Public Property MergeMsoBorder As Boolean

    Public Property MergeMsoBorderColour As String

#End Region ' Properties

End Class
