Option Strict Off
Option Explicit On

Imports HC = System.Web.UI.HtmlControls

' Document, parts 1 and 3 (continued): the page's view (zoom, top margin, scroll bar), the page
' style, the command state of the element actions, the library blocks, the element editors'
' write-backs (images, buttons, social bars, cells) and the previews. Members that act on the page
' go through HtmlDocument/HtmlElement; with no page they do nothing and give empty results.

Partial Friend Class NewsletterEditor

#Region " Page view "

    Public Const ZOOM_MIN As Integer = 25
    Public Const ZOOM_MAX As Integer = 500

    ''' <summary>The zoom of the page in percent (25 to 500); a change raises ZoomChanged.</summary>
    Public Property ZoomLevel() As Integer
        Get
            Return If(m_iZoom > 0, m_iZoom, 100)
        End Get
        Set(ByVal value As Integer)
            value = Math.Max(ZOOM_MIN, Math.Min(ZOOM_MAX, value))
            If value = m_iZoom Then Return
            m_iZoom = value
            RaiseEvent ZoomChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>The zoom (the mouse wheel stops at ZOOM_MIN and ZOOM_MAX).</summary>
    Public ReadOnly Property ZoomPercent() As Integer
        Get
            Return ZoomLevel
        End Get
    End Property

    ''' <summary>The height in pixels of the margin above the newsletter; an undo step puts it back.</summary>
    Public Property TopHeight() As Integer
        Get
            Return _PageMarginV
        End Get
        Set(ByVal value As Integer)
            If value < 0 OrElse value = _PageMarginV Then Return
            _PageMarginV = value
            NotifyDocumentChanged()
        End Set
    End Property

    ''' <summary>The top margin as it stands, before a resize of it (TopMargin) and after it (ResizedTopMargin).</summary>
    Public ReadOnly Property TopMargin() As Integer
        Get
            Return TopHeight
        End Get
    End Property

    Public ReadOnly Property ResizedTopMargin() As Integer
        Get
            Return TopHeight
        End Get
    End Property

    ''' <summary>The width of the browser's vertical scroll bar.</summary>
    Public ReadOnly Property VScrollBarWidth() As Integer
        Get
            Return SystemInformation.VerticalScrollBarWidth
        End Get
    End Property

    ''' <summary>
    ''' How much of the scroll bar's width the page takes from the client area: 100 when the page
    ''' is higher than the browser (it shows the bar), else 0.
    ''' </summary>
    Public ReadOnly Property VScrollBarPercentWidthOfClientArea() As Integer
        Get
            If Page Is Nothing OrElse Page.Body Is Nothing OrElse m_oWebBrowser Is Nothing Then Return 0
            Return If(Page.Body.ScrollRectangle.Height * ZoomLevel \ 100 > m_oWebBrowser.ClientSize.Height, 100, 0)
        End Get
    End Property

    ''' <summary>
    ''' Puts the page in the state it is exported from: the text edit ends (the focus leaves the
    ''' edited element) and the drop marker is hidden.
    ''' </summary>
    Public Shared Sub PrepareBrowser(ByVal oBrowser As WebBrowser)
        If oBrowser Is Nothing OrElse oBrowser.Document Is Nothing Then Return
        Dim oActive As HtmlElement = oBrowser.Document.ActiveElement
        If oActive IsNot Nothing AndAlso Not oActive.TagName.Equals("BODY", StringComparison.OrdinalIgnoreCase) Then oActive.RemoveFocus()
        Dim oMarker As HtmlElement = oBrowser.Document.GetElementById(DROP_MARKER_ID)
        If oMarker IsNot Nothing Then oMarker.Style = "display:none;"
    End Sub

    ''' <summary>
    ''' Keeps the client rectangles of the page's elements (those with an id) as the browser shows
    ''' them now, for the add-ins that ask for them while the page changes.
    ''' </summary>
    Public Shared Sub CacheClientRects(ByVal oBrowser As WebBrowser)
        If shd_dctElementClientRects Is Nothing Then shd_dctElementClientRects = New Dictionary(Of String, ClientRectInfo)
        shd_dctElementClientRects.Clear()
        If oBrowser Is Nothing OrElse oBrowser.Document Is Nothing OrElse oBrowser.Document.Body Is Nothing Then Return
        For Each oElm As HtmlElement In oBrowser.Document.Body.All
            If String.IsNullOrEmpty(oElm.Id) Then Continue For
            shd_dctElementClientRects(oElm.Id) = New ClientRectInfo(PageRectangle(oElm))
        Next
    End Sub

    Partial Private Class ClientRectInfo
        Public Sub New(ByVal tRc As Drawing.Rectangle)
            m_tRc = tRc
        End Sub
    End Class

    ''' <summary>The selection colours by default: text (blocks), images (cells), buttons (contents).</summary>
    Public Shared Function GetDefaultTextColor() As ThemeColor
        Return GetDefaultCanvasWidth()
    End Function

    Public Shared Function GetDefaultImageColor() As ThemeColor
        Return GetDefaultCanvasHeight()
    End Function

    Public Shared Function GetDefaultButtonColor() As ThemeColor
        Return GetDefaultCanvasVariance()
    End Function

#End Region

#Region " Page style and the document's file "

    ''' <summary>The page style chosen in the style list (CurrentStyleData is the same).</summary>
    Public Property CurrentStyle() As StyleItem.PageStyle2
        Get
            Return _CurrentStyleInfo
        End Get
        Set(ByVal value As StyleItem.PageStyle2)
            _CurrentStyleInfo = value
        End Set
    End Property

    Public Property CurrentStyleData() As StyleItem.PageStyle2
        Get
            Return _CurrentStyleInfo
        End Get
        Set(ByVal value As StyleItem.PageStyle2)
            _CurrentStyleInfo = value
        End Set
    End Property

    Private m_oProjectStyleColor As Color = Color.Empty

    ''' <summary>The main colour of the page style the newsletter wears.</summary>
    Public Property ProjectStyleColor() As Color
        Get
            Return m_oProjectStyleColor
        End Get
        Set(ByVal value As Color)
            If value = m_oProjectStyleColor Then Return
            m_oProjectStyleColor = value
            NotifyDocumentChanged()
        End Set
    End Property

    ''' <summary>
    ''' What an undo step of a body resize keeps: the document as it stands (with its images when
    ''' bWithImages, as the images are resized with the body), read from the page unless
    ''' bModelOnly.
    ''' </summary>
    Public Function GetBodyResizeUndoData(ByVal bWithImages As Boolean, ByVal bModelOnly As Boolean) As Byte()
        Return GetFilePayload(Not bModelOnly, bWithImages)
    End Function

    ''' <summary>The document as it stands, for a block move that runs beside the drag.</summary>
    Public ReadOnly Property Contents() As Byte()
        Get
            Return GetFilePayload(True, False)
        End Get
    End Property

    ''' <summary>
    ''' The colours the newsletter uses (page, default styles, then those in the blocks' CSS), each
    ''' once, for the colour pickers.
    ''' </summary>
    Public Function GetDocumentColors() As List(Of Color)
        Dim lst As New List(Of Color)
        Dim Add As Action(Of Color) = Sub(c As Color)
                                          If c.IsEmpty OrElse c.A = 0 Then Return
                                          Dim cOpaque As Color = Color.FromArgb(255, c)
                                          If Not lst.Any(Function(x) x.ToArgb = cOpaque.ToArgb) Then lst.Add(cOpaque)
                                      End Sub
        Add(m_oPageColor)
        For Each oFont As FontSettings In {DefaultFontHeader, DefaultFontTitle, DefaultFontBody, DefaultFontFooter}
            If oFont IsNot Nothing Then Add(oFont.Forecolor) : Add(oFont.Backcolor)
        Next
        For Each oFormat As CellFormat In {DefaultStyleBlock, DefaultStyleCell}
            If oFormat IsNot Nothing Then Add(oFormat.Color)
        Next
        For Each oBlock As HtmlBlock In Blocks
            For Each c As Color In CssColors(oBlock.OuterHtml)
                Add(c)
            Next
        Next
        Return lst
    End Function

    ''' <summary>The colours written in the style attributes of html (#rgb, #rrggbb and rgb()).</summary>
    Friend Shared Function CssColors(ByVal sHtml As String) As List(Of Color)
        Dim lst As New List(Of Color)
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(If(sHtml, String.Empty), "#(?:[0-9a-fA-F]{6}|[0-9a-fA-F]{3})\b|rgb\(\s*(\d{1,3})\s*,\s*(\d{1,3})\s*,\s*(\d{1,3})\s*\)")
            If m.Value.StartsWith("#") Then
                lst.Add(ColorTranslator.FromHtml(m.Value))
            Else
                lst.Add(Color.FromArgb(Math.Min(255, CInt(m.Groups(1).Value)), Math.Min(255, CInt(m.Groups(2).Value)), Math.Min(255, CInt(m.Groups(3).Value))))
            End If
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Whether html that goes to a mail service holds what the law asks of a mailing: a link to
    ''' unsubscribe and the sender's postal address (the service's company tokens).
    ''' </summary>
    Friend Shared Function CheckFormContent(ByVal sHtml As String) As ValidationResult
        If String.IsNullOrEmpty(sHtml) Then Return ValidationResult.Invalid
        Dim bUnsubscribe As Boolean = sHtml.IndexOf("unsubscribe", StringComparison.OrdinalIgnoreCase) >= 0
        Dim bAddress As Boolean = sHtml.IndexOf("{{company.", StringComparison.OrdinalIgnoreCase) >= 0
        If bUnsubscribe AndAlso bAddress Then Return ValidationResult.Valid
        If bUnsubscribe Then Return ValidationResult.CanSpamNotFound
        If bAddress Then Return ValidationResult.UnsubscribeNotFound
        Return ValidationResult.AllNotFound
    End Function

    ''' <summary>Deletes a folder of images the document no longer uses; bThrow passes an error on.</summary>
    Public Sub DeleteDirectory(ByVal sFolder As String, ByVal bThrow As Boolean)
        Try
            If Not String.IsNullOrEmpty(sFolder) AndAlso IO.Directory.Exists(sFolder) Then IO.Directory.Delete(sFolder, True)
        Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
            If bThrow Then Throw
        End Try
    End Sub

    ''' <summary>
    ''' Closes the editing of the document: its selection, drop marker and command state are dropped.
    ''' The form calls it right after a newsletter was loaded, so the blocks and the page stay.
    ''' </summary>
    Public Sub Close()
        ResetCommandState()
        ClearSelection()
        ClearDropMarker()
        m_sLastSelectedElement = String.Empty
    End Sub

    ''' <summary>The model takes the page as it stands (after an undo step put it back).</summary>
    Public Sub CaptureSnapshot()
        SyncFromEditor()
    End Sub

    ''' <summary>The preheader closed: the page's edits are taken into a new version of the model.</summary>
    Public Sub StartUpdate()
        SyncFromEditor()
        m_iModelVersion += 1
    End Sub

#End Region

#Region " Command state of the element actions "

    Private m_sCommandElementId As String = String.Empty
    Private m_sNextEditId As String = String.Empty

    ''' <summary>
    ''' The id of the element that the next element action (Enter) works on: the one EditElement
    ''' went to, else the selected element.
    ''' </summary>
    Public ReadOnly Property CommandElementId() As String
        Get
            If m_sCommandElementId <> String.Empty AndAlso ElementById(m_sCommandElementId) IsNot Nothing Then Return m_sCommandElementId
            Return If(SelectedElementId, String.Empty)
        End Get
    End Property

    Public Sub ResetCommandState()
        m_sCommandElementId = String.Empty
    End Sub

    ''' <summary>The element that the next EditElement goes to (a block just added).</summary>
    Public Property NextEditId() As String
        Get
            Return m_sNextEditId
        End Get
        Set(ByVal value As String)
            m_sNextEditId = If(value, String.Empty)
        End Set
    End Property

    Private Shared Function KindName(ByVal eKind As ElementKind) As String
        Select Case eKind
            Case ElementKind.Block : Return KIND_BLOCK
            Case ElementKind.Cell : Return KIND_CELL
            Case ElementKind.Image : Return KIND_IMAGE
            Case ElementKind.Button : Return KIND_BUTTON
            Case ElementKind.Social : Return KIND_SOCIAL
        End Select
        Return String.Empty
    End Function

    ''' <summary>The page's elements of every kind (blocks, cells, images, buttons, social bars); Nothing without a page.</summary>
    Public ReadOnly Property Elements() As List(Of HtmlElement)
        Get
            If Page Is Nothing OrElse Page.Body Is Nothing Then Return Nothing
            Dim lst As New List(Of HtmlElement)
            For Each oElm As HtmlElement In Page.Body.All
                If KindOf(oElm) <> String.Empty AndAlso Not String.IsNullOrEmpty(oElm.Id) Then lst.Add(oElm)
            Next
            Return lst
        End Get
    End Property

    ''' <summary>
    ''' Tab: goes to the next element of kind eKind after the selected one (the previous with
    ''' bBackward, round the page), or to NextEditId when it is set; it becomes the selection and the
    ''' element of the next action.
    ''' </summary>
    Public Sub EditElement(ByVal eKind As ElementKind, ByVal bBackward As Boolean)
        If Page Is Nothing Then Return
        Dim oTarget As HtmlElement = ElementById(m_sNextEditId)
        m_sNextEditId = String.Empty
        If oTarget Is Nothing Then
            Dim lst As List(Of HtmlElement) = ElementsOfKind(Nothing, KindName(eKind)).Where(Function(o) o.Id <> String.Empty).ToList
            If lst.Count = 0 Then Return
            Dim oCurrent As HtmlElement = ClosestOfKind(ElementById(SelectedElementId), KindName(eKind))
            Dim iIndex As Integer = If(oCurrent Is Nothing, -1, lst.FindIndex(Function(o) o.Id = oCurrent.Id))
            oTarget = lst(NextIndexRound(iIndex, lst.Count, bBackward))
        End If
        SelectElement(oTarget, False, True)
        m_sCommandElementId = oTarget.Id
    End Sub

    ''' <summary>The next index round a list of iCount (the previous when bBackward); from -1 the first or the last.</summary>
    Friend Shared Function NextIndexRound(ByVal iIndex As Integer, ByVal iCount As Integer, ByVal bBackward As Boolean) As Integer
        If iIndex < 0 Then Return If(bBackward, iCount - 1, 0)
        Return (iIndex + If(bBackward, iCount - 1, 1)) Mod iCount
    End Function

    ''' <summary>An element action is done: the command state is reset, the selection painted anew, the document changed.</summary>
    Public Sub FinishAction()
        ResetCommandState()
        RefreshSelection()
        NotifyDocumentChanged()
    End Sub

    ''' <summary>An element editor closed: its block takes the page's state and the selection is painted anew.</summary>
    Public Sub EndEdit()
        Dim oBlock As HtmlBlock = GetBlockEntry(SelectedElementId)
        If oBlock IsNot Nothing AndAlso ElementById(oBlock.Id) IsNot Nothing Then UpdateBlock(oBlock.Id, False)
        ResetCommandState()
        RefreshSelection()
        NotifyDocumentChanged()
    End Sub

    ''' <summary>The blocks whose page changed take it into their model.</summary>
    Public Sub CommitChanges()
        For Each oBlock As HtmlBlock In Blocks
            If oBlock.HasChanged AndAlso ElementById(oBlock.Id) IsNot Nothing Then UpdateBlock(oBlock.Id, False)
        Next
        NotifyDocumentChanged()
    End Sub

    ''' <summary>Every block takes the page anew (after the libraries changed what the page shows).</summary>
    Public Sub ReloadAndRefreshFromDB()
        SyncFromEditor()
        RefreshSelection()
        NotifyDocumentChanged()
    End Sub

    ''' <summary>The block of the element sId takes the page into its model and the selection is painted anew.</summary>
    Public Sub RefreshElement(ByVal sId As String)
        Dim oBlock As HtmlBlock = GetBlockEntry(sId)
        If oBlock IsNot Nothing AndAlso ElementById(oBlock.Id) IsNot Nothing Then UpdateBlock(oBlock.Id, False)
        RefreshSelection()
    End Sub

    ''' <summary>The selection's element sId changed its style: SelectionChanged lets the style list and marks follow.</summary>
    Public Sub UpdateStyleSelection(ByVal sId As String)
        RefreshSelection()
        RaiseEvent SelectionChanged(Me, New SelectionEventArgs(If(sId, String.Empty)))
    End Sub

    ''' <summary>The blocks were laid out anew: their tables stand in the order of Blocks and the selection is painted again.</summary>
    Public Sub RefreshLayout(ByVal bChanged As Boolean)
        RepositionBlocks()
        RefreshSelection()
        If bChanged Then NotifyDocumentChanged()
    End Sub

    ''' <summary>The blocks (the layers of the page) are taken from the page in their order; bReorder puts the tables in that order.</summary>
    Public Sub RefreshLayers(ByVal bReorder As Boolean)
        SyncFromEditor()
        If bReorder Then RepositionBlocks()
    End Sub

    ''' <summary>
    ''' After blocks were added or the width changed: the images whose width follows their cell
    ''' are fitted anew, in block iIndex (from 0) or in all blocks for -1.
    ''' </summary>
    Public Function AdaptContents(ByVal iIndex As Integer) As Boolean
        Dim sId As String = String.Empty
        If iIndex >= 0 Then
            If iIndex >= Blocks.Count Then Return False
            sId = Blocks(iIndex + 1).Id
        End If
        Return mBlockAddMaintainWidthResize(Me, GetBlockImages(sId))
    End Function

    ''' <summary>
    ''' The design menu: the selected block takes the parts of the default block style that eOption
    ''' names (borders, margins, background; BlockStyle and BlockStyleLayout the whole style);
    ''' bReset gives it the whole default style. True when the block changed.
    ''' </summary>
    Public Function ApplyBlockStyleOption(ByVal bReset As Boolean, ByVal bAllBlocks As Boolean, ByVal eOption As StyleOption) As Boolean
        If DefaultStyleBlock Is Nothing Then Return False
        Dim lstBlocks As List(Of HtmlBlock) = If(bAllBlocks, LibItems, New List(Of HtmlBlock) From {GetCurrentBlock()})
        Dim bChanged As Boolean = False
        For Each oBlock As HtmlBlock In lstBlocks
            If oBlock Is Nothing OrElse oBlock.Locked Then Continue For
            If bReset OrElse eOption = StyleOption.BlockStyle OrElse eOption = StyleOption.BlockStyleLayout Then
                bChanged = ApplyBlockLayout(oBlock.Id) OrElse bChanged
            Else
                Dim eParts As TemplatePart = TemplateParts(eOption)
                If eParts = TemplatePart.None Then Continue For
                oBlock.Style = New CellFormat(MergeStyle(If(oBlock.Style Is Nothing, oBlock.CssStyle, oBlock.Style.StyleText), DefaultStyleBlock.StyleText, eParts))
                oBlock.Rebuild()
                oBlock.HasChanged = True
                bChanged = True
            End If
        Next
        If bChanged Then FinishAction()
        Return bChanged
    End Function

    ''' <summary>The document's default styles go to every block: the kinds eKinds (all for 0). True when anything changed.</summary>
    Public Function ApplyDefaultStylesToAll(ByVal eKinds As Integer) As Boolean
        Dim eApply As BlockKinds = If(eKinds > 0, CType(eKinds, BlockKinds), BlockKinds.Block Or BlockKinds.Cell Or BlockKinds.Image Or BlockKinds.Button Or BlockKinds.Social)
        Dim iCells, iElements As Integer
        Return ApplyDefaults(eApply, True, False, iCells, iElements, False, Nothing)
    End Function

    ''' <summary>The element e may be edited from the context menu: it stands in a block that is not locked.</summary>
    Public Function CanEditElement(ByVal e As HtmlElement) As Boolean
        If e Is Nothing Then Return False
        Dim oBlock As HtmlElement = ClosestOfKind(e, KIND_BLOCK)
        Return oBlock IsNot Nothing AndAlso Not IsLockedElement(oBlock)
    End Function

    ''' <summary>The TABLE of block sId on the page; Nothing when it is not shown.</summary>
    Public Function GetBlockTable(ByVal sId As String) As HtmlElement
        If Not Blocks.Contains(sId) Then Return Nothing
        Return ElementById(sId)
    End Function

    ''' <summary>Removes the empty contents (images, buttons, texts, social bars) of the selected block.</summary>
    Public Function CleanSelectedBlocks() As Boolean
        Dim oBlock As HtmlBlock = GetCurrentBlock()
        If oBlock Is Nothing Then Return False
        Dim bChanged As Boolean = RemoveEmptyContent(oBlock.Id, BlockKinds.Header Or BlockKinds.Title Or BlockKinds.Body Or BlockKinds.Footer Or BlockKinds.Image Or BlockKinds.Button Or BlockKinds.Social, True, False, False)
        If bChanged Then FinishAction()
        Return bChanged
    End Function

    ''' <summary>A cell's style given to element sId (a block's or cell's table); the same as ApplyCellFormat.</summary>
    Public Function ApplyElementFormat(ByVal sId As String, ByVal oFormat As CellFormat, ByVal bBorders As Boolean, ByVal bColorOnly As Boolean, ByVal bKeepWidth As Boolean, ByVal bMarkChanged As Boolean) As Boolean
        Return ApplyCellFormat(sId, oFormat, bBorders, bColorOnly, bKeepWidth, bMarkChanged)
    End Function

#End Region

#Region " Resizing the page's parts "

    ''' <summary>
    ''' The part of the page that a press on eClicked resizes: the top margin (a press on the body
    ''' above the newsletter), the newsletter's width, a column or a row (the bands along a cell's
    ''' right and bottom edges). A press on the top margin, a column or a row starts its resize,
    ''' which ApplyPagePartResize applies at the mouse's place and EndPagePartResize ends.
    ''' </summary>
    Public Function GetElementKind(ByVal eClicked As HtmlElement) As ResizePart
        If eClicked Is Nothing OrElse Page Is Nothing Then Return ResizePart.None
        Dim tPoint As Point = PagePointOfMouse()
        Dim eKind As ResizePart = ResizePart.None
        Dim oTarget As HtmlElement = Nothing
        If eClicked.TagName.Equals("BODY", StringComparison.OrdinalIgnoreCase) Then
            Dim oNewsletter As HtmlElement = ElementById(NEWSLETTER_ID)
            If oNewsletter IsNot Nothing AndAlso tPoint.Y < PageRectangle(oNewsletter).Top Then eKind = ResizePart.TopMargin
        ElseIf eClicked.Id = NEWSLETTER_ID Then
            Return ResizePart.NewsletterBody
        Else
            oTarget = ClosestOfKind(eClicked, KIND_CELL)
            If oTarget Is Nothing OrElse IsLockedElement(ClosestOfKind(oTarget, KIND_BLOCK)) Then Return ResizePart.None
            eKind = ResizeEdgeOf(PageRectangle(oTarget), tPoint)
        End If
        If eKind <> ResizePart.None Then
            With m_tResizeData
                .eResizeOperation = eKind
                .oResizeElement = oTarget
                .oResizeBlock = If(oTarget Is Nothing, Nothing, GetBlockEntry(oTarget.Id))
                .ptResizeStart = tPoint
                .bResizing = True
                .bHasResized = False
                .CtrlKeyDown = (Control.ModifierKeys And Keys.Control) = Keys.Control
            End With
            SetDragKind(If(eKind = ResizePart.Column, DragKind.ResizeE, DragKind.ResizeS))
        End If
        Return eKind
    End Function

    ''' <summary>The width in pixels of the band along a cell's edge that resizes it.</summary>
    Private Const RESIZE_EDGE As Integer = 4

    ''' <summary>Column when pt lies on the band along rc's right edge, Row on the band along its bottom, else None.</summary>
    Friend Shared Function ResizeEdgeOf(ByVal rc As Rectangle, ByVal pt As Point) As ResizePart
        If Not Rectangle.Inflate(rc, RESIZE_EDGE, RESIZE_EDGE).Contains(pt) Then Return ResizePart.None
        If Math.Abs(pt.X - rc.Right) <= RESIZE_EDGE Then Return ResizePart.Column
        If Math.Abs(pt.Y - rc.Bottom) <= RESIZE_EDGE Then Return ResizePart.Row
        Return ResizePart.None
    End Function

    ''' <summary>The mouse in page coordinates (scroll and zoom taken off).</summary>
    Private Function PagePointOfMouse() As Point
        If m_oWebBrowser Is Nothing Then Return Point.Empty
        Dim pt As Point = m_oWebBrowser.PointToClient(Control.MousePosition)
        pt = New Point(pt.X * 100 \ ZoomLevel, pt.Y * 100 \ ZoomLevel)
        If Page IsNot Nothing AndAlso Page.Body IsNot Nothing Then pt.Offset(Page.Body.ScrollLeft, Page.Body.ScrollTop)
        Return pt
    End Function

    ''' <summary>A resize of a page part runs.</summary>
    Public ReadOnly Property IsPagePartResizing() As Boolean
        Get
            Return m_tResizeData.bResizing
        End Get
    End Property

    ''' <summary>
    ''' The mouse was let go: the part being resized takes the size the mouse dragged it to (a
    ''' column's width, a row's height, the top margin's height); gives the part.
    ''' </summary>
    Public Function ApplyPagePartResize() As ResizePart
        If Not m_tResizeData.bResizing OrElse m_tResizeData.bHasResized Then Return m_tResizeData.eResizeOperation
        Dim tNow As Point = PagePointOfMouse()
        Dim iDx As Integer = tNow.X - m_tResizeData.ptResizeStart.X
        Dim iDy As Integer = tNow.Y - m_tResizeData.ptResizeStart.Y
        Dim oCell As HtmlElement = m_tResizeData.oResizeElement
        Select Case m_tResizeData.eResizeOperation
            Case ResizePart.TopMargin
                If iDy <> 0 Then
                    TopHeight = Math.Max(0, TopHeight + iDy)
                    m_tResizeData.bHasResized = True
                End If
            Case ResizePart.Column
                If iDx <> 0 AndAlso oCell IsNot Nothing Then
                    Dim iWidth As Integer = Math.Max(RESIZE_EDGE * 2, oCell.OffsetRectangle.Width + iDx)
                    oCell.SetAttribute("width", CStr(iWidth))
                    oCell.Style = ElementContent.ReplaceCss(oCell.Style, {"width"}, "width:" & iWidth & "px;")
                    m_tResizeData.bHasResized = True
                End If
            Case ResizePart.Row
                If iDy <> 0 AndAlso oCell IsNot Nothing Then
                    Dim iHeight As Integer = Math.Max(1, oCell.OffsetRectangle.Height + iDy)
                    oCell.Style = ElementContent.ReplaceCss(oCell.Style, {"height"}, "height:" & iHeight & "px;")
                    m_tResizeData.bHasResized = True
                End If
        End Select
        If m_tResizeData.bHasResized AndAlso oCell IsNot Nothing Then UpdateCellArray(oCell.Id)
        Return m_tResizeData.eResizeOperation
    End Function

    ''' <summary>Ends the resize: the part that was resized, None when nothing changed.</summary>
    Public Function EndPagePartResize() As ResizePart
        If m_tResizeData.bResizing AndAlso Not m_tResizeData.bHasResized Then ApplyPagePartResize()
        Dim eResult As ResizePart = If(m_tResizeData.bHasResized, m_tResizeData.eResizeOperation, ResizePart.None)
        m_tResizeData = New ResizeState
        SetDragKind(DragKind.Auto)
        If eResult <> ResizePart.None Then NotifyDocumentChanged()
        Return eResult
    End Function

    ''' <summary>UIElementTypeImageBlock when eClicked is an image (or stands in one), else None.</summary>
    Public Function GetElementType(ByVal eClicked As HtmlElement) As UIElementType
        Return If(ClosestOfKind(eClicked, KIND_IMAGE) IsNot Nothing, UIElementType.UIElementTypeImageBlock, UIElementType.UIElementTypeNone)
    End Function

    ''' <summary>
    ''' Shows (bOn) or hides the border Outlook draws round the tables of element oElm (the cells
    ''' with bCells too), as an editor class the output drops.
    ''' </summary>
    Public Sub HiliteOutlookBorder(ByVal oElm As HtmlElement, ByVal bOn As Boolean, ByVal bCells As Boolean)
        If oElm Is Nothing Then Return
        Dim lst As New List(Of HtmlElement) From {oElm}
        For Each oChild As HtmlElement In oElm.GetElementsByTagName("table")
            lst.Add(oChild)
        Next
        If bCells Then lst.AddRange(oElm.GetElementsByTagName("td").Cast(Of HtmlElement))
        For Each o As HtmlElement In lst
            o.SetAttribute("className", ToggleClass(o.GetAttribute("className"), OUTLOOK_BORDER_CLASS, bOn))
        Next
    End Sub

    Friend Const OUTLOOK_BORDER_CLASS As String = EDITOR_CLASS_PREFIX & "outlookborder"

    ''' <summary>The class list sClasses with sClass in it (bOn) or out of it.</summary>
    Friend Shared Function ToggleClass(ByVal sClasses As String, ByVal sClass As String, ByVal bOn As Boolean) As String
        Dim lst As List(Of String) = If(sClasses, String.Empty).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries).Where(Function(s) s <> sClass).ToList
        If bOn Then lst.Add(sClass)
        Return String.Join(" ", lst)
    End Function

