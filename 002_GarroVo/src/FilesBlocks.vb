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

#Region "Names the editor form uses"

    Public ReadOnly Property BlockId() As String
        Get
            Return Me.m_sId
        End Get
    End Property

    ''' <summary>The block's lock (IsLocked, LockStyles and IsBlockLocked are the same lock as Locked).</summary>
    Public ReadOnly Property IsLocked() As Boolean
        Get
            Return _Locked
        End Get
    End Property

    Public Property LockStyles() As Boolean
        Get
            Return _Locked
        End Get
        Set(ByVal value As Boolean)
            _Locked = value
        End Set
    End Property

    Public ReadOnly Property IsBlockLocked() As Boolean
        Get
            Return _Locked
        End Get
    End Property

    ''' <summary>The block is a spacer: it has no cells or style of its own to edit.</summary>
    Public ReadOnly Property IsSpacerBlock() As Boolean
        Get
            Return m_bIsSpacer
        End Get
    End Property

    Public Property IsModified() As Boolean
        Get
            Return _HasChanged
        End Get
        Set(ByVal value As Boolean)
            _HasChanged = value
        End Set
    End Property

    ''' <summary>The block's format (its borders, margins, background); StyleBlock and Format are Style.</summary>
    Public Property StyleBlock() As NewsletterEditor.CellFormat
        Get
            Return m_oStyle
        End Get
        Set(ByVal value As NewsletterEditor.CellFormat)
            m_oStyle = value
        End Set
    End Property

    Public Property Format() As NewsletterEditor.CellFormat
        Get
            Return m_oStyle
        End Get
        Set(ByVal value As NewsletterEditor.CellFormat)
            m_oStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Gives the block the format oFormat: its CSS becomes the format's; bMarkChanged marks the
    ''' block as changed.
    ''' </summary>
    Public Sub ApplyFormat(ByVal oFormat As NewsletterEditor.CellFormat, ByVal bMarkChanged As Boolean)
        m_oStyle = oFormat
        Me.CssStyle = If(oFormat Is Nothing, String.Empty, oFormat.StyleText)
        If bMarkChanged Then _HasChanged = True
    End Sub

    Private m_bFormatChanged As Boolean
    Private m_bHasIndividualStyle As Boolean

    ''' <summary>The format was set since the block was last written to the page.</summary>
    Public Property FormatChanged() As Boolean
        Get
            Return m_bFormatChanged
        End Get
        Set(ByVal value As Boolean)
            m_bFormatChanged = value
        End Set
    End Property

    ''' <summary>The block has a format of its own rather than the document's block style.</summary>
    Public Property HasIndividualStyle() As Boolean
        Get
            Return m_bHasIndividualStyle
        End Get
        Set(ByVal value As Boolean)
            m_bHasIndividualStyle = value
        End Set
    End Property

    ''' <summary>The HTML kept for the block's fixed data; set to empty to have it made anew.</summary>
    Public WriteOnly Property CachedHtml() As String
        Set(ByVal value As String)
            m_sDataFixed = value
        End Set
    End Property

    ''' <summary>
    ''' Outlook does not show the block: its TABLE carries mso-hide:all, the style Outlook hides
    ''' an element by.
    ''' </summary>
    Public ReadOnly Property isInvisibleForOutlook() As Boolean
        Get
            Dim sStyle As String = If(m_oTable IsNot Nothing AndAlso m_oTable.Attributes("style") IsNot Nothing, m_oTable.Attributes("style"), m_sCssStyle)
            Return (String.Empty & sStyle).Replace(" ", String.Empty).ToLowerInvariant.Contains("mso-hide:all")
        End Get
    End Property

    ''' <summary>The width (pixels) of the block's TABLE; 0 when its HTML gives none.</summary>
    Public Property Width() As Integer
        Get
            If Grid() Is Nothing Then Return 0
            Return CInt(Val(String.Empty & m_oTable.Attributes("width")))
        End Get
        Set(ByVal value As Integer)
            If Grid() Is Nothing Then Return
            m_oTable.Attributes("width") = CStr(value)
            m_iSaveWidth = value
            Store()
        End Set
    End Property

    ''' <summary>Takes the block anew from its TABLE on the page, after the page was changed around it.</summary>
    Public Sub Reload()
        PageGrid()
        m_sDataFixed = Nothing
    End Sub

