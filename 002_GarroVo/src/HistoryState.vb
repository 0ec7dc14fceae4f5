Imports System.IO.Compression

''' <summary>
''' A snapshot of one editor change: what changed, where it sits in the document, and the view
''' position and zoom needed to restore it.
''' </summary>
Friend Class ContentEvents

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

End Class