#End Region

#Region " Element editors "

    ''' <summary>The element of the page with id sId (an element that a library drag starts from).</summary>
    Public Function FindElement(ByVal sId As String) As HtmlElement
        Return ElementById(sId)
    End Function

    ''' <summary>The cell that holds element sId (GetElementCell is the same).</summary>
    Public Function GetContainerElement(ByVal sId As String) As HtmlElement
        Return FindCell(sId)
    End Function

    Public Function GetElementCell(ByVal sId As String) As HtmlElement
        Return FindCell(sId)
    End Function

    ''' <summary>The contents of cell sCellId as its block's model holds them (after an editor wrote to it).</summary>
    Public Function GetCellModelHtml(ByVal sCellId As String) As String
        Dim oBlock As HtmlBlock = GetBlockEntry(sCellId)
        Dim oCell As HC.HtmlTableCell = If(oBlock Is Nothing, Nothing, oBlock.FindCell(sCellId))
        If oCell IsNot Nothing Then Return oCell.InnerHtml
        Dim oElm As HtmlElement = ElementById(sCellId)
        Return If(oElm Is Nothing, String.Empty, oElm.InnerHtml)
    End Function

    ''' <summary>The contents a cleared element gets: an empty paragraph in a cell or a text, nothing else.</summary>
    Public Function GetEmptyContent(ByVal sId As String) As String
        Dim oElm As HtmlElement = ElementById(sId)
        If oElm Is Nothing Then Return String.Empty
        Select Case KindOf(oElm)
            Case KIND_IMAGE, KIND_BUTTON, KIND_SOCIAL : Return String.Empty
            Case Else : Return "<p>&nbsp;</p>"
        End Select
    End Function

    ''' <summary>
    ''' Whether an element editor may write to oElm: it stands in a block of the newsletter and
    ''' neither the block nor the element is locked. A write marks the block changed.
    ''' </summary>
    Private Function BeginElementWrite(ByVal oElm As HtmlElement, ByVal bLockedToo As Boolean) As Boolean
        If oElm Is Nothing Then Return False
        Dim oBlock As HtmlBlock = GetBlockEntry(oElm.Id)
        If oBlock Is Nothing Then
            Dim oBlockElm As HtmlElement = ClosestOfKind(oElm, KIND_BLOCK)
            If oBlockElm IsNot Nothing Then oBlock = GetBlockEntry(oBlockElm.Id)
        End If
        If oBlock Is Nothing OrElse oBlock.Locked Then Return False
        If Not bLockedToo AndAlso IsLockedElement(oElm) Then Return False
        oBlock.HasChanged = True
        Return True
    End Function

    ''' <summary>
    ''' The image editor's settings oContent go to image oElm: its block must not be locked, and a
    ''' locked image that stays locked takes nothing. The caller writes oContent.Html to the page;
    ''' bSilent leaves the document's change count as it is.
    ''' </summary>
    Public Function UpdateImageContent(ByVal oElm As HtmlElement, ByVal oContent As ElementContent, ByVal bSilent As Boolean) As Boolean
        If oContent Is Nothing OrElse Not BeginElementWrite(oElm, True) Then Return False
        If IsLockedElement(oElm) AndAlso oContent.Locked Then Return False
        If Not bSilent Then NotifyDocumentChanged()
        Return True
    End Function

    Public Function ApplyImageContent(ByVal oElm As HtmlElement, ByVal oContent As ElementContent, ByVal bSilent As Boolean) As Boolean
        Return UpdateImageContent(oElm, oContent, bSilent)
    End Function

    ''' <summary>
    ''' An image was moved (dropped) to oElm: it takes its settings oContent and stands in the
    ''' model of its new cell; bKeepSize keeps the width it had, else it fits its new cell.
    ''' </summary>
    Public Function ContentBasedImage_Move_Bck(ByVal oElm As HtmlElement, ByVal oContent As ElementContent, ByVal bKeepSize As Boolean) As Boolean
        If oContent Is Nothing OrElse Not BeginElementWrite(oElm, True) Then Return False
        If Not bKeepSize Then
            Dim tImage As BlockImage = ImageInfo(oElm)
            Dim oCell As HtmlElement = ClosestOfKind(oElm, KIND_CELL)
            If oCell IsNot Nothing AndAlso tImage.InitWidth > InnerWidth(oCell) AndAlso InnerWidth(oCell) > 0 Then
                tImage.NewWidth = InnerWidth(oCell)
                tImage.NewHeight = ProportionalHeight(tImage.InitWidth, tImage.InitHeight, tImage.NewWidth)
                SaveImage(tImage)
            End If
        End If
        Dim oHolder As HtmlElement = ClosestOfKind(oElm, KIND_CELL)
        If oHolder IsNot Nothing Then UpdateCellArray(oHolder.Id)
        NotifyDocumentChanged()
        Return True
    End Function

    ''' <summary>
    ''' The button editor's settings oButton go to button oElm: its block must not be locked. The
    ''' caller writes oButton.Result to the page; bSilent leaves the change count as it is.
    ''' </summary>
    Public Function EditButtonElement(ByVal oElm As HtmlElement, ByVal oButton As ButtonElement, ByVal bSilent As Boolean) As Boolean
        If oButton Is Nothing OrElse Not BeginElementWrite(oElm, True) Then Return False
        If Not bSilent Then NotifyDocumentChanged()
        Return True
    End Function

    Public Function ApplyButtonElement(ByVal oElm As HtmlElement, ByVal oButton As ButtonElement, ByVal bSilent As Boolean) As Boolean
        Return EditButtonElement(oElm, oButton, bSilent)
    End Function

    ''' <summary>
    ''' A button (or link) of a button bar was made or changed: it keeps the bar it stands in, and
    ''' its new link must be valid (empty or an address, mail or phone link); bSilent leaves the
    ''' change count as it is.
    ''' </summary>
    Public Function UpdateButtonBar(ByVal oElm As HtmlElement, ByVal oButton As ButtonElement, ByVal bSilent As Boolean) As Boolean
        If oButton Is Nothing OrElse Not BeginElementWrite(oElm, True) Then Return False
        If Not String.IsNullOrEmpty(oButton.Link) AndAlso HasInvalidLinks("<a href=""" & Net.WebUtility.HtmlEncode(oButton.Link) & """></a>") Then Return False
        If oElm.Parent IsNot Nothing AndAlso KindOf(oElm.Parent) <> KIND_CELL Then
            If oElm.Parent.Id = String.Empty Then oElm.Parent.Id = NewElementId("bar")
            oElm.SetAttribute(ATTR_BAR, oElm.Parent.Id)
        End If
        If Not bSilent Then NotifyDocumentChanged()
        Return True
    End Function

    ''' <summary>The social bar editor's settings oSocial go to bar oElm. The caller writes oSocial.Result to the page.</summary>
    Public Function EditSocialTransform(ByVal oElm As HtmlElement, ByVal oSocial As ContentTransform) As Boolean
        If oSocial Is Nothing OrElse Not BeginElementWrite(ClosestOfKind(oElm, KIND_SOCIAL), True) Then Return False
        NotifyDocumentChanged()
        Return True
    End Function

    Public Function ApplySocialTransform(ByVal oElm As HtmlElement, ByVal oSocial As ContentTransform) As Boolean
        Return EditSocialTransform(oElm, oSocial)
    End Function

    ''' <summary>The icons of bar oElm take the icon list oSocial holds (its Style.SocialList): it is written to the bar.</summary>
    Public Function ApplyList(ByVal oElm As HtmlElement, ByVal oSocial As ContentTransform) As Boolean
        Return EditSocialTransform(oElm, oSocial)
    End Function

    ''' <summary>Social bar sId in the document's social style (DefaultStyleSocial); Nothing when it is style-locked or not found.</summary>
    Public Function BuildSocialStyle(ByVal sId As String) As ContentTransform
        Dim oBar As HtmlElement = ClosestOfKind(TemplateTarget(sId), KIND_SOCIAL)
        If oBar Is Nothing OrElse DefaultStyleSocial Is Nothing Then Return Nothing
        Dim oSocial As New ContentTransform(oBar)
        oSocial.Style.CopyFrom(DefaultStyleSocial)
        MarkBlockChanged(oBar)
        Return oSocial
    End Function

    ''' <summary>
    ''' Social bar sId (side by side) with icons small enough that they all fit in its cell's
    ''' width; Nothing when they fit already or the bar cannot change.
    ''' </summary>
    Public Function BuildRestoredSocial(ByVal sId As String) As ContentTransform
        Dim oBar As HtmlElement = ClosestOfKind(ElementById(sId), KIND_SOCIAL)
        If oBar Is Nothing OrElse Not BeginElementWrite(oBar, False) Then Return Nothing
        Dim oCell As HtmlElement = ClosestOfKind(oBar, KIND_CELL)
        If oCell Is Nothing Then Return Nothing
        Dim oSocial As New ContentTransform(oBar)
        Dim eFit As IconSettings.IconSizeOption = FittingIconSize(oBar.GetElementsByTagName("img").Count, oSocial.Style.Spacing, InnerWidth(oCell), oSocial.Style.Size)
        If eFit = oSocial.Style.Size Then Return Nothing
        oSocial.Style.Size = eFit
        Return oSocial
    End Function

    ''' <summary>
    ''' The largest icon size, up to eCurrent, at which iIcons icons with iSpacing pixels after each
    ''' fit in iWidth pixels (the smallest size when none fits).
    ''' </summary>
    Friend Shared Function FittingIconSize(ByVal iIcons As Integer, ByVal iSpacing As Integer, ByVal iWidth As Integer, ByVal eCurrent As IconSettings.IconSizeOption) As IconSettings.IconSizeOption
        Dim eSize As IconSettings.IconSizeOption = eCurrent
        Do While eSize > IconSettings.IconSizeOption.Size24 AndAlso iIcons * (IconPixels(eSize) + iSpacing) > iWidth
            eSize = CType(eSize - 1, IconSettings.IconSizeOption)
        Loop
        Return eSize
    End Function

    ''' <summary>
    ''' An element editor of a cell's element e closed with OK: the cell's model takes the page
    ''' (CommitImageCellEdit the image cell editor, CommitHopOverCellEdit the hop-over editor, CommitSocialLinksCellEdit the social links editor).
    ''' </summary>
    Private Function WriteCellOf(ByVal e As HtmlElement) As Boolean
        Dim oCell As HtmlElement = ClosestOfKind(e, KIND_CELL)
        If oCell Is Nothing OrElse Not BeginElementWrite(oCell, False) Then Return False
        If UpdateCellArray(oCell.Id) = 0 Then Return False
        NotifyDocumentChanged()
        Return True
    End Function

    Public Function CommitImageCellEdit(ByVal e As HtmlElement, ByVal bWithImage As Boolean, ByVal sImageFile As String) As Boolean
        If e Is Nothing Then Return False
        If bWithImage AndAlso Not String.IsNullOrEmpty(sImageFile) AndAlso IO.File.Exists(sImageFile) Then
            Dim oImg As HtmlElement = If(KindOf(e) = KIND_IMAGE, e, ElementsOfKind(e, KIND_IMAGE).FirstOrDefault)
            If oImg IsNot Nothing Then oImg.SetAttribute("src", New Uri(sImageFile).AbsoluteUri)
        End If
        Return WriteCellOf(e)
    End Function

    Public Function CommitHopOverCellEdit(ByVal e As HtmlElement) As Boolean
        Return WriteCellOf(e)
    End Function

    Public Function CommitSocialLinksCellEdit(ByVal e As HtmlElement) As Boolean
        Return WriteCellOf(e)
    End Function

    ''' <summary>
    ''' The background colour an element shows on: the first background colour of it or an element
    ''' round it, else the page colour, else white (GetBackgroundColor is the same).
    ''' </summary>
    Public Function JS_Element_GetBackgroundColor(ByVal oElm As HtmlElement) As Color
        Do While oElm IsNot Nothing
            Dim c As Color = New CellFormat(oElm.Style).Color
            If c.IsEmpty Then
                Dim sBg As String = String.Empty & oElm.GetAttribute("bgcolor")
                If sBg <> String.Empty Then c = New CellFormat("background-color:" & sBg).Color
            End If
            If Not c.IsEmpty AndAlso c.A <> 0 Then Return c
            oElm = ParentOf(oElm)
        Loop
        Return If(m_oPageColor.IsEmpty OrElse m_oPageColor.A = 0, Color.White, m_oPageColor)
    End Function

    Public Function GetBackgroundColor(ByVal oElm As HtmlElement) As Color
        Return JS_Element_GetBackgroundColor(oElm)
    End Function

    ''' <summary>The image folder of the document, where the editors of images and links keep their files.</summary>
    Public ReadOnly Property ImageFolder() As String
        Get
            Return ImagePath
        End Get
    End Property

    Public ReadOnly Property ActivePart() As String
        Get
            Return ImagePath
        End Get
    End Property

    Public ReadOnly Property DefaultLinkStructure() As String
        Get
            Return ImagePath
        End Get
    End Property

    ''' <summary>The style designer's preview element: the element of a kind at or in div sId.</summary>
    Public Function GetPreviewDiv(ByVal sId As String) As HtmlElement
        Dim oDiv As HtmlElement = ElementById(sId)
        If oDiv Is Nothing OrElse KindOf(oDiv) <> String.Empty Then Return oDiv
        For Each oElm As HtmlElement In oDiv.All
            If KindOf(oElm) <> String.Empty Then Return oElm
        Next
        Return oDiv
    End Function

    ''' <summary>The style designer changed preview element oElm: it becomes the selection (bExtend adds it).</summary>
    Public Sub UpdateElementSelectionPInStyleDesigner(ByVal oElm As HtmlElement, ByVal bExtend As Boolean)
        If oElm Is Nothing Then Return
        SelectElement(oElm, bExtend, False)
        MarkBlockChanged(oElm)
    End Sub

    ''' <summary>Copies the selection (bBlock its block) to the editor's clipboard: the same as CopySelection.</summary>
    Public Sub CopyContentsOrAttributes(ByVal bBlock As Boolean, ByVal bCut As Boolean, ByVal eStyle As StyleOption)
        CopySelection(bBlock, bCut, eStyle)
    End Sub

#End Region

#Region " Images "

    ''' <summary>The ids of the page's images whose width follows their cell: those a block add may have to fit anew (GetImage gives each).</summary>
    Public Function GetBlockImages() As List(Of String)
        Return GetBlockImages(String.Empty).Select(Function(t) t.ImageID).ToList
    End Function

    ''' <summary>
    ''' The move of the picture inside image oElem (StartImageRect) ends: the image's settings to
    ''' write back with its frame, Nothing when the picture did not move or another image's move ran.
    ''' </summary>
    Public Function EndImageRect(ByVal oElem As HtmlElement) As ElementContent
        If oElem Is Nothing OrElse oElem.Id <> m_sImageRectInitId Then Return Nothing
        m_sImageRectInitId = String.Empty
        SetDragKind(DragKind.Auto)
        Dim asPos As String() = CssValue(oElem.Style, "background-position").Replace("px", String.Empty).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim tOffset As Point = If(asPos.Length = 2, New Point(CInt(Val(asPos(0))), CInt(Val(asPos(1)))), Point.Empty)
        If tOffset = m_tImageRectInitOffset Then Return Nothing
        Dim oFrame As HtmlElement = ParentOf(oElem)
        If oFrame IsNot Nothing AndAlso oFrame.TagName.Equals("A", StringComparison.OrdinalIgnoreCase) Then oFrame = ParentOf(oFrame)
        If oFrame IsNot Nothing AndAlso KindOf(oFrame) = KIND_CELL Then oFrame = Nothing
        MarkBlockChanged(oElem)
        NotifyDocumentChanged()
        Return New ElementContent(oElem, oFrame, Nothing, ImagePath)
    End Function

#End Region

#Region " Composits "

    ''' <summary>
    ''' Drops the composits whose image is no longer on the page; True when the page still shows
    ''' composits (their data is then worth keeping).
    ''' </summary>
    Public Function RefreshComposits() As Boolean
        If Composits Is Nothing Then Return False
        Dim lstLive As New List(Of String)
        For Each tImage As BlockImage In GetImages(String.Empty)
            If Not tImage.IsComposit Then Continue For
            Dim oImg As HtmlElement = ElementById(tImage.ImageID)
            Dim sKey As String = If(oImg Is Nothing, tImage.ImageID, String.Empty & oImg.GetAttribute(ATTR_COMPOSIT))
            If sKey <> String.Empty Then lstLive.Add(sKey)
        Next
        For Each sKey As String In Composits.KeysBesides(lstLive)
            Composits.Remove(sKey)
        Next
        Return lstLive.Count > 0
    End Function

    ''' <summary>The pictures of composit images dropped on the page whose files are not made yet, by image id.</summary>
    Private ReadOnly m_dctCompositPictures As New Dictionary(Of String, Byte())

    ''' <summary>
    ''' Writes the pictures of the composit images dropped on the page to files in the document's
    ''' image folder and shows the images from them; bDropMissing forgets the pictures of images
    ''' no longer on the page. True when a file was made.
    ''' </summary>
    Public Function CompositeImages_CreateFiles(ByVal bDropMissing As Boolean) As Boolean
        Dim bMade As Boolean = False
        For Each sId As String In m_dctCompositPictures.Keys.ToList
            Dim oImg As HtmlElement = ElementById(sId)
            If oImg Is Nothing Then
                If bDropMissing Then m_dctCompositPictures.Remove(sId)
                Continue For
            End If
            Dim abPicture As Byte() = m_dctCompositPictures(sId)
            IO.Directory.CreateDirectory(ImagePath)
            Dim sFile As String = IO.Path.Combine(ImagePath, sId & PictureExtension(abPicture))
            IO.File.WriteAllBytes(sFile, abPicture)
            oImg.SetAttribute("src", New Uri(sFile).AbsoluteUri)
            MarkBlockChanged(oImg)
            m_dctCompositPictures.Remove(sId)
            bMade = True
        Next
        If bMade Then NotifyDocumentChanged()
        Return bMade
    End Function

    ''' <summary>The file extension of a picture by its first bytes (PNG, GIF, JPEG, else .png).</summary>
    Friend Shared Function PictureExtension(ByVal abPicture As Byte()) As String
        If abPicture Is Nothing OrElse abPicture.Length < 4 Then Return ".png"
        If abPicture(0) = &HFF AndAlso abPicture(1) = &HD8 Then Return ".jpg"
        If abPicture(0) = AscW("G"c) AndAlso abPicture(1) = AscW("I"c) AndAlso abPicture(2) = AscW("F"c) Then Return ".gif"
        Return ".png"
    End Function

#End Region

#Region " Previews "

    ''' <summary>
    ''' A picture of element oElm cut from the page as the browser shows it; Nothing without a page.
    ''' tSize, when not empty, is the size the picture is scaled to (in proportion).
    ''' </summary>
    Private Function ElementPicture(ByVal oElm As HtmlElement, ByVal tSize As Size) As Image
        If oElm Is Nothing Then Return Nothing
        Dim rc As Rectangle = ClientRectangle(oElm)
        Using oPage As Image = RenderImage()
            If oPage Is Nothing Then Return Nothing
            rc.Intersect(New Rectangle(Point.Empty, oPage.Size))
            If rc.Width <= 0 OrElse rc.Height <= 0 Then Return Nothing
            Dim tTarget As Size = rc.Size
            If tSize.Width > 0 AndAlso tSize.Height > 0 Then
                Dim snScale As Single = Math.Min(tSize.Width / CSng(rc.Width), tSize.Height / CSng(rc.Height))
                tTarget = New Size(Math.Max(1, CInt(rc.Width * snScale)), Math.Max(1, CInt(rc.Height * snScale)))
            End If
            Dim oBmp As New Bitmap(tTarget.Width, tTarget.Height)
            Using g As Graphics = Graphics.FromImage(oBmp)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(oPage, New Rectangle(Point.Empty, tTarget), rc, GraphicsUnit.Pixel)
            End Using
            Return oBmp
        End Using
    End Function

    ''' <summary>The picture of the selected element (bWholeBlock: of its block), to go along with a drag.</summary>
    Public Function CreateSelectionImage(ByVal bWholeBlock As Boolean, ByVal tSize As Size) As Image
        Dim oElm As HtmlElement = ElementById(SelectedElementId)
        If bWholeBlock Then oElm = If(ClosestOfKind(oElm, KIND_BLOCK), oElm)
        Return ElementPicture(oElm, tSize)
    End Function

    ''' <summary>
    ''' The picture of the current block (bBlock) or of the selected element, for the library: the
    ''' stored preview of the block where there is one, else cut from the page.
    ''' </summary>
    Public Function GetPreviewImage(ByVal bBlock As Boolean, ByVal tSize As Size) As Image
        Dim oBlock As HtmlBlock = GetCurrentBlock()
        If bBlock AndAlso oBlock IsNot Nothing Then
            Dim abPreview As Byte() = Nothing
            If m_dctPreviews.TryGetValue(oBlock.Id, abPreview) Then
                Using ms As New IO.MemoryStream(abPreview)
                    Return New Bitmap(Image.FromStream(ms))
                End Using
            End If
            Return ElementPicture(ElementById(oBlock.Id), tSize)
        End If
        Return ElementPicture(ElementById(SelectedElementId), tSize)
    End Function

    Private ReadOnly m_dctPreviews As New Dictionary(Of String, Byte())

    ''' <summary>Renders the block's picture anew (its ImageData), where the page shows it.</summary>
    Public Sub RenderPreview(ByVal oBlock As HtmlBlock)
        If oBlock Is Nothing Then Return
        oBlock.Browser = m_oWebBrowser
        oBlock.Render()
    End Sub

    ''' <summary>Keeps the thumbnail of block oBlock as its library preview (GetPreviewImage gives it).</summary>
    Public Sub StorePreviewBlock(ByVal oBlock As HtmlBlock)
        If oBlock Is Nothing Then Return
        oBlock.IsThumbnail = True
        RenderPreview(oBlock)
        If oBlock.ImageData IsNot Nothing AndAlso oBlock.ImageData.Length > 0 Then m_dctPreviews(oBlock.Id) = oBlock.ImageData
    End Sub

    ''' <summary>
    ''' Html drawn as the browser shows it at szImage on backColor, in a browser of its own; Nothing
    ''' when no browser engine renders it.
    ''' </summary>
    Public Function RenderHtmlToImage(ByVal sHtml As String, ByVal szImage As Size, ByVal backColor As Color) As Image
        If szImage.Width <= 0 OrElse szImage.Height <= 0 Then Return Nothing
        If m_oWebRender Is Nothing Then
            m_oWebRender = New WebBrowser With {.ScrollBarsEnabled = False, .ScriptErrorsSuppressed = True}
            AddHandler m_oWebRender.DocumentCompleted, Sub() m_bRenderReady = True
        End If
        m_oWebRender.Size = szImage
        m_bRenderReady = False
        m_oWebRender.DocumentText = If(sHtml, String.Empty)
        Dim dtEnd As DateTime = DateTime.Now.AddSeconds(10)
        Do While Not m_bRenderReady AndAlso DateTime.Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        If Not m_bRenderReady OrElse m_oWebRender.Document Is Nothing Then Return Nothing
        Dim oBmp As New Bitmap(szImage.Width, szImage.Height)
        Using g As Graphics = Graphics.FromImage(oBmp)
            g.Clear(backColor)
        End Using
        m_oWebRender.DrawToBitmap(oBmp, New Rectangle(Point.Empty, szImage))
        Return oBmp
    End Function

#End Region

#Region " Library blocks "

    ''' <summary>The file beside a library block's HTML that holds the data of its composit images, where it has any.</summary>
    Friend Const LIBRARY_COMPOSITS_FILE As String = "composits.bin"
    ''' <summary>Set on an image of a library block to the id of its picture in the image library.</summary>
    Friend Const ATTR_LIBIMAGE As String = "data-libimage"

    ''' <summary>
    ''' A block of the block library as it is read for an add: its HTML, the image-library pictures
    ''' its images show, its composits and how long the read took. Where HTML is wanted it gives its HTML.
    ''' </summary>
    Friend Class LibraryBlockData
        Public Id As Integer
        Public Html As String = String.Empty
        Public ImageIds As New List(Of Integer)
        Public LoadTime As Long
        Public Block As HtmlBlock
        Public BlockData As Byte()

        ''' <summary>The data of the block's composit images (as BlockData), for the registry of the document.</summary>
        Public ReadOnly Property CompositeData() As Byte()
            Get
                Return BlockData
            End Get
        End Property

        Public ReadOnly Property HasComposite() As Boolean
            Get
                Return BlockData IsNot Nothing AndAlso BlockData.Length > 0
            End Get
        End Property

        Public Shared Widening Operator CType(ByVal oData As LibraryBlockData) As String
            Return If(oData Is Nothing, String.Empty, oData.Html)
        End Operator
    End Class

    ''' <summary>
    ''' Reads block iId of the block library (AppUtilities.glb_BlockData; the row's folder holds
    ''' the block's HTML under the file name the main form reads library elements from): factory
    ''' blocks have ids below 1000000, the user's own from there.
    ''' </summary>
    Private Shared Function ReadLibraryBlock(ByVal iId As Integer) As LibraryBlockData
        Dim swTime As Stopwatch = Stopwatch.StartNew()
        Dim oData As New LibraryBlockData With {.Id = iId}
        If AppUtilities.glb_BlockData Is Nothing OrElse AppUtilities.glb_BlockData.Tables.Count = 0 Then Return oData
        Dim aoRows As DataRow() = AppUtilities.glb_BlockData.Tables(0).Select(StringTable.GetString("", 62559) & iId)
        If aoRows.Length <> 1 Then Return oData
        Dim sFolder As String = IO.Path.Combine(AppUtilities.BlockLibraryPath, CStr(aoRows(0)(StringTable.GetString("", 60941))))
        Dim sFile As String = IO.Path.Combine(sFolder, StringTable.GetString("", 63429))
        If IO.File.Exists(sFile) Then oData.Html = IO.File.ReadAllText(sFile)
        Dim sComposits As String = IO.Path.Combine(sFolder, LIBRARY_COMPOSITS_FILE)
        If IO.File.Exists(sComposits) Then oData.BlockData = IO.File.ReadAllBytes(sComposits)
        oData.ImageIds = LibraryImageIds(oData.Html)
        oData.LoadTime = swTime.ElapsedMilliseconds
        Return oData
    End Function

    ''' <summary>The image-library ids that the images of html name (ATTR_LIBIMAGE), each once.</summary>
    Friend Shared Function LibraryImageIds(ByVal sHtml As String) As List(Of Integer)
        Dim lst As New List(Of Integer)
        Dim oDoc As New HtmlAgilityPack.HtmlDocument
        oDoc.LoadHtml(If(sHtml, String.Empty))
        For Each oImg As HtmlAgilityPack.HtmlNode In oDoc.DocumentNode.Descendants("img")
            Dim iId As Integer
            If Integer.TryParse(oImg.GetAttributeValue(ATTR_LIBIMAGE, String.Empty), iId) AndAlso Not lst.Contains(iId) Then lst.Add(iId)
        Next
        Return lst
    End Function

    ''' <summary>Factory block iId of the block library (LoadFactoryBlock is the same).</summary>
    Public Function GetFactoryBlock(ByVal iId As Integer) As LibraryBlockData
        Return ReadLibraryBlock(iId)
    End Function

    Public Function LoadFactoryBlock(ByVal iId As Integer) As LibraryBlockData
        Return GetFactoryBlock(iId)
    End Function

    ''' <summary>The user's block iId of the block library, made into a block (Block) ready to be placed.</summary>
    Public Function GetCustomBlock(ByVal iId As Integer) As LibraryBlockData
        Dim oData As LibraryBlockData = ReadLibraryBlock(iId)
        oData.Block = CreateBlock(oData.Html)
        Return oData
    End Function

    ''' <summary>
    ''' The images of the page that show pictures of the image library (ATTR_LIBIMAGE) of the ids
    ''' lstIds get them: each picture is copied to the document's image folder and shown from there.
    ''' </summary>
    Public Sub LoadImages(ByVal lstIds As List(Of Integer))
        If lstIds Is Nothing OrElse lstIds.Count = 0 OrElse Page Is Nothing Then Return
        For Each iId As Integer In lstIds
            Dim lstImages As List(Of HtmlElement) = ElementsOfKind(Nothing, KIND_IMAGE).Where(Function(o) o.GetAttribute(ATTR_LIBIMAGE) = CStr(iId)).ToList
            If lstImages.Count = 0 Then Continue For
            Using oPicture As Image = AppUtilities.LoadLibraryImage(iId)
                If oPicture Is Nothing Then Continue For
                IO.Directory.CreateDirectory(ImagePath)
                Dim sFile As String = IO.Path.Combine(ImagePath, "lib" & iId & ".png")
                oPicture.Save(sFile, Drawing.Imaging.ImageFormat.Png)
                For Each oImg As HtmlElement In lstImages
                    oImg.SetAttribute("src", New Uri(sFile).AbsoluteUri)
                    MarkBlockChanged(oImg)
                Next
            End Using
        Next
    End Sub

#End Region

    Partial Friend Class CellFormat
        ''' <summary>How the block or cell shows in the responsive and the standard view (written to the block's element).</summary>
        Public Property ResponsiveView() As ResponsiveViewMode
            Get
                Return m_eResponsiveView
            End Get
            Set(ByVal value As ResponsiveViewMode)
                m_eResponsiveView = value
            End Set
        End Property
    End Class

End Class

Partial Class ElementRegistry

    ''' <summary>The keys of the composits held that lstKeys does not name.</summary>
    Friend Function KeysBesides(ByVal lstKeys As List(Of String)) As List(Of String)
        If m_lstKeyAndComposit Is Nothing Then Return New List(Of String)
        Return m_lstKeyAndComposit.Keys.Where(Function(k) Not lstKeys.Contains(k)).ToList
    End Function

End Class