#End Region

#Region "Columns"

    ''' <summary>
    ''' The widths of the block's cells as text, which ColumnWidths reads back: each row's cell
    ''' widths (their width attribute) joined by ",", the rows joined by ";".
    ''' </summary>
    Public ReadOnly Property CellWidths() As String
        Get
            If Grid() Is Nothing Then Return String.Empty
            Dim lstRows As New List(Of String)
            For Each oRow As HtmlTableRow In m_oTable.Rows
                Dim lstCells As New List(Of String)
                For Each oCell As HtmlTableCell In oRow.Cells
                    lstCells.Add(String.Empty & oCell.Attributes("width"))
                Next
                lstRows.Add(String.Join(",", lstCells))
            Next
            Return String.Join(";", lstRows)
        End Get
    End Property

    ''' <summary>Gives the block's cells the widths that CellWidths gave (cells beyond the text keep theirs).</summary>
    Public WriteOnly Property ColumnWidths() As String
        Set(ByVal value As String)
            If Grid() Is Nothing OrElse String.IsNullOrEmpty(value) Then Return
            Dim asRows As String() = value.Split(";"c)
            For r As Integer = 0 To Math.Min(asRows.Length, m_oTable.Rows.Count) - 1
                Dim asWidths As String() = asRows(r).Split(","c)
                Dim oCells As HtmlTableCellCollection = m_oTable.Rows(r).Cells
                For c As Integer = 0 To Math.Min(asWidths.Length, oCells.Count) - 1
                    If asWidths(c) = String.Empty Then oCells(c).Attributes.Remove("width") Else oCells(c).Attributes("width") = asWidths(c)
                Next
            Next
            Store()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The height (pixels) of the cell sId of the block's grid, else of its row sId; the block's
    ''' HTML is written anew.
    ''' </summary>
    Default Public WriteOnly Property Item(ByVal sId As String) As Integer
        Set(ByVal value As Integer)
            If Grid() Is Nothing Then Return
            Dim oCell As HtmlTableCell = FindCell(sId)
            If oCell IsNot Nothing Then
                oCell.Attributes("height") = CStr(value)
            Else
                Dim oRow As HtmlTableRow = m_oTable.Rows.Cast(Of HtmlTableRow).FirstOrDefault(Function(r) r.ID = sId)
                If oRow Is Nothing Then Return
                oRow.Attributes("height") = CStr(value)
            End If
            Store()
        End Set
    End Property

#Region "Library"

    ''' <summary>The library entry the block came from (as LibraryGuid).</summary>
    Public ReadOnly Property Guid() As String
        Get
            Return m_sLibraryGuid
        End Get
    End Property

    ''' <summary>The version of the block model the block was made with (as Version).</summary>
    Public ReadOnly Property ModelVersion() As Integer
        Get
            Return m_iVersion
        End Get
    End Property

    ''' <summary>The block as XML to keep in the library (the snapshot that ContentData gives).</summary>
    Public ReadOnly Property XmlByte() As Byte()
        Get
            Return ContentData
        End Get
    End Property

#End Region

