Imports System.Web.UI.HtmlControls

'Goal: Manage blocks and document synchronization

#Region " Block Collection "

''' <summary>
''' Blocks collection
''' </summary>
Partial Friend Class BlockCollection

    Implements ICollection, IDisposable

    ''' <summary>
    ''' A Visual Basic Collection: positions start at 1, and string keys match without regard to
    ''' case.
    ''' </summary>
    Private m_oBlocks As Collection
    Private m_oWebBrowser As WebBrowser

    Private m_bDisposed As Boolean = False

#Region " Collection handlers "

    ''' <summary>
    '''     Implements IEnumerator interface to allow access like in up to date collections
    ''' </summary>
    Private Class BlockEnumerator : Implements IEnumerator

        Dim m_oBlocks As BlockCollection
        Dim Cursor As Integer

        Public Sub New(ByVal oBlocks As BlockCollection)
            m_oBlocks = oBlocks
            Cursor = 0
        End Sub

        Public ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                ' Reads the live collection, so adding or removing blocks during enumeration
                ' shifts what Current returns.
                Return m_oBlocks.Item(Cursor)
            End Get
        End Property

        ''' <summary>
        ''' Increments before reading, so the first call moves to item 1 of the one-based
        ''' collection. With 3 blocks, the calls return True, True, True, then False at Cursor 4.
        ''' Current is only valid after MoveNext has returned True.
        ''' </summary>
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            Cursor += 1
            Return Cursor <= m_oBlocks.Count
        End Function

        ''' <summary>
        ''' Back to 0, so the next MoveNext lands on item 1 again.
        ''' </summary>
        Public Sub Reset() Implements IEnumerator.Reset
            Cursor = 0
        End Sub

    End Class

    ''' <summary>
    ''' Looks the block up by key; an Id not in the collection raises an exception instead of
    ''' returning Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Id As String) As HtmlBlock
        Get
            Return DirectCast(m_oBlocks.Item(Id), HtmlBlock)
        End Get
    End Property

    ''' <summary>
    ''' Index is one-based: Item(1) is the first block.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As HtmlBlock
        Get
            Return DirectCast(m_oBlocks.Item(Index), HtmlBlock)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return m_oBlocks.Count
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the collection itself; the collection does no locking of its own, as IsSynchronized
    ''' reports.
    ''' </summary>
    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
        ' Collection position i goes to array slot index + i - 1: with index 5 and three blocks,
        ' slots 5, 6 and 7 are filled. The array must have room for Count elements starting at
        ' index.
        For i As Integer = 1 To m_oBlocks.Count
            array.SetValue(m_oBlocks.Item(i), index + i - 1)
        Next
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New BlockEnumerator(Me)
    End Function

#End Region 'Collection handlers

    ''' <summary>
    ''' Only marks the collection; the blocks it holds are not disposed here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_bDisposed = True
    End Sub

End Class

#End Region 'Block collection

#Region " Block object "

Partial Friend Class HtmlBlock : Implements IDisposable

#Region "Vars"
    Private m_sId As String
    Private m_oWebBrowser As WebBrowser

    Private m_sLibraryGuid As String
    Private m_sOuterHTML As String
    Private m_sInnerHtml As String
    Private m_sDataFixed As String
    Private _Locked As Boolean
    Private _HasChanged As Boolean

    Private m_iFactoryID As Integer
    Private m_iVersion As Integer
    Private m_bIsSpacer As Boolean
    Private m_sCssStyle As String
    Private m_oTable As HtmlTable

    Private m_bHasViewonline As Boolean
    Private m_bIsEmptyVideo As Boolean
    Private m_sLoadingParentXmlByteProgressMessage As String
    Private m_sLoadingParentCompositProgressMessage As String

    Private _LoadingParent As IJournalWriter
    Private m_iMinRequiredWidth As Integer
    Private m_iSaveWidth As Integer

    Private m_lstEmbeddedImages As List(Of String)

    'Debug
    Private m_sVerboseDebugPath As String

    Private m_oStyle As NewsletterEditor.CellFormat

    Private m_oMargins As BoxSpacing
    Private m_oBorders As BoxSpacing


    'IDisposable
    Private m_bDisposed As Boolean = False

#End Region

#Region "Struct"
    ''' <summary>
    ''' Margins structure
    ''' </summary>
    Friend Class BoxSpacing
        Public ReadOnly Property Left() As Integer
            Get
                Return m_iLeft
            End Get
        End Property

        Private m_iLeft As Integer

        Public ReadOnly Property Top() As Integer
            Get
                Return m_iTop
            End Get
        End Property
        Private m_iTop As Integer

        Public ReadOnly Property Right() As Integer
            Get
                Return m_iRight
            End Get
        End Property
        Private m_iRight As Integer

        Public ReadOnly Property Bottom() As Integer
            Get
                Return m_iBottom
            End Get
        End Property
        Private m_iBottom As Integer

    End Class

    ''' <summary>
    ''' Keeps an old guid and the guid that replaces it
    ''' </summary>
    Private Structure GuidChange
        Dim OldGuid As String
        Dim NewGuid As String
    End Structure

    ''' <summary>
    ''' Inside HtmlBlock the name DatePart refers to this enum and hides the Visual Basic DatePart
    ''' function; call that one as DateAndTime.DatePart.
    ''' </summary>
    Friend Enum DatePart As Integer
        Year = 1
    End Enum

    Private Structure HtmlSegment
        Dim Html As String
        Dim Width As Integer
    End Structure

#End Region

#Region " Properties "

#Region "Links to active document"

    Public ReadOnly Property Id() As String
        Get
            Return Me.m_sId
        End Get
    End Property

    Public Property OuterHtml() As String
        Get
            Return m_sOuterHTML
        End Get
        Set(ByVal value As String)
            ' Stores the value only; this setter does not set HasChanged.
            m_sOuterHTML = value
        End Set
    End Property

    Public ReadOnly Property LibraryGuid() As String
        Get
            Return m_sLibraryGuid
        End Get
    End Property

    Public ReadOnly Property FixedData() As String
        Get
            Return m_sDataFixed
        End Get
    End Property

    Public Property Locked() As Boolean
        Get
            Return _Locked
        End Get
        Set(ByVal value As Boolean)
            _Locked = value
        End Set
    End Property

    Public Property HasChanged() As Boolean
        Get
            Return _HasChanged
        End Get
        Set(ByVal value As Boolean)
            _HasChanged = value
        End Set
    End Property

    Public Property FactoryId() As Integer
        Get
            Return m_iFactoryID
        End Get
        Set(ByVal value As Integer)
            m_iFactoryID = value
        End Set
    End Property

    Public ReadOnly Property Version() As Integer
        Get
            Return m_iVersion
        End Get
    End Property

    Public ReadOnly Property IsSpacer() As Boolean
        Get
            Return m_bIsSpacer
        End Get
    End Property

    Public Property CssStyle() As String
        Get
            Return m_sCssStyle
        End Get
        Set(ByVal value As String)
            m_sCssStyle = value

            ' A new style invalidates the fixed data: FixedData returns Nothing until it is set
            ' again.
            m_sDataFixed = Nothing
        End Set
    End Property

    Public ReadOnly Property Table() As HtmlTable
        Get
            Return m_oTable
        End Get
    End Property

    Public ReadOnly Property HasViewonline() As Boolean
        Get
            Return m_bHasViewonline
        End Get
    End Property

    Public ReadOnly Property IsEmptyVideo() As Boolean
        Get
            Return m_bIsEmptyVideo
        End Get
    End Property

#Region "For multiple sources support"

    Public Property LoadingParent() As IJournalWriter
        Get
            Return _LoadingParent
        End Get
        Set(ByVal value As IJournalWriter)
            _LoadingParent = value
        End Set
    End Property

    Public ReadOnly Property MinRequiredWidth() As Integer
        Get
            Return m_iMinRequiredWidth
        End Get
    End Property

    Public ReadOnly Property SaveWidth() As Integer
        Get
            Return m_iSaveWidth
        End Get
    End Property

#End Region 'For multiple sources support

    Public Property Browser() As WebBrowser
        Get
            Return m_oWebBrowser
        End Get
        Set(ByVal value As WebBrowser)
            m_oWebBrowser = value
        End Set
    End Property

#End Region 'Links to active document

#Region "Images hot swap"

    ''' <summary>
    ''' List of images that have been manually updated by user action
    ''' </summary>
    Public WriteOnly Property EmbeddedImages() As List(Of String)
        Set(ByVal value As List(Of String))
            ' Keeps the caller's list, not a copy, so later changes the caller makes to it are
            ' seen by the block.
            m_lstEmbeddedImages = value
        End Set
    End Property

#End Region 'Images hot swap

    Public Property VerboseDebugPath() As String
        Get
            Return m_sVerboseDebugPath
        End Get
        Set(ByVal value As String)
            m_sVerboseDebugPath = value
        End Set
    End Property

    Public Property Style() As NewsletterEditor.CellFormat
        Get
            Return m_oStyle
        End Get
        Set(ByVal value As NewsletterEditor.CellFormat)
            m_oStyle = value
        End Set
    End Property

    Public ReadOnly Property Margins() As BoxSpacing
        Get
            Return m_oMargins
        End Get
    End Property

    Public ReadOnly Property Borders() As BoxSpacing
        Get
            Return m_oBorders
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Only records disposal; the browser and table references are not released here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_bDisposed = True
    End Sub

End Class

#End Region