#Region "Undo snapshot"

    Private m_oHost As IEditorHost
    Private m_abAttributes As Byte()

    ''' <summary>The editor the block reports to; Nothing while an undo step puts it back.</summary>
    Public Property Host() As IEditorHost
        Get
            Return m_oHost
        End Get
        Set(ByVal value As IEditorHost)
            m_oHost = value
        End Set
    End Property

    ''' <summary>
    ''' The block as an undo step keeps it: a DataSet (written as XML with its schema) of one
    ''' table "Block" with one row: its HTML, lock, CSS and whether the style is its own.
    ''' BorderStyleBlock, Content, Markup, Group, ImageSize and Snapshot give the same.
    ''' </summary>
    Public ReadOnly Property ContentData() As Byte()
        Get
            Using oSet As New DataSet("Block"), oMs As New IO.MemoryStream
                Dim oTable As DataTable = oSet.Tables.Add("Block")
                oTable.Columns.Add("html", GetType(String))
                oTable.Columns.Add("locked", GetType(Boolean))
                oTable.Columns.Add("style", GetType(String))
                oTable.Columns.Add("individual", GetType(Boolean))
                oTable.Rows.Add(If(RenderTable(), String.Empty), _Locked, If(m_oStyle Is Nothing, String.Empty & m_sCssStyle, m_oStyle.StyleText), m_bHasIndividualStyle)
                oSet.WriteXml(oMs, XmlWriteMode.WriteSchema)
                Return oMs.ToArray
            End Using
        End Get
    End Property

    Public ReadOnly Property BorderStyleBlock() As Byte()
        Get
            Return ContentData
        End Get
    End Property

    Public ReadOnly Property Content() As Byte()
        Get
            Return ContentData
        End Get
    End Property

    Public ReadOnly Property Markup() As Byte()
        Get
            Return ContentData
        End Get
    End Property

    Public ReadOnly Property Group() As Byte()
        Get
            Return ContentData
        End Get
    End Property

    Public ReadOnly Property ImageSize() As Byte()
        Get
            Return ContentData
        End Get
    End Property

    Public ReadOnly Property Snapshot() As Byte()
        Get
            Return ContentData
        End Get
    End Property

    ''' <summary>A snapshot (as ContentData gives) to put back with LoadAttributes.</summary>
    Public WriteOnly Property Attributes() As Byte()
        Set(ByVal value As Byte())
            m_abAttributes = value
        End Set
    End Property

    ''' <summary>Puts the block back as the snapshot set in Attributes holds it (the page is left as it is).</summary>
    Public Sub LoadAttributes()
        If m_abAttributes Is Nothing OrElse m_abAttributes.Length = 0 Then Return
        Using oSet As New DataSet, oMs As New IO.MemoryStream(m_abAttributes)
            oSet.ReadXml(oMs, XmlReadMode.ReadSchema)
            If oSet.Tables.Count = 0 OrElse oSet.Tables(0).Rows.Count = 0 Then Return
            Dim oRow As DataRow = oSet.Tables(0).Rows(0)
            m_sOuterHTML = CStr(oRow("html"))
            _Locked = CBool(oRow("locked"))
            m_sCssStyle = CStr(oRow("style"))
            m_oStyle = If(m_sCssStyle = String.Empty, Nothing, New NewsletterEditor.CellFormat(m_sCssStyle))
            m_bHasIndividualStyle = CBool(oRow("individual"))
        End Using
        m_abAttributes = Nothing
        m_sDataFixed = Nothing
        Grid()
    End Sub

#End Region

#Region "Block image"

    Private m_sFileName As String
    Private m_bIsThumbnail As Boolean
    Private m_abImage As Byte()

    ''' <summary>The name (without extension) the block's image is saved under.</summary>
    Public Property FileName() As String
        Get
            Return If(m_sFileName, m_sId)
        End Get
        Set(ByVal value As String)
            m_sFileName = value
        End Set
    End Property

    ''' <summary>Render makes a quarter-size image when True.</summary>
    Public Property IsThumbnail() As Boolean
        Get
            Return m_bIsThumbnail
        End Get
        Set(ByVal value As Boolean)
            m_bIsThumbnail = value
        End Set
    End Property

    ''' <summary>The PNG that Render made; Nothing before.</summary>
    Public ReadOnly Property ImageData() As Byte()
        Get
            Return m_abImage
        End Get
    End Property

    ''' <summary>
    ''' Draws the block's TABLE as the browser shows it into a PNG (ImageData): at Width when set,
    ''' at a quarter when IsThumbnail. Where the browser has no page, ImageData stays as it was.
    ''' </summary>
    Public Sub Render()
        If m_oWebBrowser Is Nothing OrElse m_oWebBrowser.Document Is Nothing Then Return
        Dim oElm As System.Windows.Forms.HtmlElement = m_oWebBrowser.Document.GetElementById(m_sId)
        If oElm Is Nothing Then Return
        Dim tRect As Rectangle = NewsletterEditor.PageRectangle(oElm)
        If tRect.Width <= 0 OrElse tRect.Height <= 0 Then Return
        Dim tSize As Size = m_oWebBrowser.Document.Body.ScrollRectangle.Size
        Using oPage As New Bitmap(Math.Max(tSize.Width, tRect.Right), Math.Max(tSize.Height, tRect.Bottom))
            m_oWebBrowser.DrawToBitmap(oPage, New Rectangle(Point.Empty, oPage.Size))
            Dim iWidth As Integer = If(Width > 0, Width, tRect.Width)
            If m_bIsThumbnail Then iWidth = Math.Max(1, iWidth \ 4)
            Dim iHeight As Integer = Math.Max(1, CInt(tRect.Height * iWidth / tRect.Width))
            Using oImg As New Bitmap(iWidth, iHeight), g As Graphics = Graphics.FromImage(oImg), oMs As New IO.MemoryStream
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(oPage, New Rectangle(0, 0, iWidth, iHeight), tRect, GraphicsUnit.Pixel)
                oImg.Save(oMs, Imaging.ImageFormat.Png)
                m_abImage = oMs.ToArray
            End Using
        End Using
    End Sub

#End Region

    ''' <summary>
    ''' Only records disposal; the browser and table references are not released here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_bDisposed = True
    End Sub

End Class

#End Region

Partial Friend Class HtmlBlock

    ''' <summary>The block is one of the program's own (factory) blocks, which a registered edition brings.</summary>
    Public ReadOnly Property RequiresRegistration() As Boolean
        Get
            Return m_iFactoryID > 0
        End Get
    End Property

    ''' <summary>The block's first image has no picture yet, so the image is edited once the block is dropped.</summary>
    Public ReadOnly Property EditImageOnInsert() As Boolean
        Get
            Dim oDoc As New HtmlAgilityPack.HtmlDocument
            oDoc.LoadHtml(If(m_sOuterHTML, String.Empty))
            Dim oImage As HtmlAgilityPack.HtmlNode = oDoc.DocumentNode.Descendants.FirstOrDefault(Function(n) n.GetAttributeValue(NewsletterEditor.ATTR_KIND, String.Empty) = NewsletterEditor.KIND_IMAGE)
            Return oImage IsNot Nothing AndAlso oImage.GetAttributeValue("src", String.Empty) = String.Empty
        End Get
    End Property

    ''' <summary>Puts the composits saved with the block (oInfo.Data, as ElementRegistry.Data gives) into oComposits.</summary>
    Public Sub ApplyComposite(ByVal oInfo As CompositeInfo, ByVal oComposits As ElementRegistry)
        If oInfo Is Nothing OrElse oComposits Is Nothing Then Return
        oComposits.AddFrom(oInfo.Data)
    End Sub

    ''' <summary>
    ''' Gives the block's guids (a copy of a library block must not share them) and the keys of its
    ''' composits new values; each composit of oSource moves to oTarget under its new key. Writes
    ''' the block back to the page; True when anything was renewed.
    ''' </summary>
    Public Function RenewGuids(ByVal oSource As ElementRegistry, ByVal oTarget As ElementRegistry) As Boolean
        PageGrid()
        Dim oDoc As New HtmlAgilityPack.HtmlDocument
        oDoc.LoadHtml(If(m_sOuterHTML, String.Empty))
        Dim lstChanges As New List(Of GuidChange)
        For Each oNode As HtmlAgilityPack.HtmlNode In oDoc.DocumentNode.Descendants.ToList
            For Each sAttr As String In {NewsletterEditor.ATTR_GUID, NewsletterEditor.ATTR_COMPOSIT}
                Dim tChange As New GuidChange With {.OldGuid = oNode.GetAttributeValue(sAttr, String.Empty), .NewGuid = System.Guid.NewGuid.ToString}
                If tChange.OldGuid = String.Empty Then Continue For
                oNode.SetAttributeValue(sAttr, tChange.NewGuid)
                lstChanges.Add(tChange)
                If sAttr = NewsletterEditor.ATTR_COMPOSIT AndAlso oSource IsNot Nothing AndAlso oTarget IsNot Nothing AndAlso oSource.Contains(tChange.OldGuid) Then
                    oTarget.Add(tChange.NewGuid, oSource(tChange.OldGuid))
                    If oSource Is oTarget Then oSource.Detach(tChange.OldGuid)
                End If
            Next
        Next
        If lstChanges.Count = 0 Then Return False
        m_sOuterHTML = oDoc.DocumentNode.OuterHtml
        Rebuild()
        _HasChanged = True
        Return True
    End Function

End Class
