Option Strict Off
Option Explicit On

Imports HC = System.Web.UI.HtmlControls

' Document, part 3: blocks, cells, images, buttons, social icons, style templates, drag and drop.
' Each block of the page is a TABLE whose id is its HtmlBlock.Id; its cells are the TDs of that
' table. HtmlBlock.Grid() is the block's grid (rows, cells, spans) read from its HTML: the model
' that the cell joins, widths and drops work on; the block's HTML and the page are then rendered
' anew from it.

Partial Friend Class NewsletterEditor

#Region " Page conventions "

    ''' <summary>Attribute that names the kind of an element of the page (see the KIND_ constants).</summary>
    Friend Const ATTR_KIND As String = "data-kind"
    Friend Const KIND_BLOCK As String = "block"
    Friend Const KIND_CELL As String = "cell"
    Friend Const KIND_IMAGE As String = "image"
    Friend Const KIND_BUTTON As String = "button"
    Friend Const KIND_SOCIAL As String = "social"
    ''' <summary>Set to "1" on a block or element whose style is locked.</summary>
    Friend Const ATTR_LOCKED As String = "data-locked"
    ''' <summary>Set to "1" on an element that keeps its own style when the templates are applied.</summary>
    Friend Const ATTR_STYLELOCK As String = "data-stylelock"
    Friend Const ATTR_GUID As String = "data-guid"
    ''' <summary>Width of an image in percent of its cell.</summary>
    Friend Const ATTR_PERCENT As String = "data-percent"
    Friend Const ATTR_COMPOSIT As String = "data-composit"
    Friend Const ATTR_NOSTACK As String = "data-nostack"
    Friend Const ATTR_BAR As String = "data-bar"
    Friend Const ATTR_LIBRARY As String = "data-library"
    Friend Const DROP_MARKER_ID As String = "ml_dropmarker"

    Private ReadOnly Property Page() As HtmlDocument
        Get
            If m_oWebBrowser Is Nothing Then Return Nothing
            Return m_oWebBrowser.Document
        End Get
    End Property

    Private Function ElementById(ByVal sId As String) As HtmlElement
        If String.IsNullOrEmpty(sId) OrElse Page Is Nothing Then Return Nothing
        Return Page.GetElementById(sId)
    End Function

    ''' <summary>
    ''' The kind of a page element: its ATTR_KIND, else a TABLE right inside the newsletter's table
    ''' (NEWSLETTER_ID) is a block, a TD of a block's TABLE a cell and an IMG an image.
    ''' </summary>
    Private Shared Function KindOf(ByVal oElm As HtmlElement) As String
        If oElm Is Nothing Then Return String.Empty
        Dim sKind As String = String.Empty & oElm.GetAttribute(ATTR_KIND)
        If sKind <> String.Empty Then Return sKind
        Select Case oElm.TagName.ToUpperInvariant
            Case "TABLE"
                Dim oOuter As HtmlElement = OuterTable(oElm)
                If oOuter IsNot Nothing AndAlso oOuter.Id = NEWSLETTER_ID Then Return KIND_BLOCK
            Case "TD"
                If KindOf(OuterTable(oElm)) = KIND_BLOCK Then Return KIND_CELL
            Case "IMG"
                Return KIND_IMAGE
        End Select
        Return String.Empty
    End Function

    ''' <summary>
    ''' The element around oElm, Nothing above the page's HTML element (Mono's HtmlElement.Parent
    ''' gives an empty HtmlElement there, never Nothing).
    ''' </summary>
    Private Shared Function ParentOf(ByVal oElm As HtmlElement) As HtmlElement
        If oElm.TagName = "HTML" Then Return Nothing
        Return oElm.Parent
    End Function

    ''' <summary>The nearest TABLE around oElm.</summary>
    Private Shared Function OuterTable(ByVal oElm As HtmlElement) As HtmlElement
        Dim oTable As HtmlElement = ParentOf(oElm)
        Do While oTable IsNot Nothing AndAlso oTable.TagName.ToUpperInvariant <> "TABLE"
            oTable = ParentOf(oTable)
        Loop
        Return oTable
    End Function

    ''' <summary>The element itself or its nearest ancestor of the given kind.</summary>
    Private Shared Function ClosestOfKind(ByVal oElm As HtmlElement, ByVal sKind As String) As HtmlElement
        Do While oElm IsNot Nothing
            If KindOf(oElm) = sKind Then Return oElm
            oElm = ParentOf(oElm)
        Loop
        Return Nothing
    End Function

    Private Shared Function IsLockedElement(ByVal oElm As HtmlElement) As Boolean
        Return oElm IsNot Nothing AndAlso oElm.GetAttribute(ATTR_LOCKED) = "1"
    End Function

    ''' <summary>A new id: the prefix and a guid (the form reads the guid off the end of an id).</summary>
    Private Shared Function NewElementId(ByVal sPrefix As String) As String
        Return sPrefix & Guid.NewGuid.ToString()
    End Function

    ''' <summary>All descendants of oRoot (or of the page body) of the given kind, in page order.</summary>
    Private Function ElementsOfKind(ByVal oRoot As HtmlElement, ByVal sKind As String) As List(Of HtmlElement)
        Dim lst As New List(Of HtmlElement)
        If oRoot Is Nothing AndAlso Page IsNot Nothing Then oRoot = Page.Body
        If oRoot Is Nothing Then Return lst
        For Each oElm As HtmlElement In oRoot.All
            If KindOf(oElm) = sKind Then lst.Add(oElm)
        Next
        Return lst
    End Function

#End Region

#Region " Blocks "

    ''' <summary>
    ''' The blocks of the newsletter, in page order.
    ''' </summary>
    Friend ReadOnly Property Blocks() As BlockCollection
        Get
            If m_oBlocks Is Nothing Then m_oBlocks = New BlockCollection(m_oWebBrowser)
            Return m_oBlocks
        End Get
    End Property

    ''' <summary>
    ''' The block that holds the element sId (a block, a cell or any content of a cell); Nothing if
    ''' sId is in no block.
    ''' </summary>
    Friend Function GetBlockEntry(ByVal sId As String) As HtmlBlock
        If String.IsNullOrEmpty(sId) Then Return Nothing
        If Blocks.Contains(sId) Then Return Blocks(sId)
        Dim oBlockElm As HtmlElement = ClosestOfKind(ElementById(sId), KIND_BLOCK)
        If oBlockElm IsNot Nothing AndAlso Blocks.Contains(oBlockElm.Id) Then Return Blocks(oBlockElm.Id)
        For Each oBlock As HtmlBlock In Blocks
            If oBlock.FindCell(sId) IsNot Nothing Then Return oBlock
        Next
        Return Nothing
    End Function

    Friend Function FindBlockDataById(ByVal sId As String) As HtmlBlock
        Return GetBlockEntry(sId)
    End Function

    Friend Function FindBlockEntry(ByVal sId As String) As HtmlBlock
        Return GetBlockEntry(sId)
    End Function

    Friend Function FindBlock(ByVal sId As String) As HtmlBlock
        Return GetBlockEntry(sId)
    End Function

    Friend Function GetBlock(ByVal sId As String) As HtmlBlock
        Return GetBlockEntry(sId)
    End Function

    ''' <summary>
    ''' The block of the selection, or of the page's active element when nothing is selected.
    ''' </summary>
    Friend Function GetCurrentBlock() As HtmlBlock
        Dim oBlock As HtmlBlock = Nothing
        If SelectedElementId <> String.Empty Then oBlock = GetBlockEntry(SelectedElementId)
        If oBlock Is Nothing AndAlso Page IsNot Nothing AndAlso Page.ActiveElement IsNot Nothing Then
            oBlock = GetBlockEntry(Page.ActiveElement.Id)
            If oBlock Is Nothing Then
                Dim oBlockElm As HtmlElement = ClosestOfKind(Page.ActiveElement, KIND_BLOCK)
                If oBlockElm IsNot Nothing Then oBlock = GetBlockEntry(oBlockElm.Id)
            End If
        End If
        Return oBlock
    End Function

    Friend ReadOnly Property CurrentBlock() As HtmlBlock
        Get
            Return GetCurrentBlock()
        End Get
    End Property

    ''' <summary>
    ''' Makes a block from the HTML of one block TABLE (a factory or library block); it is not yet on
    ''' the page (Blocks.Add places it).
    ''' </summary>
    Friend Function CreateBlock(ByVal sBlockHtml As String) As HtmlBlock
        If String.IsNullOrEmpty(sBlockHtml) Then Return Nothing
        Return HtmlBlock.FromHtml(sBlockHtml, NewElementId("blk"), m_oWebBrowser)
    End Function

    ''' <summary>
    ''' Adds the block whose HTML is abTemplate (UTF-8) after the last block (a template dropped on
    ''' an empty newsletter); sBlockGuid is its id when the template's TABLE has none. Returns the
    ''' new block, or Nothing.
    ''' </summary>
    Friend Function InsertBlock(ByVal abTemplate As Byte(), ByVal sBlockGuid As String) As HtmlBlock
        If abTemplate Is Nothing OrElse abTemplate.Length = 0 Then Return Nothing
        Dim oBlock As HtmlBlock = HtmlBlock.FromHtml(System.Text.Encoding.UTF8.GetString(abTemplate), If(String.IsNullOrEmpty(sBlockGuid), NewElementId("blk"), sBlockGuid), m_oWebBrowser)
        If oBlock Is Nothing OrElse Blocks.Contains(oBlock.Id) Then Return Nothing
        Dim sAfterId As String = If(Blocks.Count > 0, Blocks(Blocks.Count).Id, String.Empty)
        Blocks.Add(oBlock, sAfterId, String.Empty)
        Blocks.PlaceOnPage(oBlock, sAfterId, String.Empty)
        oBlock.HasChanged = True
        NotifyDocumentChanged()
        Return oBlock
    End Function

    ''' <summary>
    ''' Removes the block sId from the page and, with bRemoveEntry, from Blocks. A locked block stays.
    ''' </summary>
    Friend Function DeleteBlock(ByVal sId As String, ByVal bRemoveEntry As Boolean) As Boolean
        Dim oBlock As HtmlBlock = GetBlockEntry(sId)
        If oBlock Is Nothing OrElse oBlock.Locked Then Return False
        Dim oElm As HtmlElement = ElementById(oBlock.Id)
        If oElm IsNot Nothing Then oElm.OuterHtml = String.Empty
        If bRemoveEntry Then Blocks.Remove(oBlock.Id)
        Return True
    End Function

    ''' <summary>
    ''' Writes the model of block sId back into the page; with bRebuild the block's HTML is rendered
    ''' anew from its grid, else the page's HTML of the block is kept in the model.
    ''' </summary>
    Friend Function UpdateBlock(ByVal sId As String, ByVal bRebuild As Boolean) As Boolean
        Dim oBlock As HtmlBlock = GetBlockEntry(sId)
        If oBlock Is Nothing Then Return False
        Dim oElm As HtmlElement = ElementById(oBlock.Id)
        If bRebuild OrElse oElm Is Nothing Then
            oBlock.Rebuild()
        Else
            oBlock.ReadFrom(oElm)
        End If
        oBlock.HasChanged = True
        Return True
    End Function

    ''' <summary>Renders block sId anew from its model.</summary>
    Friend Sub RefreshBlock(ByVal sId As String)
        Dim oBlock As HtmlBlock = GetBlockEntry(sId)
        If oBlock IsNot Nothing Then oBlock.Rebuild()
    End Sub

    ''' <summary>Locks or unlocks block sId; returns True when its state changed.</summary>
    Friend Function ToggleBlock(ByVal sId As String) As Boolean
        Dim oBlock As HtmlBlock = GetBlockEntry(sId)
        If oBlock Is Nothing Then Return False
        oBlock.Locked = Not oBlock.Locked
        Dim oElm As HtmlElement = ElementById(oBlock.Id)
        If oElm IsNot Nothing Then oElm.SetAttribute(ATTR_LOCKED, If(oBlock.Locked, "1", "0"))
        oBlock.HasChanged = True
        Return True
    End Function

    ''' <summary>
    ''' Gives block sId the document's default block style (DefaultStyleBlock) and renders it anew.
    ''' </summary>
    Friend Function ApplyBlockLayout(ByVal sId As String) As Boolean
        Dim oBlock As HtmlBlock = GetBlockEntry(sId)
        If oBlock Is Nothing OrElse oBlock.Locked OrElse DefaultStyleBlock Is Nothing Then Return False
        oBlock.Style = DefaultStyleBlock.Clone()
        oBlock.Rebuild()
        oBlock.HasChanged = True
        Return True
    End Function

    ''' <summary>The style of block sId: its model style, else the style on the page.</summary>
    Friend Function GetBlockFormat(ByVal sId As String) As CellFormat
        Dim oBlock As HtmlBlock = GetBlockEntry(sId)
        If oBlock Is Nothing Then Return Nothing
        If oBlock.Style IsNot Nothing Then Return oBlock.Style
        Dim oElm As HtmlElement = ElementById(oBlock.Id)
        If oElm Is Nothing Then Return Nothing
        Return New CellFormat(oElm.Style)
    End Function

    ''' <summary>
    ''' Renders every block anew with its style: a block of its own style (Style) with that, the
    ''' others (not locked) with the borders, paddings and background of the default block style.
    ''' </summary>
    Friend Sub RefreshBlockStyles()
        For Each oBlock As HtmlBlock In Blocks
            oBlock.PageGrid()
            If oBlock.Style Is Nothing AndAlso DefaultStyleBlock IsNot Nothing AndAlso Not oBlock.Locked Then
                oBlock.CssStyle = MergeStyle(oBlock.CssStyle, DefaultStyleBlock.StyleText, TemplatePart.Borders Or TemplatePart.Margins Or TemplatePart.Background)
            End If
            oBlock.Rebuild()
        Next
    End Sub

    ''' <summary>
    ''' Puts the blocks' TABLEs on the page in the order of Blocks (after drags and undo steps).
    ''' </summary>
    Friend Sub RepositionBlocks()
        Dim oPrevious As HtmlElement = Nothing
        For Each oBlock As HtmlBlock In Blocks
            Dim oElm As HtmlElement = ElementById(oBlock.Id)
            If oElm Is Nothing Then Continue For
            If oPrevious IsNot Nothing AndAlso oPrevious.NextSibling IsNot oElm Then
                oPrevious.InsertAdjacentElement(HtmlElementInsertionOrientation.AfterEnd, oElm)
            End If
            oPrevious = oElm
        Next
    End Sub

    ''' <summary>
    ''' How the page's grid of block sId differs from its model: Removed when the block is no more
    ''' on the page, Changed when its cells differ, else None.
    ''' </summary>
    Friend Function GetBlockArrayState(ByVal sId As String) As ArrayState
        Dim oBlock As HtmlBlock = GetBlockEntry(sId)
        If oBlock Is Nothing Then Return ArrayState.None
        Dim oElm As HtmlElement = ElementById(oBlock.Id)
        If oElm Is Nothing Then Return ArrayState.Removed
        Return CompareGrids(oBlock.Grid(), HtmlBlock.TableFromElement(oElm))
    End Function

    ''' <summary>Takes the page's grid of block sId into its model; returns the number of cells.</summary>
    Friend Function UpdateBlockArray(ByVal sId As String) As Integer
        Dim oBlock As HtmlBlock = GetBlockEntry(sId)
        If oBlock Is Nothing Then Return 0
        Dim oElm As HtmlElement = ElementById(oBlock.Id)
        If oElm Is Nothing Then Return 0
        oBlock.ReadFrom(oElm)
        oBlock.HasChanged = True
        Return CountCells(oBlock.Grid())
    End Function

    ''' <summary>
    ''' The state of one cell against the model: Removed when the cell left the page, Changed when
    ''' its contents or style differ.
    ''' </summary>
    Friend Function GetCellArrayState(ByVal sCellId As String) As ArrayState
        Dim oBlock As HtmlBlock = GetBlockEntry(sCellId)
        If oBlock Is Nothing Then Return ArrayState.None
        Dim oCell As HC.HtmlTableCell = oBlock.FindCell(sCellId)
        Dim oElm As HtmlElement = ElementById(sCellId)
        If oElm Is Nothing Then Return If(oCell Is Nothing, ArrayState.None, ArrayState.Removed)
        If oCell Is Nothing Then Return ArrayState.Changed
        If oCell.InnerHtml <> oElm.InnerHtml OrElse (String.Empty & oCell.Attributes("style")) <> (String.Empty & oElm.Style) Then Return ArrayState.Changed
        Return ArrayState.None
    End Function

    ''' <summary>Takes the page's cell sCellId into the model; returns the number of cells taken.</summary>
    Friend Function UpdateCellArray(ByVal sCellId As String) As Integer
        Dim oBlock As HtmlBlock = GetBlockEntry(sCellId)
        Dim oElm As HtmlElement = ElementById(sCellId)
        If oBlock Is Nothing OrElse oElm Is Nothing Then Return 0
        Dim oCell As HC.HtmlTableCell = oBlock.FindCell(sCellId)
        If oCell Is Nothing Then Return UpdateBlockArray(oBlock.Id)
        oCell.InnerHtml = oElm.InnerHtml
        If String.IsNullOrEmpty(oElm.Style) Then oCell.Attributes.Remove("style") Else oCell.Attributes("style") = oElm.Style
        oBlock.Store()
        oBlock.HasChanged = True
        Return 1
    End Function

    Friend Enum ArrayState
        None = 0
        Changed = 1
        Removed = 2
    End Enum

    Friend Shared Function CountCells(ByVal oTable As HC.HtmlTable) As Integer
        Dim iCount As Integer = 0
        If oTable Is Nothing Then Return 0
        For Each oRow As HC.HtmlTableRow In oTable.Rows
            iCount += oRow.Cells.Count
        Next
        Return iCount
    End Function

    ''' <summary>None when both grids hold the same cells (ids, spans, contents) in the same places.</summary>
    Friend Shared Function CompareGrids(ByVal oModel As HC.HtmlTable, ByVal oPage As HC.HtmlTable) As ArrayState
        If oPage Is Nothing Then Return ArrayState.Removed
        If oModel Is Nothing OrElse oModel.Rows.Count <> oPage.Rows.Count Then Return ArrayState.Changed
        For r As Integer = 0 To oModel.Rows.Count - 1
            Dim oA As HC.HtmlTableCellCollection = oModel.Rows(r).Cells
            Dim oB As HC.HtmlTableCellCollection = oPage.Rows(r).Cells
            If oA.Count <> oB.Count Then Return ArrayState.Changed
            For c As Integer = 0 To oA.Count - 1
                If oA(c).ID <> oB(c).ID OrElse SpanOf(oA(c).ColSpan) <> SpanOf(oB(c).ColSpan) OrElse
                   SpanOf(oA(c).RowSpan) <> SpanOf(oB(c).RowSpan) OrElse oA(c).InnerHtml <> oB(c).InnerHtml Then Return ArrayState.Changed
            Next
        Next
        Return ArrayState.None
    End Function

#End Region

#Region " Block widths "

    ''' <summary>The width in pixels the blocks are laid out on: the newsletter's body width.</summary>
    Friend ReadOnly Property BlockBaseWidth() As Integer
        Get
            Return m_iBodyWidth
        End Get
    End Property

    ''' <summary>
    ''' The width in pixels of block sId: its width spec ("80%" of BlockBaseWidth, or pixels), else
    ''' its width on the page; 0 when unknown.
    ''' </summary>
    Friend Function GetBlockWidth(ByVal sId As String) As Integer
        Dim oBlock As HtmlBlock = GetBlockEntry(sId)
        If oBlock Is Nothing Then Return 0
        Dim iWidth As Integer = 0
        If oBlock.Grid() IsNot Nothing Then iWidth = WidthFromSpec(oBlock.Grid().Width, BlockBaseWidth)
        If iWidth = 0 Then
            Dim oElm As HtmlElement = ElementById(oBlock.Id)
            If oElm IsNot Nothing Then
                iWidth = WidthFromSpec(oElm.GetAttribute("width"), BlockBaseWidth)
                If iWidth = 0 Then iWidth = oElm.OffsetRectangle.Width
            End If
        End If
        Return iWidth
    End Function

    ''' <summary>
    ''' Pixels of a width spec: "50%" is half of iBaseWidth, "300" or "300px" is 300; anything else 0.
    ''' </summary>
    Friend Shared Function WidthFromSpec(ByVal sSpec As String, ByVal iBaseWidth As Integer) As Integer
        If String.IsNullOrEmpty(sSpec) Then Return 0
        sSpec = sSpec.Trim.ToLowerInvariant
        Dim bPercent As Boolean = sSpec.EndsWith("%")
        sSpec = sSpec.TrimEnd("%"c).Replace("px", String.Empty).Trim
        Dim dValue As Double
        If Not Double.TryParse(sSpec, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dValue) OrElse dValue <= 0 Then Return 0
        If bPercent Then Return CInt(Math.Round(iBaseWidth * dValue / 100, MidpointRounding.AwayFromZero))
        Return CInt(Math.Round(dValue, MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>
    ''' The base width that can be used when iRequestedWidth is asked for: every block keeps its
    ''' width in percent of the base, so the base must give each block at least its
    ''' MinRequiredWidth.
    ''' </summary>
    Friend Function GetBlockBaseWidthFromPercent(ByVal iRequestedWidth As Integer) As Integer
        Dim lst As New List(Of KeyValuePair(Of Double, Integer))
        For Each oBlock As HtmlBlock In Blocks
            If oBlock.Grid() Is Nothing Then Continue For
            lst.Add(New KeyValuePair(Of Double, Integer)(PercentOfSpec(oBlock.Grid().Width), oBlock.MinRequiredWidth))
        Next
        Return BaseWidthForPercents(iRequestedWidth, lst)
    End Function

    ''' <summary>
    ''' The smallest base width from iRequestedWidth up at which each (percent, minimum pixels) pair
    ''' gets its minimum; a block without percent (0) needs its minimum as it stands.
    ''' </summary>
    Friend Shared Function BaseWidthForPercents(ByVal iRequestedWidth As Integer, ByVal lstBlocks As IEnumerable(Of KeyValuePair(Of Double, Integer))) As Integer
        Dim iBase As Integer = iRequestedWidth
        For Each kv As KeyValuePair(Of Double, Integer) In lstBlocks
            If kv.Value <= 0 Then Continue For
            Dim iNeed As Integer = If(kv.Key > 0, CInt(Math.Ceiling(kv.Value * 100.0 / kv.Key)), kv.Value)
            If iNeed > iBase Then iBase = iNeed
        Next
        Return iBase
    End Function

    ''' <summary>The percent of a spec such as "75%"; 100 for an empty spec, 0 for a pixel width.</summary>
    Friend Shared Function PercentOfSpec(ByVal sSpec As String) As Double
        If String.IsNullOrEmpty(sSpec) Then Return 100
        If Not sSpec.Trim.EndsWith("%") Then Return 0
        Dim d As Double
        If Double.TryParse(sSpec.Trim.TrimEnd("%"c), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then Return d
        Return 0
    End Function

    ''' <summary>
    ''' The default split (AppUtilities.DefaultSplit, the number of columns of a new block) changed
    ''' from iLastSplit: the blocks that are still new, one row of iLastSplit empty cells, get the
    ''' new number of columns. Returns True when a block changed.
    ''' </summary>
    Friend Function InitDefaultSplits(ByVal iLastSplit As Integer) As Boolean
        Dim bChanged As Boolean = False
        If AppUtilities.DefaultSplit < 1 OrElse AppUtilities.DefaultSplit = iLastSplit Then Return False
        For Each oBlock As HtmlBlock In Blocks
            If oBlock.Locked OrElse oBlock.PageGrid() Is Nothing Then Continue For
            If ResplitNewRow(oBlock.Grid(), iLastSplit, AppUtilities.DefaultSplit) Then
                oBlock.Rebuild()
                bChanged = True
            End If
        Next
        Return bChanged
    End Function

    ''' <summary>
    ''' A grid of one row of iOldSplit empty cells gets iNewSplit cells of equal width (the first
    ''' keeps its id and attributes); any other grid stays as it is.
    ''' </summary>
    Friend Shared Function ResplitNewRow(ByVal oTable As HC.HtmlTable, ByVal iOldSplit As Integer, ByVal iNewSplit As Integer) As Boolean
        If oTable Is Nothing OrElse oTable.Rows.Count <> 1 OrElse iNewSplit < 1 Then Return False
        Dim oRow As HC.HtmlTableRow = oTable.Rows(0)
        If oRow.Cells.Count <> iOldSplit Then Return False
        For Each oCell As HC.HtmlTableCell In oRow.Cells
            If oCell.InnerHtml.Replace("&nbsp;", String.Empty).Trim <> String.Empty Then Return False
        Next
        Do While oRow.Cells.Count > iNewSplit
            oRow.Cells.RemoveAt(oRow.Cells.Count - 1)
        Loop
        Do While oRow.Cells.Count < iNewSplit
            Dim oNew As New HC.HtmlTableCell
            oNew.ID = NewElementId("cell")
            oNew.Attributes(ATTR_KIND) = KIND_CELL
            oRow.Cells.Add(oNew)
        Loop
        Dim adPercents As Double() = ColumnPercents(Enumerable.Repeat(1, iNewSplit).ToArray)
        For i As Integer = 0 To iNewSplit - 1
            oRow.Cells(i).Width = adPercents(i).ToString("0.#", Globalization.CultureInfo.InvariantCulture) & "%"
        Next
        Return True
    End Function

#End Region

#Region " Cells "

    ''' <summary>The cell sId itself, or the cell that holds the element sId.</summary>
    Friend Function FindCell(ByVal sId As String) As HtmlElement
        Return ClosestOfKind(ElementById(sId), KIND_CELL)
    End Function

    ''' <summary>The cell that holds the cell or element sId (the cell around it, not sId itself).</summary>
    Friend Function FindParentCell(ByVal sId As String) As HtmlElement
        Dim oElm As HtmlElement = ElementById(sId)
        If oElm Is Nothing Then Return Nothing
        Return ClosestOfKind(oElm.Parent, KIND_CELL)
    End Function

    Friend Function GetParentCell(ByVal sId As String) As HtmlElement
        Return FindParentCell(sId)
    End Function

    ''' <summary>The cell of the selection, else of the page's active element.</summary>
    Friend Function GetActiveCell() As HtmlElement
        Dim oCell As HtmlElement = FindCell(m_sLastSelectedElement)
        If oCell Is Nothing AndAlso Page IsNot Nothing Then oCell = ClosestOfKind(Page.ActiveElement, KIND_CELL)
        Return oCell
    End Function

    ''' <summary>The guid that names cell sCellId across undo steps; given to it on first use.</summary>
    Friend Function GetCellGuid(ByVal sCellId As String) As String
        Dim oCell As HtmlElement = ElementById(sCellId)
        If oCell Is Nothing Then Return String.Empty
        Dim sGuid As String = String.Empty & oCell.GetAttribute(ATTR_GUID)
        If sGuid = String.Empty Then
            sGuid = Guid.NewGuid.ToString
            oCell.SetAttribute(ATTR_GUID, sGuid)
        End If
        Return sGuid
    End Function

    ''' <summary>The style of cell sCellId as it stands on the page; Nothing when no such cell.</summary>
    Friend Function GetCellFormat(ByVal sCellId As String) As CellFormat
        Dim oCell As HtmlElement = ElementById(sCellId)
        If oCell Is Nothing Then Return Nothing
        Dim oFormat As New CellFormat(oCell.Style)
        Select Case (String.Empty & oCell.GetAttribute("valign")).ToLowerInvariant
            Case "middle", "center" : oFormat.VAlign = CellFormat.VerticalAlign.Middle
            Case "bottom" : oFormat.VAlign = CellFormat.VerticalAlign.Bottom
        End Select
        oFormat.DontStackCells = (oCell.GetAttribute(ATTR_NOSTACK) = "1")
        Return oFormat
    End Function

    ''' <summary>
    ''' Gives cell sCellId the style oFormat (on the page and in its block's model). bBorders takes
    ''' its borders and paddings, bColorOnly only its background; bKeepWidth keeps the width the
    ''' user gave the cell, else the grid gives it; bMarkChanged marks the block as changed. A
    ''' locked block is left as it is.
    ''' </summary>
    Friend Function ApplyCellFormat(ByVal sCellId As String, ByVal oFormat As CellFormat, ByVal bBorders As Boolean, ByVal bColorOnly As Boolean, ByVal bKeepWidth As Boolean, ByVal bMarkChanged As Boolean) As Boolean
        Dim oCell As HtmlElement = ElementById(sCellId)
        If oCell Is Nothing OrElse oFormat Is Nothing Then Return False
        Dim oBlock As HtmlBlock = GetBlockEntry(sCellId)
        If oBlock IsNot Nothing AndAlso oBlock.Locked Then Return False
        Dim oNew As CellFormat = GetCellFormat(sCellId)
        oNew.Color = oFormat.Color
        If Not bColorOnly Then
            If bBorders Then
                oNew.Left = oFormat.Left : oNew.Top = oFormat.Top : oNew.Right = oFormat.Right : oNew.Bottom = oFormat.Bottom
            End If
            oNew.VAlign = oFormat.VAlign
            oNew.DontStackCells = oFormat.DontStackCells
        End If
        ' A width the user set stays (in the attribute and the CSS); else the grid gives the width.
        Dim sCssWidth As String = CssValue(oCell.Style, "width")
        Dim sStyle As String = oNew.StyleText & If(bKeepWidth AndAlso sCssWidth <> String.Empty, "width:" & sCssWidth & ";", String.Empty)
        oCell.Style = sStyle
        oCell.SetAttribute("valign", oNew.VAlign.ToString.ToLowerInvariant)
        oCell.SetAttribute(ATTR_NOSTACK, If(oNew.DontStackCells, "1", "0"))
        If Not bKeepWidth Then oCell.SetAttribute("width", String.Empty)
        If oBlock IsNot Nothing Then
            Dim oModelCell As HC.HtmlTableCell = oBlock.FindCell(sCellId)
            If oModelCell IsNot Nothing Then
                oModelCell.Attributes("style") = sStyle
                oModelCell.VAlign = oNew.VAlign.ToString.ToLowerInvariant
                If Not bKeepWidth Then oModelCell.Attributes.Remove("width")
                oBlock.Store()
            End If
            If bMarkChanged Then oBlock.HasChanged = True
        End If
        Return True
    End Function

    ''' <summary>Gives cell sCellId the document's default cell style (DefaultStyleCell).</summary>
    Friend Function ApplyCellStyle(ByVal sCellId As String) As Boolean
        If DefaultStyleCell Is Nothing Then Return False
        Dim oCell As HtmlElement = ElementById(sCellId)
        If oCell Is Nothing Then Return False
        Dim bWidthSet As Boolean = Val(String.Empty & oCell.GetAttribute("width")) <> 0
        Return ApplyCellFormat(sCellId, DefaultStyleCell.Clone(), True, False, bWidthSet, True)
    End Function

    ''' <summary>
    ''' Gives every cell of the table (an mshtml element) the CSS of oFormat: bBorders with borders,
    ''' bColorOnly just the background, bMarkChanged marks its block.
    ''' </summary>
    Friend Sub ApplyStyleOnTableCell(ByVal oTable As Object, ByVal oFormat As CellFormat, ByVal bBorders As Boolean, ByVal bColorOnly As Boolean, ByVal bMarkChanged As Boolean)
        If oTable Is Nothing OrElse oFormat Is Nothing OrElse Page Is Nothing Then Return
        ' The DOM element's id, late bound as the mshtml element gives it.
        Dim oElm As HtmlElement = ElementById(CStr(oTable.id))
        If oElm Is Nothing Then Return
        For Each oCell As HtmlElement In oElm.GetElementsByTagName("td")
            If oCell.Id = String.Empty Then oCell.Id = NewElementId("cell")
            ApplyCellFormat(oCell.Id, oFormat, bBorders, bColorOnly, True, bMarkChanged)
        Next
    End Sub

    ''' <summary>
    ''' Takes cell tCell's contents from the page into its block's model; with bRebuild the block is
    ''' then rendered anew from the model.
    ''' </summary>
    Friend Function RebuildCell(ByVal tCell As HtmlElement, ByVal bRebuild As Boolean) As Boolean
        If tCell Is Nothing Then Return False
        If UpdateCellArray(tCell.Id) = 0 Then Return False
        If bRebuild Then RefreshBlock(tCell.Id)
        Return True
    End Function

    ''' <summary>Cell sCellId spans more than one row or column, so it can be split.</summary>
    Friend Function CanSplitCell(ByVal sCellId As String) As Boolean
        Dim oBlock As HtmlBlock = GetBlockEntry(sCellId)
        If oBlock Is Nothing Then Return False
        Dim oCell As HC.HtmlTableCell = oBlock.FindCell(sCellId)
        Return oCell IsNot Nothing AndAlso (SpanOf(oCell.ColSpan) > 1 OrElse SpanOf(oCell.RowSpan) > 1)
    End Function

    ''' <summary>
    ''' Splits the joined cell sCellId back into single cells: it keeps its contents in its first
    ''' row and column, the other places it covered get new empty cells.
    ''' </summary>
    Friend Function SplitJoinedCell(ByVal sCellId As String) As Boolean
        Dim oBlock As HtmlBlock = GetBlockEntry(sCellId)
        If oBlock Is Nothing OrElse oBlock.Locked OrElse oBlock.PageGrid() Is Nothing Then Return False
        If Not SplitCell(oBlock.Grid(), sCellId) Then Return False
        oBlock.Rebuild()
        oBlock.HasChanged = True
        Return True
    End Function

    Friend Shared Function SplitCell(ByVal oTable As HC.HtmlTable, ByVal sCellId As String) As Boolean
        Dim oCell As HC.HtmlTableCell = FindTableCell(oTable, sCellId)
        If oCell Is Nothing Then Return False
        Dim iCols As Integer = SpanOf(oCell.ColSpan), iRows As Integer = SpanOf(oCell.RowSpan)
        If iCols = 1 AndAlso iRows = 1 Then Return False
        Dim aGrid As HC.HtmlTableCell(,) = CellGrid(oTable)
        Dim iRow, iCol As Integer
        CellOrigin(aGrid, oCell, iRow, iCol)
        oCell.Attributes.Remove("colspan")
        oCell.Attributes.Remove("rowspan")
        For r As Integer = iRow To iRow + iRows - 1
            Dim oRow As HC.HtmlTableRow = oTable.Rows(r)
            ' The cells of this row that start left of the split cell stay before the new ones.
            Dim iIndex As Integer = 0
            For c As Integer = 0 To iCol - 1
                Dim oLeft As HC.HtmlTableCell = aGrid(r, c)
                Dim iLRow, iLCol As Integer
                If oLeft IsNot Nothing AndAlso CellOrigin(aGrid, oLeft, iLRow, iLCol) AndAlso iLRow = r AndAlso iLCol = c Then iIndex += 1
            Next
            If r = iRow Then iIndex += 1
            For c As Integer = If(r = iRow, 1, 0) To iCols - 1
                Dim oNew As New HC.HtmlTableCell
                oNew.ID = NewElementId("cell")
                oNew.Attributes(ATTR_KIND) = KIND_CELL
                oRow.Cells.Insert(iIndex, oNew)
                iIndex += 1
            Next
        Next
        Return True
    End Function

    Friend Function JoinCellLeft(ByVal sCellId As String, ByRef sTargetId As String) As JoinResult
        Return JoinCellOnPage(sCellId, 0, -1, sTargetId)
    End Function

    Friend Function JoinCellRight(ByVal sCellId As String, ByRef sTargetId As String) As JoinResult
        Return JoinCellOnPage(sCellId, 0, 1, sTargetId)
    End Function

    Friend Function JoinCellUp(ByVal sCellId As String, ByRef sTargetId As String) As JoinResult
        Return JoinCellOnPage(sCellId, -1, 0, sTargetId)
    End Function

    Friend Function JoinCellDown(ByVal sCellId As String, ByRef sTargetId As String) As JoinResult
        Return JoinCellOnPage(sCellId, 1, 0, sTargetId)
    End Function

    Private Function JoinCellOnPage(ByVal sCellId As String, ByVal iDRow As Integer, ByVal iDCol As Integer, ByRef sTargetId As String) As JoinResult
        Dim oBlock As HtmlBlock = GetBlockEntry(sCellId)
        If oBlock Is Nothing OrElse oBlock.Locked OrElse oBlock.PageGrid() Is Nothing Then Return JoinResult.Failed
        Dim eResult As JoinResult = JoinCells(oBlock.Grid(), sCellId, iDRow, iDCol, sTargetId)
        If eResult = JoinResult.Success Then
            oBlock.Rebuild()
            oBlock.HasChanged = True
        End If
        Return eResult
    End Function

    Private Shared Function SpanOf(ByVal iSpan As Integer) As Integer
        Return Math.Max(1, iSpan)
    End Function

    ''' <summary>
    ''' The grid of a table: for each row and column the cell that covers it (row and column spans
    ''' counted), Nothing where no cell is.
    ''' </summary>
    Friend Shared Function CellGrid(ByVal oTable As HC.HtmlTable) As HC.HtmlTableCell(,)
        Dim dct As New Dictionary(Of Point, HC.HtmlTableCell)
        Dim iCols As Integer = 0
        For r As Integer = 0 To oTable.Rows.Count - 1
            Dim c As Integer = 0
            For Each oCell As HC.HtmlTableCell In oTable.Rows(r).Cells
                Do While dct.ContainsKey(New Point(c, r))
                    c += 1
                Loop
                For dr As Integer = 0 To SpanOf(oCell.RowSpan) - 1
                    For dc As Integer = 0 To SpanOf(oCell.ColSpan) - 1
                        dct(New Point(c + dc, r + dr)) = oCell
                    Next
                Next
                c += SpanOf(oCell.ColSpan)
                iCols = Math.Max(iCols, c)
            Next
        Next
        Dim aGrid(Math.Max(0, oTable.Rows.Count - 1), Math.Max(0, iCols - 1)) As HC.HtmlTableCell
        For Each kv As KeyValuePair(Of Point, HC.HtmlTableCell) In dct
            If kv.Key.Y < oTable.Rows.Count AndAlso kv.Key.X < iCols Then aGrid(kv.Key.Y, kv.Key.X) = kv.Value
        Next
        Return aGrid
    End Function

    ''' <summary>Top row and left column of oCell in the grid; False when it is not in it.</summary>
    Private Shared Function CellOrigin(ByVal aGrid As HC.HtmlTableCell(,), ByVal oCell As HC.HtmlTableCell, ByRef iRow As Integer, ByRef iCol As Integer) As Boolean
        For r As Integer = 0 To aGrid.GetLength(0) - 1
            For c As Integer = 0 To aGrid.GetLength(1) - 1
                If aGrid(r, c) Is oCell Then
                    iRow = r : iCol = c
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    Private Shared Function FindTableCell(ByVal oTable As HC.HtmlTable, ByVal sCellId As String) As HC.HtmlTableCell
        For Each oRow As HC.HtmlTableRow In oTable.Rows
            For Each oCell As HC.HtmlTableCell In oRow.Cells
                If oCell.ID = sCellId Then Return oCell
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The neighbour of the cell sCellId one step (iDRow, iDCol) away and both origins; Nothing when
    ''' the cell or its neighbour is missing.
    ''' </summary>
    Private Shared Function Neighbour(ByVal oTable As HC.HtmlTable, ByVal sCellId As String, ByVal iDRow As Integer, ByVal iDCol As Integer,
                                      ByRef oCell As HC.HtmlTableCell, ByRef iRow As Integer, ByRef iCol As Integer, ByRef iNRow As Integer, ByRef iNCol As Integer) As HC.HtmlTableCell
        oCell = FindTableCell(oTable, sCellId)
        If oCell Is Nothing Then Return Nothing
        Dim aGrid As HC.HtmlTableCell(,) = CellGrid(oTable)
        If Not CellOrigin(aGrid, oCell, iRow, iCol) Then Return Nothing
        Dim r As Integer = If(iDRow > 0, iRow + SpanOf(oCell.RowSpan), iRow + iDRow)
        Dim c As Integer = If(iDCol > 0, iCol + SpanOf(oCell.ColSpan), iCol + iDCol)
        If r < 0 OrElse c < 0 OrElse r >= aGrid.GetLength(0) OrElse c >= aGrid.GetLength(1) Then Return Nothing
        Dim oOther As HC.HtmlTableCell = aGrid(r, c)
        If oOther Is Nothing OrElse oOther Is oCell Then Return Nothing
        CellOrigin(aGrid, oOther, iNRow, iNCol)
        Return oOther
    End Function

    ''' <summary>
    ''' Joins cell sCellId with its neighbour one step (iDRow, iDCol) away: the upper or left cell of
    ''' the two stays (sTargetId), takes the other's span and contents, and the other goes. Side by
    ''' side cells join only with the same rows, cells above each other only with the same columns.
    ''' </summary>
    Friend Shared Function JoinCells(ByVal oTable As HC.HtmlTable, ByVal sCellId As String, ByVal iDRow As Integer, ByVal iDCol As Integer, ByRef sTargetId As String) As JoinResult
        Dim oCell As HC.HtmlTableCell = Nothing
        Dim iRow, iCol, iNRow, iNCol As Integer
        Dim oOther As HC.HtmlTableCell = Neighbour(oTable, sCellId, iDRow, iDCol, oCell, iRow, iCol, iNRow, iNCol)
        If oOther Is Nothing Then Return JoinResult.Failed
        Dim bHorizontal As Boolean = (iDCol <> 0)
        If bHorizontal Then
            If iRow <> iNRow OrElse SpanOf(oCell.RowSpan) <> SpanOf(oOther.RowSpan) Then
                If SpanOf(oCell.RowSpan) > 1 OrElse SpanOf(oOther.RowSpan) > 1 Then Return JoinResult.HJoinNotAllowedOnVJoinedCells
                Return JoinResult.Failed
            End If
        Else
            If iCol <> iNCol OrElse SpanOf(oCell.ColSpan) <> SpanOf(oOther.ColSpan) Then
                If SpanOf(oCell.ColSpan) > 1 OrElse SpanOf(oOther.ColSpan) > 1 Then Return JoinResult.VJoinNotAllowedOnHJoinedCells
                Return JoinResult.Failed
            End If
        End If
        Dim oKeep As HC.HtmlTableCell = If(iDRow < 0 OrElse iDCol < 0, oOther, oCell)
        Dim oGone As HC.HtmlTableCell = If(oKeep Is oCell, oOther, oCell)
        If bHorizontal Then
            oKeep.ColSpan = SpanOf(oKeep.ColSpan) + SpanOf(oGone.ColSpan)
        Else
            oKeep.RowSpan = SpanOf(oKeep.RowSpan) + SpanOf(oGone.RowSpan)
        End If
        oKeep.InnerHtml = oKeep.InnerHtml & oGone.InnerHtml
        Dim oRow As HC.HtmlTableRow = DirectCast(oGone.Parent, HC.HtmlTableRow)
        oRow.Cells.Remove(oGone)
        If oRow.Cells.Count = 0 Then RemoveEmptyRow(oTable, oRow)
        sTargetId = oKeep.ID
        Return JoinResult.Success
    End Function

    ''' <summary>Drops a row that has no cell left; the cells that spanned over it span one row less.</summary>
    Private Shared Function RemoveEmptyRow(ByVal oTable As HC.HtmlTable, ByVal oRow As HC.HtmlTableRow) As Boolean
        Dim iIndex As Integer = 0
        Do While oTable.Rows(iIndex) IsNot oRow
            iIndex += 1
        Loop
        Dim aGrid As HC.HtmlTableCell(,) = CellGrid(oTable)
        Dim lstDone As New List(Of HC.HtmlTableCell)
        For c As Integer = 0 To aGrid.GetLength(1) - 1
            Dim oCell As HC.HtmlTableCell = aGrid(iIndex, c)
            If oCell IsNot Nothing AndAlso Not lstDone.Contains(oCell) Then
                oCell.RowSpan = SpanOf(oCell.RowSpan) - 1
                If oCell.RowSpan = 1 Then oCell.Attributes.Remove("rowspan")
                lstDone.Add(oCell)
            End If
        Next
        oTable.Rows.Remove(oRow)
        Return True
    End Function

#End Region

End Class

Partial Friend Class NewsletterEditor

    Partial Friend Class CellFormat

        Public Sub New()
        End Sub

        ''' <summary>A style read from CSS text (the style attribute of a block or cell).</summary>
        Public Sub New(ByVal sStyleText As String)
            StyleText = sStyleText
        End Sub

        Public Function Clone() As CellFormat
            Dim o As New CellFormat(StyleText)
            o.VAlign = VAlign
            o.DontStackCells = DontStackCells
            o.m_eResponsiveView = m_eResponsiveView
            Return o
        End Function

        Public Function GetClone() As CellFormat
            Return Clone()
        End Function

        ''' <summary>
        ''' The style as CSS: background-color, then border-{side} and padding-{side} for each side
        ''' that has settings. Setting it reads such CSS back.
        ''' </summary>
        Public Property StyleText() As String
            Get
                Dim sb As New System.Text.StringBuilder
                If Not Color.IsEmpty Then sb.Append("background-color:").Append(If(Color.A = 0, "transparent", ColorTranslator.ToHtml(Color))).Append(";")
                For Each kv As KeyValuePair(Of String, BorderSettings) In Sides()
                    If kv.Value Is Nothing Then Continue For
                    With kv.Value
                        If .BorderStyle = BorderSettings.BorderLineStyle.Hidden OrElse .BorderStyle = BorderSettings.BorderLineStyle.Undefined OrElse .BorderSize <= 0 Then
                            sb.Append("border-").Append(kv.Key).Append(":none;")
                        Else
                            sb.Append("border-").Append(kv.Key).Append(":").Append(.BorderSize).Append("px ").Append(.BorderStyle.ToString.ToLowerInvariant).Append(" ").Append(ColorTranslator.ToHtml(.BorderColor)).Append(";")
                        End If
                        sb.Append("padding-").Append(kv.Key).Append(":").Append(.Margin).Append("px;")
                    End With
                Next
                Return sb.ToString
            End Get
            Set(ByVal value As String)
                Color = Drawing.Color.Empty
                Left = Nothing : Top = Nothing : Right = Nothing : Bottom = Nothing
                If String.IsNullOrEmpty(value) Then Return
                For Each sDecl As String In value.Split(";"c)
                    Dim i As Integer = sDecl.IndexOf(":"c)
                    If i < 1 Then Continue For
                    Dim sName As String = sDecl.Substring(0, i).Trim.ToLowerInvariant
                    Dim sValue As String = sDecl.Substring(i + 1).Trim
                    If sName = "background-color" OrElse sName = "background" Then
                        Color = CssColor(sValue)
                    ElseIf sName.StartsWith("border-") Then
                        Dim oSide As BorderSettings = Side(sName.Substring(7))
                        If oSide Is Nothing Then Continue For
                        For Each sPart As String In sValue.Split(" "c)
                            Dim sP As String = sPart.Trim.ToLowerInvariant
                            If sP = String.Empty Then Continue For
                            If sP.EndsWith("px") OrElse IsNumeric(sP) Then
                                oSide.BorderSize = CInt(Val(sP))
                            ElseIf [Enum].IsDefined(GetType(BorderSettings.BorderLineStyle), StrConv(sP, VbStrConv.ProperCase)) Then
                                oSide.BorderStyle = CType([Enum].Parse(GetType(BorderSettings.BorderLineStyle), sP, True), BorderSettings.BorderLineStyle)
                            ElseIf sP = "none" Then
                                oSide.BorderStyle = BorderSettings.BorderLineStyle.Hidden
                            Else
                                oSide.BorderColor = CssColor(sP)
                            End If
                        Next
                    ElseIf sName.StartsWith("padding-") Then
                        Dim oSide As BorderSettings = Side(sName.Substring(8))
                        If oSide IsNot Nothing Then oSide.Margin = CInt(Val(sValue))
                    End If
                Next
            End Set
        End Property

        Private Function Sides() As KeyValuePair(Of String, BorderSettings)()
            Return {New KeyValuePair(Of String, BorderSettings)("left", Left), New KeyValuePair(Of String, BorderSettings)("top", Top),
                    New KeyValuePair(Of String, BorderSettings)("right", Right), New KeyValuePair(Of String, BorderSettings)("bottom", Bottom)}
        End Function

        ''' <summary>The settings of one side ("left", "top", "right", "bottom"), made on first use.</summary>
        Private Function Side(ByVal sName As String) As BorderSettings
            Select Case sName
                Case "left"
                    If Left Is Nothing Then Left = New BorderSettings
                    Return Left
                Case "top"
                    If Top Is Nothing Then Top = New BorderSettings
                    Return Top
                Case "right"
                    If Right Is Nothing Then Right = New BorderSettings
                    Return Right
                Case "bottom"
                    If Bottom Is Nothing Then Bottom = New BorderSettings
                    Return Bottom
            End Select
            Return Nothing
        End Function

        Private Shared Function CssColor(ByVal sValue As String) As Color
            If String.IsNullOrEmpty(sValue) Then Return Drawing.Color.Empty
            If sValue.Trim.ToLowerInvariant = "transparent" Then Return Drawing.Color.Transparent
            Try
                Return ColorTranslator.FromHtml(sValue.Trim)
            Catch ex As Exception
                Return Drawing.Color.Empty
            End Try
        End Function

    End Class

    Partial Friend Class DragElement
        Public Sub New(ByVal sInsertElementId As String, ByVal sInsertCell As String, ByVal eInsertPosition As DropPosition)
            m_sInsertElementId = sInsertElementId
            m_sInsertCell = sInsertCell
            m_eInsertPosition = eInsertPosition
        End Sub
    End Class

    Partial Friend Class InsertEventArgs
        Public Sub New(ByVal iInsertAt As Integer)
            m_iInsertAt = iInsertAt
        End Sub
    End Class

End Class

Partial Friend Class HtmlBlock

    ''' <summary>
    ''' A block from the HTML of its TABLE; sNewId is its id when the HTML gives none (or one that
    ''' is already used on the page).
    ''' </summary>
    Friend Shared Function FromHtml(ByVal sHtml As String, ByVal sNewId As String, ByVal oBrowser As WebBrowser) As HtmlBlock
        Dim oDoc As New HtmlAgilityPack.HtmlDocument
        oDoc.LoadHtml(sHtml)
        Dim oNode As HtmlAgilityPack.HtmlNode = oDoc.DocumentNode.SelectSingleNode("//table")
        If oNode Is Nothing Then Return Nothing
        Dim sId As String = oNode.GetAttributeValue("id", String.Empty)
        If sId = String.Empty OrElse (oBrowser IsNot Nothing AndAlso oBrowser.Document IsNot Nothing AndAlso oBrowser.Document.GetElementById(sId) IsNot Nothing) Then sId = sNewId
        Dim oBlock As New HtmlBlock(sId, sHtml)
        oBlock.m_oWebBrowser = oBrowser
        oBlock.m_oTable = TableFromNode(oNode)
        oBlock.m_oTable.ID = sId
        oBlock.m_sCssStyle = oNode.GetAttributeValue("style", String.Empty)
        oBlock.m_sLibraryGuid = oNode.GetAttributeValue(NewsletterEditor.ATTR_LIBRARY, String.Empty)
        oBlock._Locked = (oNode.GetAttributeValue(NewsletterEditor.ATTR_LOCKED, String.Empty) = "1")
        oBlock.Store()
        Return oBlock
    End Function

    ''' <summary>The HTML that m_oTable was read from or rendered to.</summary>
    Private m_sGridHtml As String

    ''' <summary>
    ''' The block's grid (its model): read from its HTML when that changed since, else the grid
    ''' being edited. Rebuild writes it back.
    ''' </summary>
    Friend Function Grid() As HC.HtmlTable
        If (m_oTable Is Nothing OrElse m_sOuterHTML <> m_sGridHtml) AndAlso Not String.IsNullOrEmpty(m_sOuterHTML) Then
            Dim oDoc As New HtmlAgilityPack.HtmlDocument
            oDoc.LoadHtml(m_sOuterHTML)
            Dim oNode As HtmlAgilityPack.HtmlNode = oDoc.DocumentNode.SelectSingleNode("//table")
            If oNode IsNot Nothing Then m_oTable = TableFromNode(oNode)
            m_sGridHtml = m_sOuterHTML
        End If
        If m_oTable IsNot Nothing Then m_oTable.ID = m_sId
        Return m_oTable
    End Function

    ''' <summary>The block's grid after taking its TABLE from the page, where the page has one.</summary>
    Friend Function PageGrid() As HC.HtmlTable
        If m_oWebBrowser IsNot Nothing AndAlso m_oWebBrowser.Document IsNot Nothing Then
            Dim oElm As HtmlElement = m_oWebBrowser.Document.GetElementById(m_sId)
            If oElm IsNot Nothing Then ReadFrom(oElm)
        End If
        Return Grid()
    End Function

    ''' <summary>The grid of a block TABLE node: its rows and cells with their attributes and contents.</summary>
    Friend Shared Function TableFromNode(ByVal oNode As HtmlAgilityPack.HtmlNode) As HC.HtmlTable
        Dim oTable As New HC.HtmlTable
        For Each oAttr As HtmlAgilityPack.HtmlAttribute In oNode.Attributes
            If oAttr.Name <> "id" Then oTable.Attributes(oAttr.Name) = oAttr.Value
        Next
        oTable.Attributes(NewsletterEditor.ATTR_KIND) = NewsletterEditor.KIND_BLOCK
        For Each oTr As HtmlAgilityPack.HtmlNode In If(oNode.SelectNodes("./tr|./tbody/tr"), Enumerable.Empty(Of HtmlAgilityPack.HtmlNode)())
            Dim oRow As New HC.HtmlTableRow
            For Each oTd As HtmlAgilityPack.HtmlNode In If(oTr.SelectNodes("./td"), Enumerable.Empty(Of HtmlAgilityPack.HtmlNode)())
                Dim oCell As New HC.HtmlTableCell
                For Each oAttr As HtmlAgilityPack.HtmlAttribute In oTd.Attributes
                    If oAttr.Name = "id" Then oCell.ID = oAttr.Value Else oCell.Attributes(oAttr.Name) = oAttr.Value
                Next
                If String.IsNullOrEmpty(oCell.ID) Then oCell.ID = "cell" & System.Guid.NewGuid.ToString()
                oCell.Attributes(NewsletterEditor.ATTR_KIND) = NewsletterEditor.KIND_CELL
                oCell.InnerHtml = oTd.InnerHtml
                oRow.Cells.Add(oCell)
            Next
            oTable.Rows.Add(oRow)
        Next
        Return oTable
    End Function

    ''' <summary>The grid of a block TABLE on the page.</summary>
    Friend Shared Function TableFromElement(ByVal oElm As HtmlElement) As HC.HtmlTable
        If oElm Is Nothing Then Return Nothing
        Dim oDoc As New HtmlAgilityPack.HtmlDocument
        oDoc.LoadHtml(oElm.OuterHtml)
        Dim oNode As HtmlAgilityPack.HtmlNode = oDoc.DocumentNode.SelectSingleNode("//table")
        If oNode Is Nothing Then Return Nothing
        Dim oTable As HC.HtmlTable = TableFromNode(oNode)
        oTable.ID = oElm.Id
        Return oTable
    End Function

    ''' <summary>Takes the block's grid and style from its TABLE on the page.</summary>
    Friend Sub ReadFrom(ByVal oElm As HtmlElement)
        Dim oTable As HC.HtmlTable = TableFromElement(oElm)
        If oTable Is Nothing Then Return
        m_oTable = oTable
        m_sCssStyle = String.Empty & oElm.Style
        m_sOuterHTML = oElm.OuterHtml
        m_sInnerHtml = oElm.InnerHtml
        m_sGridHtml = m_sOuterHTML
    End Sub

    ''' <summary>The cell sCellId of the block's grid; Nothing when the block has no such cell.</summary>
    Friend Function FindCell(ByVal sCellId As String) As HC.HtmlTableCell
        If Grid() Is Nothing OrElse String.IsNullOrEmpty(sCellId) Then Return Nothing
        For Each oRow As HC.HtmlTableRow In m_oTable.Rows
            For Each oCell As HC.HtmlTableCell In oRow.Cells
                If oCell.ID = sCellId Then Return oCell
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>The HTML of the block's grid, with its style and lock state.</summary>
    Friend Function RenderTable() As String
        If m_oTable Is Nothing Then Return m_sOuterHTML
        m_oTable.ID = m_sId
        If m_oStyle IsNot Nothing Then m_oTable.Attributes("style") = m_oStyle.StyleText Else If Not String.IsNullOrEmpty(m_sCssStyle) Then m_oTable.Attributes("style") = m_sCssStyle
        m_oTable.Attributes(NewsletterEditor.ATTR_LOCKED) = If(_Locked, "1", "0")
        Using sw As New IO.StringWriter, hw As New System.Web.UI.HtmlTextWriter(sw)
            m_oTable.RenderControl(hw)
            hw.Flush()
            Return sw.ToString
        End Using
    End Function

    ''' <summary>Keeps the HTML of the grid as the block's HTML (the page is left as it is).</summary>
    Friend Sub Store()
        Grid()
        m_sOuterHTML = RenderTable()
        m_sGridHtml = m_sOuterHTML
    End Sub

    ''' <summary>Renders the block anew from its grid and puts it in place of its TABLE on the page.</summary>
    Friend Sub Rebuild()
        Store()
        If m_oWebBrowser Is Nothing OrElse m_oWebBrowser.Document Is Nothing Then Return
        Dim oElm As HtmlElement = m_oWebBrowser.Document.GetElementById(m_sId)
        If oElm IsNot Nothing Then oElm.OuterHtml = m_sOuterHTML
    End Sub

End Class

Partial Friend Class BlockCollection

    ''' <summary>The position (from 1, as Item) of block sId; 0 when it is not in the collection.</summary>
    Public Function IndexOfId(ByVal sId As String) As Integer
        For i As Integer = 1 To m_oBlocks.Count
            If DirectCast(m_oBlocks(i), HtmlBlock).Id = sId Then Return i
        Next
        Return 0
    End Function

    Public Function FindIndex(ByVal sId As String) As Integer
        Return IndexOfId(sId)
    End Function

    ''' <summary>
    ''' Puts the TABLE of oBlock on the page after block sAfterId, else before block sBeforeId, else
    ''' after the last block on the page (or at the end of the newsletter).
    ''' </summary>
    Friend Sub PlaceOnPage(ByVal oBlock As HtmlBlock, ByVal sAfterId As String, ByVal sBeforeId As String)
        Dim oDoc As HtmlDocument = If(m_oWebBrowser Is Nothing, Nothing, m_oWebBrowser.Document)
        If oDoc Is Nothing OrElse oBlock Is Nothing OrElse oDoc.GetElementById(oBlock.Id) IsNot Nothing Then Return
        Dim oNew As HtmlElement = oDoc.CreateElement("div")
        oNew.InnerHtml = oBlock.RenderTable()
        Dim oTable As HtmlElement = oNew.FirstChild
        If oTable Is Nothing Then Return
        Dim oAfter As HtmlElement = If(String.IsNullOrEmpty(sAfterId), Nothing, oDoc.GetElementById(sAfterId))
        Dim oBefore As HtmlElement = If(String.IsNullOrEmpty(sBeforeId), Nothing, oDoc.GetElementById(sBeforeId))
        If oAfter Is Nothing AndAlso oBefore Is Nothing Then
            For i As Integer = m_oBlocks.Count To 1 Step -1
                Dim sId As String = DirectCast(m_oBlocks(i), HtmlBlock).Id
                If sId <> oBlock.Id AndAlso oDoc.GetElementById(sId) IsNot Nothing Then
                    oAfter = oDoc.GetElementById(sId)
                    Exit For
                End If
            Next
        End If
        If oAfter IsNot Nothing Then
            oAfter.InsertAdjacentElement(HtmlElementInsertionOrientation.AfterEnd, oTable)
        ElseIf oBefore IsNot Nothing Then
            oBefore.InsertAdjacentElement(HtmlElementInsertionOrientation.BeforeBegin, oTable)
        Else
            Dim oParent As HtmlElement = oDoc.GetElementById(NewsletterEditor.NEWSLETTER_ID)
            If oParent Is Nothing Then oParent = oDoc.Body
            If oParent IsNot Nothing Then oParent.AppendChild(oTable)
        End If
    End Sub

    ''' <summary>Adds the block whose TABLE is sBlockHtml (see Add).</summary>
    Public Function Add(ByVal sBlockHtml As String, ByVal sAfterId As String, ByVal sBeforeId As String) As HtmlBlock
        Dim oBlock As HtmlBlock = HtmlBlock.FromHtml(sBlockHtml, "blk" & Guid.NewGuid.ToString(), m_oWebBrowser)
        If oBlock Is Nothing Then Return Nothing
        Add(oBlock, sAfterId, sBeforeId)
        PlaceOnPage(oBlock, sAfterId, sBeforeId)
        Return oBlock
    End Function

    Public Sub Remove(ByVal sId As String)
        If Contains(sId) Then m_oBlocks.Remove(sId)
    End Sub

End Class

Partial Friend Class NewsletterEditor

#Region " Images "

    ''' <summary>The page rectangle of an element (offsets summed up its offset parents), unzoomed.</summary>
    Friend Shared Function PageRectangle(ByVal oElm As HtmlElement) As Rectangle
        Dim rc As Rectangle = oElm.OffsetRectangle
        Dim oParent As HtmlElement = oElm.OffsetParent
        Do While oParent IsNot Nothing
            rc.Offset(oParent.OffsetRectangle.Location)
            ' The BODY has no offset parent (under Mono an empty HtmlElement stands for it).
            oParent = If(oParent.TagName = "BODY", Nothing, oParent.OffsetParent)
        Loop
        Return rc
    End Function

    ''' <summary>The page rectangle of an element as the browser's client area shows it (scroll and zoom).</summary>
    Private Function ClientRectangle(ByVal oElm As HtmlElement) As Rectangle
        Dim rc As Rectangle = PageRectangle(oElm)
        If Page IsNot Nothing AndAlso Page.Body IsNot Nothing Then rc.Offset(-Page.Body.ScrollLeft, -Page.Body.ScrollTop)
        Dim snZoom As Single = If(m_iZoom > 0, m_iZoom / 100.0F, 1.0F)
        Return New Rectangle(CInt(rc.X * snZoom), CInt(rc.Y * snZoom), CInt(rc.Width * snZoom), CInt(rc.Height * snZoom))
    End Function

    ''' <summary>The inner width of a cell: its width less its left and right padding.</summary>
    Private Shared Function InnerWidth(ByVal oCell As HtmlElement) As Integer
        Dim oFormat As New CellFormat(oCell.Style)
        Dim iWidth As Integer = oCell.ClientRectangle.Width
        If oFormat.Left IsNot Nothing Then iWidth -= oFormat.Left.Margin
        If oFormat.Right IsNot Nothing Then iWidth -= oFormat.Right.Margin
        Return Math.Max(0, iWidth)
    End Function

    ''' <summary>What the resize code keeps of an image: its size, its width in percent of its cell, and its kind.</summary>
    Private Function ImageInfo(ByVal oImg As HtmlElement) As BlockImage
        Dim tInfo As New BlockImage
        tInfo.ImageID = oImg.Id
        Dim oFrame As HtmlElement = ParentOf(oImg)
        If oFrame IsNot Nothing AndAlso oFrame.TagName.ToLowerInvariant = "a" Then oFrame = ParentOf(oFrame)
        If oFrame IsNot Nothing AndAlso KindOf(oFrame) <> KIND_CELL Then tInfo.BorderTableID = oFrame.Id
        tInfo.InitWidth = CInt(Val(String.Empty & oImg.GetAttribute("width")))
        tInfo.InitHeight = CInt(Val(String.Empty & oImg.GetAttribute("height")))
        If tInfo.InitWidth = 0 Then tInfo.InitWidth = oImg.OffsetRectangle.Width
        If tInfo.InitHeight = 0 Then tInfo.InitHeight = oImg.OffsetRectangle.Height
        tInfo.NewWidth = tInfo.InitWidth
        tInfo.NewHeight = tInfo.InitHeight
        tInfo.WidthPercent = CSng(Val(String.Empty & oImg.GetAttribute(ATTR_PERCENT)))
        tInfo.IsComposit = (String.Empty & oImg.GetAttribute(ATTR_COMPOSIT)) <> String.Empty
        tInfo.IsFilled = (String.Empty & oImg.GetAttribute("src")) <> String.Empty
        Return tInfo
    End Function

    ''' <summary>
    ''' The images of block (or cell) sId, or of all blocks when sId is empty: from the page, or
    ''' from the blocks' HTML while the browser shows no page.
    ''' </summary>
    Friend Function GetImages(ByVal sId As String) As List(Of BlockImage)
        Dim lst As New List(Of BlockImage)
        If Page IsNot Nothing Then
            Dim oRoot As HtmlElement = If(String.IsNullOrEmpty(sId), Nothing, ElementById(sId))
            If Not String.IsNullOrEmpty(sId) AndAlso oRoot Is Nothing Then Return lst
            For Each oImg As HtmlElement In ElementsOfKind(oRoot, KIND_IMAGE)
                lst.Add(ImageInfo(oImg))
            Next
            Return lst
        End If
        For Each oBlock As HtmlBlock In Blocks
            Dim oDoc As New HtmlAgilityPack.HtmlDocument
            oDoc.LoadHtml(If(oBlock.OuterHtml, String.Empty))
            Dim oRoot As HtmlAgilityPack.HtmlNode = If(String.IsNullOrEmpty(sId), oDoc.DocumentNode, oDoc.GetElementbyId(sId))
            If oRoot Is Nothing Then Continue For
            For Each oImg As HtmlAgilityPack.HtmlNode In oRoot.DescendantsAndSelf.Where(Function(n) n.GetAttributeValue(ATTR_KIND, String.Empty) = KIND_IMAGE)
                Dim iWidth As Integer = oImg.GetAttributeValue("width", 0)
                Dim iHeight As Integer = oImg.GetAttributeValue("height", 0)
                lst.Add(New BlockImage With {.ImageID = oImg.Id, .InitWidth = iWidth, .InitHeight = iHeight, .NewWidth = iWidth, .NewHeight = iHeight,
                    .IsComposit = oImg.GetAttributeValue(ATTR_COMPOSIT, String.Empty) <> String.Empty,
                    .IsFilled = oImg.GetAttributeValue("src", String.Empty) <> String.Empty,
                    .WidthPercent = CSng(Val(oImg.GetAttributeValue(ATTR_PERCENT, "0")))})
            Next
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Gives image tImage.ImageID the size NewWidth x NewHeight (the height kept in proportion when
    ''' it is 0), on the page or in its block's HTML. A locked image keeps its size.
    ''' </summary>
    Friend Sub SaveImage(ByVal tImage As BlockImage)
        If tImage.NewWidth <= 0 Then Return
        Dim iHeight As Integer = If(tImage.NewHeight > 0, tImage.NewHeight, ProportionalHeight(tImage.InitWidth, tImage.InitHeight, tImage.NewWidth))
        Dim oImg As HtmlElement = ElementById(tImage.ImageID)
        If oImg IsNot Nothing Then
            If IsLockedElement(oImg) Then Return
            oImg.SetAttribute("width", CStr(tImage.NewWidth))
            If iHeight > 0 Then oImg.SetAttribute("height", CStr(iHeight))
            MarkBlockChanged(oImg)
            Return
        End If
        For Each oBlock As HtmlBlock In Blocks
            Dim oDoc As New HtmlAgilityPack.HtmlDocument
            oDoc.LoadHtml(If(oBlock.OuterHtml, String.Empty))
            Dim oNode As HtmlAgilityPack.HtmlNode = oDoc.GetElementbyId(tImage.ImageID)
            If oNode Is Nothing Then Continue For
            If oNode.GetAttributeValue(ATTR_LOCKED, String.Empty) = "1" Then Return
            oNode.SetAttributeValue("width", CStr(tImage.NewWidth))
            If iHeight > 0 Then oNode.SetAttributeValue("height", CStr(iHeight))
            oBlock.OuterHtml = oDoc.DocumentNode.OuterHtml
            oBlock.HasChanged = True
            Return
        Next
    End Sub

    ''' <summary>
    ''' The images of sId (or of the page) whose width follows their cell's (a percent width): after
    ''' a width change these are the ones to be fitted anew.
    ''' </summary>
    Friend Function GetBlockImages(ByVal sId As String) As List(Of BlockImage)
        Return GetImages(sId).Where(Function(t) t.WidthPercent > 0).ToList
    End Function

    ''' <summary>The image sImageId; IsFilled is False when the page has no such image with a source.</summary>
    Friend Function GetImage(ByVal sImageId As String) As BlockImage
        Dim oImg As HtmlElement = ElementById(sImageId)
        If oImg Is Nothing Then Return New BlockImage With {.ImageID = sImageId}
        Return ImageInfo(oImg)
    End Function

    ''' <summary>
    ''' After the blocks' width changed (a block of another width was added): the images of
    ''' lstImages whose width is a percent of their cell get that percent of the cell's new inner
    ''' width, with their height kept in proportion. LibraryResize tells of each image.
    ''' </summary>
    Friend Function mBlockAddMaintainWidthResize(ByVal sender As Object, ByVal lstImages As List(Of BlockImage)) As Boolean
        If lstImages Is Nothing Then Return False
        Dim iDone As Integer = 0
        For i As Integer = 0 To lstImages.Count - 1
            Dim tImage As BlockImage = lstImages(i)
            Dim oImg As HtmlElement = ElementById(tImage.ImageID)
            Dim oCell As HtmlElement = ClosestOfKind(oImg, KIND_CELL)
            If oCell IsNot Nothing AndAlso tImage.WidthPercent > 0 AndAlso Not IsLockedElement(oImg) Then
                tImage.NewWidth = FitWidth(InnerWidth(oCell), tImage.WidthPercent)
                tImage.NewHeight = ProportionalHeight(tImage.InitWidth, tImage.InitHeight, tImage.NewWidth)
                If tImage.NewWidth > 0 AndAlso tImage.NewWidth <> tImage.InitWidth Then
                    SaveImage(tImage)
                    iDone += 1
                End If
            End If
            RaiseEvent LibraryResize(Me, New ProgressEventArgs(lstImages.Count, i + 1))
        Next
        Return iDone > 0
    End Function

    ''' <summary>Pixels of snPercent of iCellWidth, rounded down so that the image never overflows.</summary>
    Friend Shared Function FitWidth(ByVal iCellWidth As Integer, ByVal snPercent As Single) As Integer
        If iCellWidth <= 0 OrElse snPercent <= 0 Then Return 0
        Return CInt(Math.Floor(iCellWidth * Math.Min(snPercent, 100.0F) / 100.0))
    End Function

    ''' <summary>The height that keeps iInitWidth x iInitHeight in proportion at iNewWidth; 0 when unknown.</summary>
    Friend Shared Function ProportionalHeight(ByVal iInitWidth As Integer, ByVal iInitHeight As Integer, ByVal iNewWidth As Integer) As Integer
        If iInitWidth <= 0 OrElse iInitHeight <= 0 Then Return 0
        Return CInt(Math.Round(iInitHeight * iNewWidth / CDbl(iInitWidth), MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>The width of image oImage in percent of the inner width of oFrame's cell; 0 when unknown.</summary>
    Friend Function GetImageCellWidth(ByVal oFrame As HtmlElement, ByVal oImage As HtmlElement) As Single
        If oImage Is Nothing Then Return 0
        Dim oCell As HtmlElement = ClosestOfKind(If(oFrame, oImage), KIND_CELL)
        If oCell Is Nothing Then Return 0
        Dim iCell As Integer = InnerWidth(oCell)
        Dim iImage As Integer = CInt(Val(String.Empty & oImage.GetAttribute("width")))
        If iImage = 0 Then iImage = oImage.OffsetRectangle.Width
        If iCell <= 0 OrElse iImage <= 0 Then Return 0
        Return CSng(Math.Min(100.0, iImage * 100.0 / iCell))
    End Function

    Friend Function FindFirstImage(ByVal oBlock As HtmlBlock) As HtmlElement
        If oBlock Is Nothing Then Return Nothing
        Dim oElm As HtmlElement = ElementById(oBlock.Id)
        If oElm Is Nothing Then Return Nothing
        Return ElementsOfKind(oElm, KIND_IMAGE).FirstOrDefault
    End Function

    ''' <summary>The frame of the first image of cell sCellId: its link, else the element around it, else the cell.</summary>
    Friend Function ElementImageLink(ByVal sCellId As String) As HtmlElement
        Dim oCell As HtmlElement = ElementById(sCellId)
        If oCell Is Nothing Then Return Nothing
        Dim oImg As HtmlElement = ElementsOfKind(oCell, KIND_IMAGE).FirstOrDefault
        If oImg Is Nothing OrElse oImg.Parent Is Nothing Then Return oCell
        Return oImg.Parent
    End Function

    ''' <summary>
    ''' None when block sId (or the page, for "") has no image, IncludeComposits when an image is a
    ''' composit, else PlainImagesOnly.
    ''' </summary>
    Friend Function GetCompositeMode(ByVal sId As String) As CompositeMode
        Return CompositeModeOf(GetImages(sId))
    End Function

    Friend Shared Function CompositeModeOf(ByVal lstImages As List(Of BlockImage)) As CompositeMode
        If lstImages.Count = 0 Then Return CompositeMode.None
        If lstImages.Any(Function(t) t.IsComposit) Then Return CompositeMode.IncludeComposits
        Return CompositeMode.PlainImagesOnly
    End Function

    ''' <summary>Locks or frees the style of image sId against the style templates.</summary>
    Friend Function ToggleImageStyle(ByVal sId As String) As Boolean
        Return ToggleStyleLock(ElementById(sId))
    End Function

    Friend Function ToggleButtonStyle(ByVal sId As String) As Boolean
        Return ToggleStyleLock(ElementById(sId))
    End Function

    Private Function ToggleStyleLock(ByVal oElm As HtmlElement) As Boolean
        If oElm Is Nothing OrElse IsLockedElement(ClosestOfKind(oElm, KIND_BLOCK)) Then Return False
        oElm.SetAttribute(ATTR_STYLELOCK, If(oElm.GetAttribute(ATTR_STYLELOCK) = "1", "0", "1"))
        Dim oBlock As HtmlBlock = GetBlockEntry(oElm.Id)
        If oBlock IsNot Nothing Then oBlock.HasChanged = True
        Return True
    End Function

    ''' <summary>The page as the browser shows it, drawn into a bitmap.</summary>
    Friend Function RenderImage() As Image
        If m_oWebBrowser Is Nothing Then Return Nothing
        Dim tSize As Size = m_oWebBrowser.ClientSize
        If Page IsNot Nothing AndAlso Page.Body IsNot Nothing Then
            tSize = New Size(Math.Max(tSize.Width, Page.Body.ScrollRectangle.Width), Math.Max(tSize.Height, Page.Body.ScrollRectangle.Height))
        End If
        If tSize.Width <= 0 OrElse tSize.Height <= 0 Then Return Nothing
        Dim oBmp As New Bitmap(tSize.Width, tSize.Height)
        m_oWebBrowser.DrawToBitmap(oBmp, New Rectangle(Point.Empty, tSize))
        Return oBmp
    End Function

    ''' <summary>
    ''' The icon of the document's style: the page colour with the block, cell, button and text
    ''' colours of the default styles as bars.
    ''' </summary>
    Friend Function GetStyleImage() As Image
        Dim oBmp As New Bitmap(48, 48)
        Using g As Graphics = Graphics.FromImage(oBmp)
            g.Clear(If(m_oPageColor.IsEmpty, Color.White, m_oPageColor))
            Dim aColors As New List(Of Color)
            If DefaultStyleBlock IsNot Nothing Then aColors.Add(DefaultStyleBlock.Color)
            If DefaultStyleCell IsNot Nothing Then aColors.Add(DefaultStyleCell.Color)
            If DefaultStyleButton IsNot Nothing AndAlso DefaultStyleButton.TitleStyle IsNot Nothing Then aColors.Add(DefaultStyleButton.TitleStyle.Backcolor)
            If DefaultFontBody IsNot Nothing Then aColors.Add(DefaultFontBody.Forecolor)
            Dim y As Integer = 6
            For Each c As Color In aColors
                If Not c.IsEmpty AndAlso c.A <> 0 Then
                    Using b As New SolidBrush(c)
                        g.FillRectangle(b, 6, y, 36, 7)
                    End Using
                End If
                y += 9
            Next
            g.DrawRectangle(Pens.Gray, 0, 0, 47, 47)
        End Using
        Return oBmp
    End Function

#End Region

#Region " Buttons, button bars and social icons "

    ''' <summary>Removes button oButton, and its bar when no button is left in it.</summary>
    Friend Function CommandButton_Delete(ByVal oButton As HtmlElement) As Boolean
        If oButton Is Nothing Then Return False
        Dim oBlock As HtmlBlock = GetBlockEntry(oButton.Id)
        If oBlock IsNot Nothing AndAlso oBlock.Locked Then Return False
        Dim oBar As HtmlElement = ParentOf(oButton)
        oButton.OuterHtml = String.Empty
        If oBar IsNot Nothing AndAlso KindOf(oBar) <> KIND_CELL AndAlso ElementsOfKind(oBar, KIND_BUTTON).Count = 0 AndAlso
           String.IsNullOrEmpty(If(oBar.InnerText, String.Empty).Trim) Then oBar.OuterHtml = String.Empty
        If oBlock IsNot Nothing Then oBlock.HasChanged = True
        Return True
    End Function

    ''' <summary>
    ''' After buttons were moved or inserted: each button gets an id of its own and the bar it
    ''' stands in (ATTR_BAR), and the blocks take the page's buttons into their models.
    ''' </summary>
    Friend Sub CommandButtonRebuild()
        Dim lstSeen As New List(Of String)
        For Each oButton As HtmlElement In ElementsOfKind(Nothing, KIND_BUTTON)
            If oButton.Id = String.Empty OrElse lstSeen.Contains(oButton.Id) Then oButton.Id = NewElementId("btn")
            lstSeen.Add(oButton.Id)
            If oButton.Parent IsNot Nothing Then
                If oButton.Parent.Id = String.Empty Then oButton.Parent.Id = NewElementId("bar")
                oButton.SetAttribute(ATTR_BAR, oButton.Parent.Id)
            End If
            Dim oBlock As HtmlBlock = GetBlockEntry(oButton.Id)
            If oBlock IsNot Nothing Then UpdateBlockArray(oBlock.Id)
        Next
    End Sub

    Private Function ButtonsOfBar(ByVal sBarId As String) As List(Of HtmlElement)
        Return ElementsOfKind(Nothing, KIND_BUTTON).Where(Function(o) String.IsNullOrEmpty(sBarId) OrElse o.GetAttribute(ATTR_BAR) = sBarId OrElse o.Id = sBarId).ToList
    End Function

    ''' <summary>The buttons (drawn as images) of bar sBarId, or of all bars for "".</summary>
    Friend Function GetButtonbarData(ByVal sBarId As String) As List(Of BlockImage)
        Return ButtonsOfBar(sBarId).Select(Function(o) ImageInfo(o)).ToList
    End Function

    Friend Function HasButtonBarData(ByVal sBarId As String) As Boolean
        Return Not String.IsNullOrEmpty(sBarId) AndAlso ButtonsOfBar(sBarId).Count > 0
    End Function

    ''' <summary>Takes the buttons of bar sBarId out of it: they no longer belong to a bar.</summary>
    Friend Sub DeleteButtonBarData(ByVal sBarId As String)
        If String.IsNullOrEmpty(sBarId) Then Return
        For Each oButton As HtmlElement In ButtonsOfBar(sBarId)
            oButton.SetAttribute(ATTR_BAR, String.Empty)
        Next
    End Sub

    ''' <summary>Removes social bar oSocial (its icons with it).</summary>
    Friend Function SocialImages_Delete(ByVal oSocial As HtmlElement) As Boolean
        Dim oBar As HtmlElement = ClosestOfKind(oSocial, KIND_SOCIAL)
        If oBar Is Nothing Then Return False
        Dim oBlock As HtmlBlock = GetBlockEntry(oBar.Id)
        If oBlock IsNot Nothing AndAlso oBlock.Locked Then Return False
        oBar.OuterHtml = String.Empty
        If oBlock IsNot Nothing Then oBlock.HasChanged = True
        Return True
    End Function

#End Region

#Region " Style templates "

    ''' <summary>The parts of a style that a template option takes.</summary>
    <Flags()>
    Friend Enum TemplatePart
        None = 0
        Borders = 1
        Margins = 2
        Background = 4
        Font = 8
        Icons = 16
    End Enum

    ''' <summary>
    ''' Which parts of a style template an option applies: the whole style (ImageStyle, SocialStyle)
    ''' or one part of it.
    ''' </summary>
    Friend Shared Function TemplateParts(ByVal eOption As StyleOption) As TemplatePart
        Select Case eOption
            Case StyleOption.ImageStyle
                Return TemplatePart.Borders Or TemplatePart.Margins Or TemplatePart.Background
            Case StyleOption.ImageStyleBorders, StyleOption.StyleBorders
                Return TemplatePart.Borders
            Case StyleOption.ImageStyleMargins, StyleOption.StyleMargins, StyleOption.SocialStyleMargins
                Return TemplatePart.Margins
            Case StyleOption.ButtonStyleBackground, StyleOption.StyleBackground
                Return TemplatePart.Background
            Case StyleOption.ButtonStyleFontEffects
                Return TemplatePart.Font
            Case StyleOption.SocialStyleIcons
                Return TemplatePart.Icons
            Case StyleOption.SocialStyle
                Return TemplatePart.Icons Or TemplatePart.Margins
            Case Else
                Return TemplatePart.None
        End Select
    End Function

    ''' <summary>The parts of the button template that an option applies: ImageStyle is the whole button.</summary>
    Friend Shared Function ButtonTemplateParts(ByVal eOption As StyleOption) As TemplatePart
        If eOption = StyleOption.ImageStyle Then Return TemplatePart.Borders Or TemplatePart.Margins Or TemplatePart.Background Or TemplatePart.Font
        Return TemplateParts(eOption)
    End Function

    ''' <summary>Whether the templates may restyle an element: not when it or its block is locked.</summary>
    Private Function TemplateTarget(ByVal sId As String) As HtmlElement
        Dim oElm As HtmlElement = ElementById(sId)
        If oElm Is Nothing OrElse oElm.GetAttribute(ATTR_STYLELOCK) = "1" OrElse IsLockedElement(ClosestOfKind(oElm, KIND_BLOCK)) Then Return Nothing
        Return oElm
    End Function

    ''' <summary>Gives image sId the parts of the default image style (DefaultStyleImage) that eOption names.</summary>
    Friend Function ApplyImageStyleTemplate(ByVal sId As String, ByVal eOption As StyleOption) As Boolean
        Dim oElm As HtmlElement = TemplateTarget(sId)
        Dim eParts As TemplatePart = TemplateParts(eOption)
        If oElm Is Nothing OrElse DefaultStyleImage Is Nothing OrElse eParts = TemplatePart.None Then Return False
        oElm.Style = MergeStyle(oElm.Style, DefaultStyleImage.ToCss(eParts), eParts)
        MarkBlockChanged(oElm)
        Return True
    End Function

    ''' <summary>Takes the parts that eOption names from image sId into the default image style.</summary>
    Friend Function SetImageStyleOption(ByVal sId As String, ByVal eOption As StyleOption) As Boolean
        Dim oElm As HtmlElement = ElementById(sId)
        Dim eParts As TemplatePart = TemplateParts(eOption)
        If oElm Is Nothing OrElse eParts = TemplatePart.None Then Return False
        If DefaultStyleImage Is Nothing Then DefaultStyleImage = New BorderSettings2
        DefaultStyleImage.ReadCss(oElm.Style, eParts)
        Return True
    End Function

    ''' <summary>Gives button sId the parts of the default button style (DefaultStyleButton) that eOption names.</summary>
    Friend Function ApplyButtonStyleTemplate(ByVal sId As String, ByVal eOption As StyleOption) As Boolean
        Dim oElm As HtmlElement = TemplateTarget(sId)
        Dim eParts As TemplatePart = ButtonTemplateParts(eOption)
        If oElm Is Nothing OrElse DefaultStyleButton Is Nothing OrElse eParts = TemplatePart.None Then Return False
        oElm.Style = MergeStyle(oElm.Style, ButtonCss(DefaultStyleButton, eParts), eParts)
        MarkBlockChanged(oElm)
        Return True
    End Function

    ''' <summary>Takes the parts that eOption names from button sId into the default button style.</summary>
    Friend Function SetButtonStyleOption(ByVal sId As String, ByVal eOption As StyleOption) As Boolean
        Dim oElm As HtmlElement = ElementById(sId)
        Dim eParts As TemplatePart = ButtonTemplateParts(eOption)
        If oElm Is Nothing OrElse eParts = TemplatePart.None Then Return False
        If DefaultStyleButton Is Nothing Then DefaultStyleButton = New BlockStyle
        Dim oCss As New CellFormat(oElm.Style)
        With DefaultStyleButton
            If (eParts And TemplatePart.Borders) <> 0 AndAlso oCss.Left IsNot Nothing Then
                .BorderStyle = New BorderSettings With {.BorderColor = oCss.Left.BorderColor, .BorderSize = oCss.Left.BorderSize, .BorderStyle = oCss.Left.BorderStyle}
            End If
            If (eParts And TemplatePart.Margins) <> 0 Then .OuterMargins = CssPadding(oElm.Style)
            If .TitleStyle Is Nothing Then .TitleStyle = New FontSettings
            If (eParts And TemplatePart.Background) <> 0 Then .TitleStyle.Backcolor = oCss.Color
            If (eParts And TemplatePart.Font) <> 0 Then
                Dim sColor As String = CssValue(oElm.Style, "color")
                If sColor <> String.Empty Then .TitleStyle.Forecolor = ColorTranslator.FromHtml(sColor)
                Dim sFamily As String = CssValue(oElm.Style, "font-family")
                If sFamily <> String.Empty Then .TitleStyle.Family = sFamily.Trim("'"c, """"c)
                Dim iSize As Integer = CInt(Val(CssValue(oElm.Style, "font-size")))
                If iSize > 0 Then .TitleStyle.Size = iSize
            End If
        End With
        Return True
    End Function

    ''' <summary>Gives social bar sId the parts of the default social style (DefaultStyleSocial) that eOption names.</summary>
    Friend Function ApplySocialStyleTemplate(ByVal sId As String, ByVal eOption As StyleOption) As Boolean
        Dim oBar As HtmlElement = ClosestOfKind(TemplateTarget(sId), KIND_SOCIAL)
        Dim eParts As TemplatePart = TemplateParts(eOption)
        If oBar Is Nothing OrElse DefaultStyleSocial Is Nothing OrElse eParts = TemplatePart.None Then Return False
        With DefaultStyleSocial
            If (eParts And TemplatePart.Margins) <> 0 Then
                oBar.Style = MergeStyle(oBar.Style, String.Format("padding:{0}px {1}px {2}px {3}px;", .OuterMargins.Top, .OuterMargins.Right, .OuterMargins.Bottom, .OuterMargins.Left), TemplatePart.Margins)
            End If
            If (eParts And TemplatePart.Icons) <> 0 Then
                Dim iPixels As Integer = IconPixels(.Size)
                For Each oImg As HtmlElement In oBar.GetElementsByTagName("img")
                    oImg.SetAttribute("width", CStr(iPixels))
                    oImg.SetAttribute("height", CStr(iPixels))
                    Dim sCss As String = String.Format("border-radius:{0}%;margin:0 {1}px 0 0;", .Roundness, .Spacing)
                    If .ColorScheme = IconSettings.IconColorScheme.Monochrome Then sCss &= "filter:grayscale(100%);"
                    oImg.Style = sCss
                Next
            End If
        End With
        MarkBlockChanged(oBar)
        Return True
    End Function

    ''' <summary>Takes the parts that eOption names from social bar sId into the default social style.</summary>
    Friend Function ApplySocialStyleOption(ByVal sId As String, ByVal eOption As StyleOption) As Boolean
        Dim oBar As HtmlElement = ClosestOfKind(ElementById(sId), KIND_SOCIAL)
        Dim eParts As TemplatePart = TemplateParts(eOption)
        If oBar Is Nothing OrElse eParts = TemplatePart.None Then Return False
        If DefaultStyleSocial Is Nothing Then DefaultStyleSocial = New IconSettings
        If (eParts And TemplatePart.Margins) <> 0 Then DefaultStyleSocial.OuterMargins = CssPadding(oBar.Style)
        If (eParts And TemplatePart.Icons) <> 0 Then
            Dim oImg As HtmlElement = oBar.GetElementsByTagName("img").Cast(Of HtmlElement).FirstOrDefault
            If oImg IsNot Nothing Then
                DefaultStyleSocial.Size = IconSizeOf(CInt(Val(String.Empty & oImg.GetAttribute("width"))))
                DefaultStyleSocial.Roundness = CInt(Val(CssValue(oImg.Style, "border-radius")))
                DefaultStyleSocial.ColorScheme = If(CssValue(oImg.Style, "filter").Contains("grayscale"), IconSettings.IconColorScheme.Monochrome, IconSettings.IconColorScheme.Color)
            End If
        End If
        Return True
    End Function

    Friend Shared Function IconPixels(ByVal eSize As IconSettings.IconSizeOption) As Integer
        Return CInt(eSize.ToString.Substring(4))
    End Function

    ''' <summary>The icon size option nearest to iPixels.</summary>
    Friend Shared Function IconSizeOf(ByVal iPixels As Integer) As IconSettings.IconSizeOption
        Dim eBest As IconSettings.IconSizeOption = IconSettings.IconSizeOption.Size24
        For Each e As IconSettings.IconSizeOption In [Enum].GetValues(GetType(IconSettings.IconSizeOption))
            If Math.Abs(IconPixels(e) - iPixels) < Math.Abs(IconPixels(eBest) - iPixels) Then eBest = e
        Next
        Return eBest
    End Function

    Friend Shared Function ButtonCss(ByVal oStyle As BlockStyle, ByVal eParts As TemplatePart) As String
        Dim sb As New System.Text.StringBuilder
        If (eParts And TemplatePart.Borders) <> 0 AndAlso oStyle.BorderStyle IsNot Nothing Then
            With oStyle.BorderStyle
                If .BorderSize > 0 AndAlso .BorderStyle > BorderSettings.BorderLineStyle.Hidden Then
                    sb.AppendFormat("border:{0}px {1} {2};", .BorderSize, .BorderStyle.ToString.ToLowerInvariant, ColorTranslator.ToHtml(.BorderColor))
                Else
                    sb.Append("border:none;")
                End If
                If .Roundness > 0 Then sb.AppendFormat("border-radius:{0}px;", .Roundness)
            End With
        End If
        If (eParts And TemplatePart.Margins) <> 0 Then
            sb.AppendFormat("padding:{0}px {1}px {2}px {3}px;", oStyle.OuterMargins.Top, oStyle.OuterMargins.Right, oStyle.OuterMargins.Bottom, oStyle.OuterMargins.Left)
        End If
        If oStyle.TitleStyle IsNot Nothing Then
            If (eParts And TemplatePart.Background) <> 0 AndAlso Not oStyle.TitleStyle.Backcolor.IsEmpty Then sb.AppendFormat("background-color:{0};", ColorTranslator.ToHtml(oStyle.TitleStyle.Backcolor))
            If (eParts And TemplatePart.Font) <> 0 Then
                If Not oStyle.TitleStyle.Forecolor.IsEmpty Then sb.AppendFormat("color:{0};", ColorTranslator.ToHtml(oStyle.TitleStyle.Forecolor))
                If Not String.IsNullOrEmpty(oStyle.TitleStyle.Family) Then sb.AppendFormat("font-family:{0};", oStyle.TitleStyle.Family)
                If oStyle.TitleStyle.Size > 0 Then sb.AppendFormat("font-size:{0}px;", oStyle.TitleStyle.Size)
            End If
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The CSS sTarget with the declarations of the parts eParts replaced by those of sTemplate.
    ''' </summary>
    Friend Shared Function MergeStyle(ByVal sTarget As String, ByVal sTemplate As String, ByVal eParts As TemplatePart) As String
        Dim lstKeep As New List(Of String)
        For Each sDecl As String In If(sTarget, String.Empty).Split(";"c)
            Dim i As Integer = sDecl.IndexOf(":"c)
            If i < 1 Then Continue For
            If (PartOfProperty(sDecl.Substring(0, i).Trim.ToLowerInvariant) And eParts) = 0 Then lstKeep.Add(sDecl.Trim)
        Next
        Dim sKept As String = String.Join(";", lstKeep)
        If sKept <> String.Empty Then sKept &= ";"
        Return sKept & If(sTemplate, String.Empty)
    End Function

    Private Shared Function PartOfProperty(ByVal sName As String) As TemplatePart
        If sName.StartsWith("border") Then Return TemplatePart.Borders
        If sName.StartsWith("padding") OrElse sName.StartsWith("margin") Then Return TemplatePart.Margins
        If sName.StartsWith("background") Then Return TemplatePart.Background
        If sName.StartsWith("font") OrElse sName = "color" OrElse sName.StartsWith("text-") Then Return TemplatePart.Font
        Return TemplatePart.None
    End Function

    Friend Shared Function CssValue(ByVal sCss As String, ByVal sName As String) As String
        For Each sDecl As String In If(sCss, String.Empty).Split(";"c)
            Dim i As Integer = sDecl.IndexOf(":"c)
            If i > 0 AndAlso sDecl.Substring(0, i).Trim.ToLowerInvariant = sName Then Return sDecl.Substring(i + 1).Trim
        Next
        Return String.Empty
    End Function

    ''' <summary>The padding of CSS: "padding" with one to four values, then the single sides.</summary>
    Friend Shared Function CssPadding(ByVal sCss As String) As Padding
        Dim tPad As New Padding(0)
        Dim asAll As String() = CssValue(sCss, "padding").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim ai As Integer() = asAll.Select(Function(s) CInt(Val(s))).ToArray
        Select Case ai.Length
            Case 1 : tPad = New Padding(ai(0))
            Case 2 : tPad = New Padding(ai(1), ai(0), ai(1), ai(0))
            Case 3 : tPad = New Padding(ai(1), ai(0), ai(1), ai(2))
            Case 4 : tPad = New Padding(ai(3), ai(0), ai(1), ai(2))
        End Select
        If CssValue(sCss, "padding-left") <> String.Empty Then tPad.Left = CInt(Val(CssValue(sCss, "padding-left")))
        If CssValue(sCss, "padding-top") <> String.Empty Then tPad.Top = CInt(Val(CssValue(sCss, "padding-top")))
        If CssValue(sCss, "padding-right") <> String.Empty Then tPad.Right = CInt(Val(CssValue(sCss, "padding-right")))
        If CssValue(sCss, "padding-bottom") <> String.Empty Then tPad.Bottom = CInt(Val(CssValue(sCss, "padding-bottom")))
        Return tPad
    End Function

    Private Sub MarkBlockChanged(ByVal oElm As HtmlElement)
        If oElm Is Nothing Then Return
        Dim oBlock As HtmlBlock = GetBlockEntry(oElm.Id)
        If oBlock Is Nothing Then
            Dim oBlockElm As HtmlElement = ClosestOfKind(oElm, KIND_BLOCK)
            If oBlockElm IsNot Nothing Then oBlock = GetBlockEntry(oBlockElm.Id)
        End If
        If oBlock IsNot Nothing Then oBlock.HasChanged = True
    End Sub

    ''' <summary>
    ''' Gives every element of the kinds eKinds the document's default styles: blocks and cells
    ''' DefaultStyleBlock and DefaultStyleCell, images, buttons and social bars their templates.
    ''' Locked blocks and style-locked elements keep theirs. iCells and iElements count what changed;
    ''' StyleApplyProgress tells of each cell. Returns True when anything changed.
    ''' </summary>
    Friend Function ApplyDefaults(ByVal eKinds As BlockKinds, ByVal bSkipLocked As Boolean, ByVal bOnlyCells As Boolean, ByRef iCells As Integer, ByRef iElements As Integer, ByVal bIsPaletteChange As Boolean, ByVal lstIds As List(Of String)) As Boolean
        iCells = 0 : iElements = 0
        For Each oBlock As HtmlBlock In Blocks
            If oBlock.Locked AndAlso bSkipLocked Then Continue For
            If lstIds IsNot Nothing AndAlso Not lstIds.Contains(oBlock.Id) Then Continue For
            If (eKinds And BlockKinds.Block) <> 0 AndAlso Not bOnlyCells AndAlso DefaultStyleBlock IsNot Nothing Then
                oBlock.Style = DefaultStyleBlock.Clone()
                oBlock.Rebuild()
                iElements += 1
            End If
            Dim oBlockElm As HtmlElement = ElementById(oBlock.Id)
            If oBlockElm Is Nothing Then Continue For
            If (eKinds And BlockKinds.Cell) <> 0 Then
                Dim lstCells As List(Of HtmlElement) = ElementsOfKind(oBlockElm, KIND_CELL)
                For i As Integer = 0 To lstCells.Count - 1
                    If ApplyCellStyle(lstCells(i).Id) Then iCells += 1
                    RaiseEvent StyleApplyProgress(Me, New CellProgressEventArgs(lstCells.Count, i + 1, bIsPaletteChange))
                Next
            End If
            If bOnlyCells Then Continue For
            If (eKinds And BlockKinds.Image) <> 0 Then
                For Each oImg As HtmlElement In ElementsOfKind(oBlockElm, KIND_IMAGE)
                    If ApplyImageStyleTemplate(oImg.Id, StyleOption.ImageStyle) Then iElements += 1
                Next
            End If
            If (eKinds And BlockKinds.Button) <> 0 Then
                For Each oButton As HtmlElement In ElementsOfKind(oBlockElm, KIND_BUTTON)
                    If ApplyButtonStyleTemplate(oButton.Id, StyleOption.ImageStyle) Then iElements += 1
                Next
            End If
            If (eKinds And BlockKinds.Social) <> 0 Then
                For Each oBar As HtmlElement In ElementsOfKind(oBlockElm, KIND_SOCIAL)
                    If ApplySocialStyleTemplate(oBar.Id, StyleOption.SocialStyle) Then iElements += 1
                Next
            End If
        Next
        If iCells + iElements > 0 Then NotifyDocumentChanged()
        Return iCells + iElements > 0
    End Function

    ''' <summary>
    ''' The theme colours changed: the dark shades that mark the selected block, cell and contents
    ''' are made anew and the selection is painted with them.
    ''' </summary>
    Friend Sub ApplyThemes()
        m_clrSelectionBlockColorDark = ControlPaint.Dark(SelectionToColor(m_eSelectionBlockColor))
        m_clrSelectionCellColorDark = ControlPaint.Dark(SelectionToColor(m_eSelectionCellColor))
        m_clrSelectionContentsColorDark = ControlPaint.Dark(SelectionToColor(m_eSelectionContentsColor))
        Dim oMarker As HtmlElement = ElementById(DROP_MARKER_ID)
        If oMarker IsNot Nothing Then oMarker.Style = MergeStyle(oMarker.Style, "background-color:" & ColorTranslator.ToHtml(m_clrSelectionBlockColorDark) & ";", TemplatePart.Background)
    End Sub

#End Region

End Class

Partial Friend Class BorderSettings2

    ''' <summary>The parts eParts of the image style as CSS.</summary>
    Friend Function ToCss(ByVal eParts As NewsletterEditor.TemplatePart) As String
        Dim sb As New System.Text.StringBuilder
        If (eParts And NewsletterEditor.TemplatePart.Borders) <> 0 Then
            If _BorderSize > 0 AndAlso _BorderStyle > BorderSettings.BorderLineStyle.Hidden Then
                sb.AppendFormat("border:{0}px {1} {2};", _BorderSize, _BorderStyle.ToString.ToLowerInvariant, ColorTranslator.ToHtml(_BorderColor))
            Else
                sb.Append("border:none;")
            End If
        End If
        If (eParts And NewsletterEditor.TemplatePart.Margins) <> 0 Then
            sb.AppendFormat("padding:{0}px {1}px {2}px {3}px;", Margins.Top, Margins.Right, Margins.Bottom, Margins.Left)
        End If
        If (eParts And NewsletterEditor.TemplatePart.Background) <> 0 AndAlso Not _BackColor.IsEmpty Then
            sb.AppendFormat("background-color:{0};", ColorTranslator.ToHtml(_BackColor))
        End If
        Return sb.ToString
    End Function

    ''' <summary>Takes the parts eParts of the image style from CSS.</summary>
    Friend Sub ReadCss(ByVal sCss As String, ByVal eParts As NewsletterEditor.TemplatePart)
        If (eParts And NewsletterEditor.TemplatePart.Borders) <> 0 Then
            Dim oBorder As New NewsletterEditor.CellFormat("border-left:" & NewsletterEditor.CssValue(sCss, "border"))
            If oBorder.Left IsNot Nothing Then
                _BorderSize = oBorder.Left.BorderSize
                _BorderStyle = oBorder.Left.BorderStyle
                _BorderColor = oBorder.Left.BorderColor
            Else
                _BorderSize = 0
                _BorderStyle = BorderSettings.BorderLineStyle.Hidden
            End If
        End If
        If (eParts And NewsletterEditor.TemplatePart.Margins) <> 0 Then Margins = NewsletterEditor.CssPadding(sCss)
        If (eParts And NewsletterEditor.TemplatePart.Background) <> 0 Then
            _BackColor = New NewsletterEditor.CellFormat(sCss).Color
        End If
    End Sub

End Class

Partial Friend Class NewsletterEditor

#Region " Drag and drop "

    ''' <summary>The cursor the browser shows for a drag state.</summary>
    Friend Shared Function CursorOf(ByVal eKind As DragKind) As Cursor
        Select Case eKind
            Case DragKind.ResizeNW, DragKind.ResizeSE : Return Cursors.SizeNWSE
            Case DragKind.ResizeNE, DragKind.ResizeSW : Return Cursors.SizeNESW
            Case DragKind.ResizeN, DragKind.ResizeS : Return Cursors.SizeNS
            Case DragKind.ResizeE, DragKind.ResizeW : Return Cursors.SizeWE
            Case DragKind.Move, DragKind.DragMove : Return Cursors.SizeAll
            Case DragKind.DragCopy : Return Cursors.Hand
            Case DragKind.Wait : Return Cursors.WaitCursor
            Case DragKind.Disabled : Return Cursors.No
            Case Else : Return Cursors.Default
        End Select
    End Function

    ''' <summary>Sets the drag state (and the browser's cursor for it); Update shows the present state again.</summary>
    Friend Sub SetDragKind(ByVal eKind As DragKind)
        If eKind <> DragKind.Update Then m_eLastFixedCursor = eKind
        If m_oWebBrowser IsNot Nothing Then System.Windows.Forms.Cursor.Current = CursorOf(m_eLastFixedCursor) ' a WebBrowser takes no Cursor (its setter throws NotSupportedException)
    End Sub

    Friend Sub UpdateDragState(ByVal eKind As DragKind)
        SetDragKind(eKind)
    End Sub

    Friend Sub SetDragCursor(ByVal eKind As DragKind)
        SetDragKind(eKind)
    End Sub

    ''' <summary>The present drag state.</summary>
    Friend ReadOnly Property CurrentDragKind() As DragKind
        Get
            Return m_eLastFixedCursor
        End Get
    End Property

    Friend ReadOnly Property IsDragging() As Boolean
        Get
            Return m_eLastFixedCursor = DragKind.DragMove OrElse m_eLastFixedCursor = DragKind.DragCopy OrElse m_eLastFixedCursor = DragKind.Move
        End Get
    End Property

    ''' <summary>Whether a drag operation moves what it drags (else it copies or inserts).</summary>
    Friend Shared Function IsMoveOperation(ByVal eOperation As LibraryOperation) As Boolean
        Select Case eOperation
            Case LibraryOperation.TextMove, LibraryOperation.ButtonMove, LibraryOperation.ImageMove, LibraryOperation.SocialMove,
                 LibraryOperation.BlockMove, LibraryOperation.MoveBlock, LibraryOperation.ResMove
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' A library or page element is being dragged: the last drop place is forgotten and the drag
    ''' state becomes DragMove for the operations that move, else DragCopy.
    ''' </summary>
    Friend Sub BeginDragOperation(ByVal eOperation As LibraryOperation)
        ClearDropMarker()
        SetDragKind(If(IsMoveOperation(eOperation), DragKind.DragMove, DragKind.DragCopy))
    End Sub

    ''' <summary>The selected element starts to move with the mouse at tMousePosition.</summary>
    Friend Sub StartMove(ByVal tMousePosition As Point)
        m_tResizeData.ptResizeStart = tMousePosition
        m_tResizeData.bHasResized = False
        m_tResizeData.bResizing = False
        m_tResizeData.CtrlKeyDown = (Control.ModifierKeys And Keys.Control) = Keys.Control
        SetDragKind(If(m_tResizeData.CtrlKeyDown, DragKind.DragCopy, DragKind.DragMove))
    End Sub

    ''' <summary>The blocks in page order, from 0: a drop index i lies before LibItems(i).</summary>
    Friend ReadOnly Property LibItems() As List(Of HtmlBlock)
        Get
            Return Blocks.Cast(Of HtmlBlock).ToList
        End Get
    End Property

    ''' <summary>The marker line of the drop place, made on first use; it is editor markup, left out of the output.</summary>
    Private Function DropMarker() As HtmlElement
        If Page Is Nothing OrElse Page.Body Is Nothing Then Return Nothing
        Dim oMarker As HtmlElement = ElementById(DROP_MARKER_ID)
        If oMarker Is Nothing Then
            oMarker = Page.CreateElement("div")
            oMarker.Id = DROP_MARKER_ID
            oMarker.SetAttribute(EDITOR_ELEMENT_ATTRIBUTE, "1")
            Page.Body.AppendChild(oMarker)
        End If
        Return oMarker
    End Function

    Private Sub ShowDropMarker(ByVal rcPage As Rectangle, ByVal bVertical As Boolean)
        Dim oMarker As HtmlElement = DropMarker()
        If oMarker Is Nothing Then Return
        Dim rc As Rectangle = If(bVertical, New Rectangle(rcPage.X - 2, rcPage.Y, 4, rcPage.Height), New Rectangle(rcPage.X, rcPage.Y - 2, rcPage.Width, 4))
        oMarker.Style = String.Format("position:absolute;z-index:10000;left:{0}px;top:{1}px;width:{2}px;height:{3}px;background-color:{4};",
                                      rc.X, rc.Y, rc.Width, rc.Height, ColorTranslator.ToHtml(m_clrSelectionBlockColorDark))
    End Sub

    ''' <summary>Hides the marker line; the drop place stays for the drop.</summary>
    Friend Sub HideDropMarker()
        Dim oMarker As HtmlElement = ElementById(DROP_MARKER_ID)
        If oMarker IsNot Nothing Then oMarker.Style = "display:none;"
    End Sub

    ''' <summary>Hides the marker line and forgets the drop place.</summary>
    Friend Sub ClearDropMarker()
        HideDropMarker()
        m_iLastInsert = -1
        m_sLastLibraryInsertionCell = String.Empty
        m_sLastLibraryInsertionElement = String.Empty
        m_eLastLibraryInsertionPosition = DragElement.DropPosition.None
    End Sub

    ''' <summary>The place between blocks for a drop at height iY: before the first block whose middle lies below iY.</summary>
    Friend Shared Function DropIndex(ByVal lstBlockRects As List(Of Rectangle), ByVal iY As Integer) As Integer
        For i As Integer = 0 To lstBlockRects.Count - 1
            If iY < lstBlockRects(i).Top + lstBlockRects(i).Height \ 2 Then Return i
        Next
        Return lstBlockRects.Count
    End Function

    ''' <summary>
    ''' A block is dragged at height iY of the browser: the marker line shows the place between
    ''' blocks where it would drop, and BlockDragInsert tells that place (0 before the first block,
    ''' Count after the last).
    ''' </summary>
    Friend Sub MarkDropLine(ByVal iY As Integer)
        Dim lstBlocks As List(Of HtmlBlock) = LibItems
        Dim lstRects As New List(Of Rectangle)
        For Each oBlock As HtmlBlock In lstBlocks
            Dim oElm As HtmlElement = ElementById(oBlock.Id)
            lstRects.Add(If(oElm Is Nothing, Rectangle.Empty, ClientRectangle(oElm)))
        Next
        Dim iIndex As Integer = DropIndex(lstRects, iY)
        If iIndex <> m_iLastInsert Then
            m_iLastInsert = iIndex
            RaiseEvent BlockDragInsert(Me, New InsertEventArgs(iIndex))
        End If
        If lstBlocks.Count = 0 Then Return
        Dim oRef As HtmlElement = ElementById(lstBlocks(Math.Min(iIndex, lstBlocks.Count - 1)).Id)
        If oRef Is Nothing Then Return
        Dim rc As Rectangle = PageRectangle(oRef)
        ShowDropMarker(New Rectangle(rc.X, If(iIndex < lstBlocks.Count, rc.Top, rc.Bottom), rc.Width, 0), False)
    End Sub

    ''' <summary>
    ''' Where in a box a point drops: the left or right fifth of the box drops beside it, else the
    ''' upper half before and the lower half after.
    ''' </summary>
    Friend Shared Function DropPositionIn(ByVal rc As Rectangle, ByVal pt As Point) As DragElement.DropPosition
        If rc.Width <= 0 OrElse rc.Height <= 0 Then Return DragElement.DropPosition.None
        If pt.X < rc.Left + rc.Width \ 5 Then Return DragElement.DropPosition.Left
        If pt.X >= rc.Right - rc.Width \ 5 Then Return DragElement.DropPosition.Right
        If pt.Y < rc.Top + rc.Height \ 2 Then Return DragElement.DropPosition.Before
        Return DragElement.DropPosition.After
    End Function

    ''' <summary>
    ''' An element is dragged at (iX, iY) of the browser: the drop place is the cell there and the
    ''' element of the cell under the point (before, after, left or right of it). LibraryDragTest
    ''' may refuse it; else the marker shows it and LibraryDragInsert tells it.
    ''' </summary>
    Friend Sub MarkDropCell(ByVal iX As Integer, ByVal iY As Integer)
        If Page Is Nothing Then Return
        Dim snZoom As Single = If(m_iZoom > 0, m_iZoom / 100.0F, 1.0F)
        Dim pt As New Point(CInt(iX / snZoom), CInt(iY / snZoom))
        Dim oHit As HtmlElement = Page.GetElementFromPoint(pt)
        Dim oCell As HtmlElement = ClosestOfKind(oHit, KIND_CELL)
        If oCell Is Nothing Then
            ClearDropMarker()
            Return
        End If
        Dim oTarget As HtmlElement = oHit
        Do While oTarget IsNot Nothing AndAlso oTarget.Parent <> oCell AndAlso oTarget <> oCell
            oTarget = ParentOf(oTarget)
        Loop
        If oTarget = oCell Then oTarget = Nothing
        Dim rc As Rectangle = PageRectangle(If(oTarget, oCell))
        If Page.Body IsNot Nothing Then pt.Offset(Page.Body.ScrollLeft, Page.Body.ScrollTop)
        Dim ePosition As DragElement.DropPosition = DropPositionIn(rc, pt)
        If oTarget Is Nothing AndAlso (ePosition = DragElement.DropPosition.Before OrElse ePosition = DragElement.DropPosition.After) Then ePosition = DragElement.DropPosition.None
        Dim sTargetId As String = If(oTarget Is Nothing, String.Empty, oTarget.Id)
        If oCell.Id = m_sLastLibraryInsertionCell AndAlso sTargetId = m_sLastLibraryInsertionElement AndAlso ePosition = m_eLastLibraryInsertionPosition Then Return

        Dim oArgs As New DragElement(sTargetId, oCell.Id, ePosition)
        RaiseEvent LibraryDragTest(Me, oArgs)
        If oArgs.Cancel Then
            ClearDropMarker()
            Return
        End If
        m_sLastLibraryInsertionCell = oCell.Id
        m_sLastLibraryInsertionElement = sTargetId
        m_eLastLibraryInsertionPosition = ePosition
        Select Case ePosition
            Case DragElement.DropPosition.Left : ShowDropMarker(New Rectangle(rc.Left, rc.Top, 0, rc.Height), True)
            Case DragElement.DropPosition.Right : ShowDropMarker(New Rectangle(rc.Right, rc.Top, 0, rc.Height), True)
            Case DragElement.DropPosition.Before : ShowDropMarker(New Rectangle(rc.Left, rc.Top, rc.Width, 0), False)
            Case Else : ShowDropMarker(New Rectangle(rc.Left, rc.Bottom, rc.Width, 0), False)
        End Select
        RaiseEvent LibraryDragInsert(Me, oArgs)
    End Sub

    ''' <summary>
    ''' What a drag takes along from its source: the HTML of the element (or block) sId, the images
    ''' of its block and whether any is a composit. sId is a library id where a library item is
    ''' dragged; sElementId is the page element dragged, if any.
    ''' </summary>
    Friend Function CreateDragSource(ByVal sId As String, ByVal sElementId As String, ByVal eOperation As LibraryOperation) As BlockDragPayload
        Dim oElm As HtmlElement = ElementById(If(String.IsNullOrEmpty(sElementId), sId, sElementId))
        Dim oBlock As HtmlBlock = GetBlockEntry(If(String.IsNullOrEmpty(sElementId), sId, sElementId))
        Dim sHtml As String = If(oElm IsNot Nothing, oElm.OuterHtml, If(oBlock IsNot Nothing, oBlock.OuterHtml, String.Empty))
        Dim lstImages As List(Of BlockImage) = If(oBlock Is Nothing, New List(Of BlockImage), GetImages(oBlock.Id))
        Return New BlockDragPayload(Me, sId, sElementId, System.Text.Encoding.UTF8.GetBytes(If(sHtml, String.Empty)), lstImages)
    End Function

    ''' <summary>
    ''' Drops sHtml (a library element or a moved one) in cell sCellId: before or after the element
    ''' sElementId of the cell, at the end of the cell when none is named, or, Left and Right, in a
    ''' new cell beside the cell. Returns the id of the dropped element ("" when nothing dropped).
    ''' abData, the data of a dragged composit image, marks the dropped element as a composit.
    ''' </summary>
    Friend Function ContentBased_InsertLibraryOrElement(ByVal sHtml As String, ByVal sCellId As String, ByVal sElementId As String, ByVal ePosition As DragElement.DropPosition, ByVal eOperation As LibraryOperation, ByVal abData As Byte()) As String
        If String.IsNullOrEmpty(sHtml) OrElse Page Is Nothing Then Return String.Empty
        Dim oCell As HtmlElement = ElementById(sCellId)
        If oCell Is Nothing Then Return String.Empty
        Dim oBlock As HtmlBlock = GetBlockEntry(sCellId)
        If oBlock IsNot Nothing AndAlso oBlock.Locked Then Return String.Empty

        If ePosition = DragElement.DropPosition.Left OrElse ePosition = DragElement.DropPosition.Right Then
            If oBlock Is Nothing Then Return String.Empty
            Dim sNewCellId As String = InsertCellBeside(oBlock.PageGrid(), sCellId, ePosition = DragElement.DropPosition.Right, sHtml, NewElementId("cell"))
            If sNewCellId = String.Empty Then Return String.Empty
            oBlock.Rebuild()
            oBlock.HasChanged = True
            Return sNewCellId
        End If

        Dim oHolder As HtmlElement = Page.CreateElement("div")
        oHolder.InnerHtml = sHtml
        Dim oNew As HtmlElement = If(oHolder.Children.Count = 1, oHolder.FirstChild, oHolder)
        If oNew.Id = String.Empty OrElse (ElementById(oNew.Id) IsNot Nothing AndAlso Not IsMoveOperation(eOperation)) Then
            oNew.Id = NewElementId(If(KindOf(oNew) = String.Empty, "elm", KindOf(oNew)))
        End If
        If abData IsNot Nothing AndAlso abData.Length > 0 Then
            oNew.SetAttribute(ATTR_COMPOSIT, oNew.Id)
            m_dctCompositPictures(oNew.Id) = abData
        End If
        Dim oTarget As HtmlElement = ElementById(sElementId)
        If oTarget IsNot Nothing AndAlso ePosition = DragElement.DropPosition.Before Then
            oTarget.InsertAdjacentElement(HtmlElementInsertionOrientation.BeforeBegin, oNew)
        ElseIf oTarget IsNot Nothing AndAlso ePosition = DragElement.DropPosition.After Then
            oTarget.InsertAdjacentElement(HtmlElementInsertionOrientation.AfterEnd, oNew)
        Else
            oCell.AppendChild(oNew)
        End If
        If oBlock IsNot Nothing Then UpdateCellArray(sCellId)
        Return oNew.Id
    End Function

    ''' <summary>
    ''' Puts a new cell with sHtml beside cell sCellId (right of it when bRight), with the same rows;
    ''' the two share the cell's width. Returns the new cell's id, "" when there is no such cell.
    ''' </summary>
    Friend Shared Function InsertCellBeside(ByVal oTable As HC.HtmlTable, ByVal sCellId As String, ByVal bRight As Boolean, ByVal sHtml As String, ByVal sNewId As String) As String
        If oTable Is Nothing Then Return String.Empty
        Dim oCell As HC.HtmlTableCell = FindTableCell(oTable, sCellId)
        If oCell Is Nothing Then Return String.Empty
        Dim oRow As HC.HtmlTableRow = DirectCast(oCell.Parent, HC.HtmlTableRow)
        Dim oNew As New HC.HtmlTableCell
        oNew.ID = sNewId
        oNew.Attributes(ATTR_KIND) = KIND_CELL
        If SpanOf(oCell.RowSpan) > 1 Then oNew.RowSpan = oCell.RowSpan
        oNew.InnerHtml = sHtml
        Dim sWidth As String = oCell.Width
        Dim dPercent As Double = If(String.IsNullOrEmpty(sWidth), 0, PercentOfSpec(sWidth))
        If dPercent > 0 Then
            Dim sHalf As String = (dPercent / 2).ToString("0.#", Globalization.CultureInfo.InvariantCulture) & "%"
            oCell.Width = sHalf
            oNew.Width = sHalf
        End If
        Dim iIndex As Integer = 0
        Do While oRow.Cells(iIndex) IsNot oCell
            iIndex += 1
        Loop
        oRow.Cells.Insert(If(bRight, iIndex + 1, iIndex), oNew)
        Return sNewId
    End Function

    ''' <summary>
    ''' Drops the copy of a block (its HTML as UTF-8 in abBlock) before block sBeforeId or after
    ''' block sAfterId, with new ids for the block and its cells. Returns the new block.
    ''' </summary>
    Friend Function InsertBlockCopy(ByVal sGuid As String, ByVal abBlock As Byte(), ByVal sBeforeId As String, ByVal sAfterId As String, ByVal oComposits As Object) As HtmlBlock
        If abBlock Is Nothing OrElse abBlock.Length = 0 Then Return Nothing
        Dim oDoc As New HtmlAgilityPack.HtmlDocument
        oDoc.LoadHtml(System.Text.Encoding.UTF8.GetString(abBlock))
        For Each oNode As HtmlAgilityPack.HtmlNode In oDoc.DocumentNode.Descendants.Where(Function(n) n.Id <> String.Empty).ToList
            oNode.Id = If(oNode.Name = "table" OrElse oNode.Name = "td", String.Empty, NewElementId(oNode.Name))
        Next
        Dim oBlock As HtmlBlock = HtmlBlock.FromHtml(oDoc.DocumentNode.OuterHtml, NewElementId("blk"), m_oWebBrowser)
        If oBlock Is Nothing Then Return Nothing
        If Not Blocks.Contains(sAfterId) AndAlso Not Blocks.Contains(sBeforeId) AndAlso Blocks.Count > 0 Then sAfterId = Blocks(Blocks.Count).Id
        Blocks.Add(oBlock, If(Blocks.Contains(sAfterId), sAfterId, String.Empty), sBeforeId)
        Blocks.PlaceOnPage(oBlock, sAfterId, sBeforeId)
        oBlock.HasChanged = True
        NotifyDocumentChanged()
        Return oBlock
    End Function

    Partial Public Class BlockDragPayload
        Friend Sub New(ByVal oHtml As NewsletterEditor, ByVal sSourceId As String, ByVal sElementId As String, ByVal abSource As Byte(), ByVal lstImages As List(Of BlockImage))
            m_oHtml = oHtml
            m_sSourceBlockId = sSourceId
            m_sElementDrag = sElementId
            m_abSourceBlockXml = abSource
            m_lstImages = lstImages
            m_bHasComposits = CompositeModeOf(lstImages) = CompositeMode.IncludeComposits
        End Sub
    End Class

#End Region

End Class

Partial Friend Class NewsletterEditor

#Region " Cell neighbours, locks and column widths "

    ''' <summary>Whether cell sCellId has a cell beside it one step (iDRow, iDCol) away in its block.</summary>
    Private Function HasNeighbourCell(ByVal sCellId As String, ByVal iDRow As Integer, ByVal iDCol As Integer) As Boolean
        Dim oBlock As HtmlBlock = GetBlockEntry(sCellId)
        If oBlock Is Nothing OrElse oBlock.PageGrid() Is Nothing Then Return False
        Dim oCell As HC.HtmlTableCell = Nothing
        Dim iRow, iCol, iNRow, iNCol As Integer
        Return Neighbour(oBlock.Grid(), sCellId, iDRow, iDCol, oCell, iRow, iCol, iNRow, iNCol) IsNot Nothing
    End Function

    ''' <summary>Cell sCellId has a cell on its left.</summary>
    Friend Function HasCellLeft(ByVal sCellId As String) As Boolean
        Return HasNeighbourCell(sCellId, 0, -1)
    End Function

    ''' <summary>Cell sCellId has a cell above it.</summary>
    Friend Function HasCellAbove(ByVal sCellId As String) As Boolean
        Return HasNeighbourCell(sCellId, -1, 0)
    End Function

    ''' <summary>Cell sCellId has a cell on its right.</summary>
    Friend Function HasCellRight(ByVal sCellId As String) As Boolean
        Return HasNeighbourCell(sCellId, 0, 1)
    End Function

    ''' <summary>Cell sCellId has a cell below it.</summary>
    Friend Function HasCellBelow(ByVal sCellId As String) As Boolean
        Return HasNeighbourCell(sCellId, 1, 0)
    End Function

    Friend Function GetContainingBlock(ByVal sId As String) As HtmlBlock
        Return GetBlockEntry(sId)
    End Function

    Friend Function ReadCellFormat(ByVal sCellId As String) As CellFormat
        Return GetCellFormat(sCellId)
    End Function

    Friend Function SetCellFormat(ByVal sCellId As String, ByVal oFormat As CellFormat, ByVal bBorders As Boolean, ByVal bColorOnly As Boolean, ByVal bKeepWidth As Boolean, ByVal bMarkChanged As Boolean) As Boolean
        Return ApplyCellFormat(sCellId, oFormat, bBorders, bColorOnly, bKeepWidth, bMarkChanged)
    End Function

    Friend Function UpdateCellModel(ByVal oCell As HtmlElement, ByVal bRebuild As Boolean) As Boolean
        Return RebuildCell(oCell, bRebuild)
    End Function

    ''' <summary>The block TABLE on the page that holds the element sId.</summary>
    Friend Function FindBlockTable(ByVal sId As String) As HtmlElement
        Return ClosestOfKind(ElementById(sId), KIND_BLOCK)
    End Function

    ''' <summary>Takes the block that holds sId from the page into its model and renders it anew.</summary>
    Friend Function RebuildContainingBlock(ByVal sId As String) As Boolean
        Dim oBlock As HtmlBlock = GetBlockEntry(sId)
        If oBlock Is Nothing Then Return False
        Return UpdateBlock(oBlock.Id, True)
    End Function

    ''' <summary>The blocks (the name under which the form counts and empties them).</summary>
    Friend ReadOnly Property BlockEntries() As BlockCollection
        Get
            Return Blocks
        End Get
    End Property

    ''' <summary>The images to fit anew before the document's styles are applied to all blocks.</summary>
    Friend Function GetPercentWidthImages(ByVal sId As String) As List(Of BlockImage)
        Return GetBlockImages(sId)
    End Function

    ''' <summary>
    ''' The images whose width follows their cell inside the elements that carry the class (or id)
    ''' sClass; all such images of the page for "".
    ''' </summary>
    Friend Function GetPercentWidthImagesOfClass(ByVal sClass As String) As List(Of BlockImage)
        If String.IsNullOrEmpty(sClass) OrElse Page Is Nothing Then Return GetBlockImages(String.Empty)
        Dim lst As New List(Of BlockImage)
        For Each oElm As HtmlElement In ElementsWithClass(sClass)
            For Each tImage As BlockImage In GetBlockImages(oElm.Id)
                If Not lst.Any(Function(t) t.ImageID = tImage.ImageID) Then lst.Add(tImage)
            Next
        Next
        Return lst
    End Function

    ''' <summary>Whether an element of the page carries the class (or id) sClass.</summary>
    Friend Function HasElementsWithClass(ByVal sClass As String) As Boolean
        Return Not String.IsNullOrEmpty(sClass) AndAlso ElementsWithClass(sClass).Count > 0
    End Function

    Private Function ElementsWithClass(ByVal sClass As String) As List(Of HtmlElement)
        Dim lst As New List(Of HtmlElement)
        If Page Is Nothing OrElse Page.Body Is Nothing Then Return lst
        For Each oElm As HtmlElement In Page.Body.All
            Dim asClasses As String() = (String.Empty & oElm.GetAttribute("className")).Split(" "c)
            If oElm.Id = sClass OrElse asClasses.Contains(sClass) Then
                If oElm.Id = String.Empty Then oElm.Id = NewElementId("elm")
                lst.Add(oElm)
            End If
        Next
        Return lst
    End Function

    Friend Function ApplyDefaultStyles(ByVal eKinds As BlockKinds, ByVal bSkipLocked As Boolean, ByVal bOnlyCells As Boolean, ByRef iCells As Integer, ByRef iElements As Integer, ByVal bIsPaletteChange As Boolean, ByVal lstIds As List(Of String)) As Boolean
        Return ApplyDefaults(eKinds, bSkipLocked, bOnlyCells, iCells, iElements, bIsPaletteChange, lstIds)
    End Function

    ''' <summary>
    ''' Locks (or frees) cell oCell against edits; with bContents its images, buttons and social bars
    ''' too. The block's model takes the cell's new state.
    ''' </summary>
    Friend Function SetCellLock(ByVal oCell As HtmlElement, ByVal bLocked As Boolean, ByVal bContents As Boolean) As Boolean
        If oCell Is Nothing Then Return False
        oCell.SetAttribute(ATTR_LOCKED, If(bLocked, "1", "0"))
        If bContents Then
            For Each sKind As String In {KIND_IMAGE, KIND_BUTTON, KIND_SOCIAL}
                For Each oElm As HtmlElement In ElementsOfKind(oCell, sKind)
                    oElm.SetAttribute(ATTR_LOCKED, If(bLocked, "1", "0"))
                Next
            Next
        End If
        Dim oBlock As HtmlBlock = GetBlockEntry(oCell.Id)
        If oBlock IsNot Nothing Then UpdateBlockArray(oBlock.Id)
        Return True
    End Function

    ''' <summary>Locks (or frees) the style of every cell and element of oBlock against the style templates.</summary>
    Friend Function ApplyLockToChildren(ByVal oBlock As HtmlBlock, ByVal bLock As Boolean) As Boolean
        If oBlock Is Nothing Then Return False
        Dim oElm As HtmlElement = ElementById(oBlock.Id)
        If oElm Is Nothing Then Return False
        For Each sKind As String In {KIND_CELL, KIND_IMAGE, KIND_BUTTON, KIND_SOCIAL}
            For Each oChild As HtmlElement In ElementsOfKind(oElm, sKind)
                oChild.SetAttribute(ATTR_STYLELOCK, If(bLock, "1", "0"))
            Next
        Next
        UpdateBlockArray(oBlock.Id)
        Return True
    End Function

    ''' <summary>
    ''' Gives the cells of the first row of oBlock the widths of atWidths (Current, in pixels) as
    ''' percents of the row, and renders the block anew.
    ''' </summary>
    Friend Function ApplyColumnWidths(ByVal oBlock As HtmlBlock, ByVal atWidths As CellSizeInfo()) As Boolean
        If oBlock Is Nothing OrElse atWidths Is Nothing OrElse atWidths.Length = 0 OrElse oBlock.Locked Then Return False
        Dim oTable As HC.HtmlTable = oBlock.PageGrid()
        If oTable Is Nothing Then Return False
        Dim adPercents As Double() = ColumnPercents(atWidths.Select(Function(t) Math.Max(t.Current, t.Minimum)).ToArray)
        If adPercents Is Nothing Then Return False
        For i As Integer = 0 To atWidths.Length - 1
            Dim oCell As HC.HtmlTableCell = oBlock.FindCell(atWidths(i).CellID)
            If oCell Is Nothing Then Return False
            oCell.Width = adPercents(i).ToString("0.#", Globalization.CultureInfo.InvariantCulture) & "%"
        Next
        oBlock.Rebuild()
        oBlock.HasChanged = True
        Return True
    End Function

    ''' <summary>
    ''' Percents (one decimal) of the column widths aiWidths that add up to exactly 100; the
    ''' rounding rest goes to the widest column. Nothing when a width is not positive.
    ''' </summary>
    Friend Shared Function ColumnPercents(ByVal aiWidths As Integer()) As Double()
        If aiWidths Is Nothing OrElse aiWidths.Length = 0 OrElse aiWidths.Any(Function(i) i <= 0) Then Return Nothing
        Dim dTotal As Double = aiWidths.Sum()
        Dim ad As Double() = aiWidths.Select(Function(i) Math.Round(i * 100.0 / dTotal, 1)).ToArray
        Dim iWidest As Integer = Array.IndexOf(aiWidths, aiWidths.Max)
        ad(iWidest) = Math.Round(ad(iWidest) + (100.0 - ad.Sum()), 1)
        Return ad
    End Function

#End Region

#Region " Themes "

    ''' <summary>The theme colour of text (it marks the selected block).</summary>
    Friend Property TextTheme() As ThemeColor
        Get
            Return m_eSelectionBlockColor
        End Get
        Set(ByVal value As ThemeColor)
            m_eSelectionBlockColor = value
        End Set
    End Property

    ''' <summary>The theme colour of images (it marks the selected cell).</summary>
    Friend Property ImageTheme() As ThemeColor
        Get
            Return m_eSelectionCellColor
        End Get
        Set(ByVal value As ThemeColor)
            m_eSelectionCellColor = value
        End Set
    End Property

    ''' <summary>The theme colour of buttons (it marks the selected contents).</summary>
    Friend Property ButtonTheme() As ThemeColor
        Get
            Return m_eSelectionContentsColor
        End Get
        Set(ByVal value As ThemeColor)
            m_eSelectionContentsColor = value
        End Set
    End Property

#End Region

End Class

Partial Friend Class BlockCollection

    ''' <summary>Takes block sId out of the document, its TABLE off the page and its composits out of oComposits.</summary>
    Public Sub fue(ByVal sId As String, ByVal oComposits As ElementRegistry)
        If Not Contains(sId) Then Return
        Dim oDoc As HtmlDocument = If(m_oWebBrowser Is Nothing, Nothing, m_oWebBrowser.Document)
        Dim oElm As HtmlElement = If(oDoc Is Nothing, Nothing, oDoc.GetElementById(sId))
        If oElm IsNot Nothing Then
            If oComposits IsNot Nothing Then
                For Each oImg As HtmlElement In oElm.GetElementsByTagName("img")
                    Dim sKey As String = String.Empty & oImg.GetAttribute(NewsletterEditor.ATTR_COMPOSIT)
                    If sKey <> String.Empty Then oComposits.Remove(sKey)
                Next
            End If
            oElm.OuterHtml = String.Empty
        End If
        m_oBlocks.Remove(sId)
    End Sub

End Class

Partial Class ElementRegistry

    ''' <summary>Drops the composit kept under sKey; False when there is none.</summary>
    Public Function Remove(ByVal sKey As String) As Boolean
        If m_lstKeyAndComposit Is Nothing OrElse String.IsNullOrEmpty(sKey) OrElse Not m_lstKeyAndComposit.ContainsKey(sKey) Then Return False
        m_lstKeyAndComposit(sKey).Dispose()
        Return m_lstKeyAndComposit.Remove(sKey)
    End Function

End Class

Partial Friend Class NewsletterEditor

#Region " Image resize and image rectangle "

    ''' <summary>
    ''' The mouse pressed a resize handle (eMode, ImageResizeNW to ImageResizeW) of image oImage at
    ''' tMousePosition: the resize starts from the image's present size.
    ''' </summary>
    Friend Sub BeginImageResize(ByVal oImage As HtmlElement, ByVal tMousePosition As Point, ByVal eMode As EditAction)
        If oImage Is Nothing OrElse eMode < EditAction.ImageResizeNW OrElse eMode > EditAction.ImageResizeW OrElse IsLockedElement(oImage) Then Return
        Dim tSize As New Size(CInt(Val(String.Empty & oImage.GetAttribute("width"))), CInt(Val(String.Empty & oImage.GetAttribute("height"))))
        If tSize.Width = 0 OrElse tSize.Height = 0 Then tSize = oImage.OffsetRectangle.Size
        With m_tImgResize
            .Resizing = True
            .Image = oImage
            .InitSize = tSize
            .NewSize = tSize
            .InitMousePos = tMousePosition
            .InitSizeMode = eMode
        End With
        ' ImageResizeNW (23) to ImageResizeW (30) less 22 are ResizeNW (1) to ResizeW (8).
        SetDragKind(CType(eMode - 22, DragKind))
    End Sub

    ''' <summary>An image resize runs.</summary>
    Friend ReadOnly Property IsImageResizing() As Boolean
        Get
            Return m_tImgResize.Resizing
        End Get
    End Property

    ''' <summary>
    ''' Ends the image resize at the present mouse position: the image gets the size the handle was
    ''' dragged to. True when its size changed.
    ''' </summary>
    Friend Function EndImageResize() As Boolean
        If Not m_tImgResize.Resizing Then Return False
        Dim tNow As Point = If(m_oWebBrowser Is Nothing, m_tImgResize.InitMousePos, m_oWebBrowser.PointToClient(Control.MousePosition))
        Dim snZoom As Single = If(m_iZoom > 0, m_iZoom / 100.0F, 1.0F)
        Dim tDelta As New Size(CInt((tNow.X - m_tImgResize.InitMousePos.X) / snZoom), CInt((tNow.Y - m_tImgResize.InitMousePos.Y) / snZoom))
        m_tImgResize.NewSize = ResizedSize(m_tImgResize.InitSize, tDelta, m_tImgResize.InitSizeMode)
        m_tImgResize.Resizing = False
        SetDragKind(DragKind.Auto)
        Dim oImg As HtmlElement = m_tImgResize.Image
        If oImg Is Nothing OrElse m_tImgResize.NewSize = m_tImgResize.InitSize Then Return False
        oImg.SetAttribute("width", CStr(m_tImgResize.NewSize.Width))
        oImg.SetAttribute("height", CStr(m_tImgResize.NewSize.Height))
        Dim oCell As HtmlElement = ClosestOfKind(oImg, KIND_CELL)
        If oCell IsNot Nothing AndAlso oImg.GetAttribute(ATTR_PERCENT) <> String.Empty AndAlso InnerWidth(oCell) > 0 Then
            oImg.SetAttribute(ATTR_PERCENT, (Math.Min(100.0, m_tImgResize.NewSize.Width * 100.0 / InnerWidth(oCell))).ToString("0.#", Globalization.CultureInfo.InvariantCulture))
        End If
        MarkBlockChanged(oImg)
        Return True
    End Function

    ''' <summary>
    ''' The size of an image of tInit whose handle eMode was dragged by tDelta: the side handles
    ''' change one side, the corner handles keep the proportion (the wider change leads). Never
    ''' below 1 x 1.
    ''' </summary>
    Friend Shared Function ResizedSize(ByVal tInit As Size, ByVal tDelta As Size, ByVal eMode As EditAction) As Size
        Dim iDx As Integer = 0, iDy As Integer = 0
        Select Case eMode
            Case EditAction.ImageResizeE, EditAction.ImageResizeNE, EditAction.ImageResizeSE : iDx = tDelta.Width
            Case EditAction.ImageResizeW, EditAction.ImageResizeNW, EditAction.ImageResizeSW : iDx = -tDelta.Width
        End Select
        Select Case eMode
            Case EditAction.ImageResizeS, EditAction.ImageResizeSE, EditAction.ImageResizeSW : iDy = tDelta.Height
            Case EditAction.ImageResizeN, EditAction.ImageResizeNE, EditAction.ImageResizeNW : iDy = -tDelta.Height
        End Select
        Dim iW As Integer = tInit.Width + iDx
        Dim iH As Integer = tInit.Height + iDy
        Dim bCorner As Boolean = (eMode = EditAction.ImageResizeNW OrElse eMode = EditAction.ImageResizeNE OrElse eMode = EditAction.ImageResizeSE OrElse eMode = EditAction.ImageResizeSW)
        If bCorner AndAlso tInit.Width > 0 AndAlso tInit.Height > 0 Then
            If Math.Abs(iDx) * tInit.Height >= Math.Abs(iDy) * tInit.Width Then
                iH = CInt(Math.Round(iW * tInit.Height / CDbl(tInit.Width), MidpointRounding.AwayFromZero))
            Else
                iW = CInt(Math.Round(iH * tInit.Width / CDbl(tInit.Height), MidpointRounding.AwayFromZero))
            End If
        End If
        Return New Size(Math.Max(1, iW), Math.Max(1, iH))
    End Function

    ''' <summary>
    ''' Starts to move the picture inside image tInfo.sImageRectId (its crop rectangle): a locked
    ''' image or a video image cannot; else the picture's file is copied to a working file
    ''' (sBackgroundFile, deleted by the caller at the end) and its present offset kept.
    ''' </summary>
    Friend Function StartImageRect(ByRef tInfo As ImageRectState, ByRef sError As String) As ImageRectResult
        Try
            Dim oImg As HtmlElement = ElementById(tInfo.sImageRectId)
            If oImg Is Nothing Then Return ImageRectResult.HtmlElementNotFound
            If IsLockedElement(oImg) OrElse IsLockedElement(ClosestOfKind(oImg, KIND_BLOCK)) Then Return ImageRectResult.Locked
            If (String.Empty & oImg.GetAttribute("data-video")) <> String.Empty Then Return ImageRectResult.VideoImage
            Dim sSource As String = String.Empty & oImg.GetAttribute("src")
            Dim oUri As Uri = Nothing
            If Not Uri.TryCreate(sSource, UriKind.Absolute, oUri) OrElse Not oUri.IsFile OrElse Not IO.File.Exists(oUri.LocalPath) Then Return ImageRectResult.SourceImageNotFound
            Dim sWork As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N") & IO.Path.GetExtension(oUri.LocalPath))
            IO.File.Copy(oUri.LocalPath, sWork)
            Dim asPos As String() = CssValue(oImg.Style, "background-position").Replace("px", String.Empty).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            With tInfo
                .sBackgroundFile = sWork
                .tBackgroundOffset = If(asPos.Length = 2, New Point(CInt(Val(asPos(0))), CInt(Val(asPos(1)))), Point.Empty)
                .sMaskFile = String.Empty
                .bStartOk = True
            End With
            m_sImageRectInitId = tInfo.sImageRectId
            m_tImageRectInitOffset = tInfo.tBackgroundOffset
            m_snImageRectInitZoom = If(m_iZoom > 0, m_iZoom / 100.0F, 1.0F)
            SetDragKind(DragKind.Move)
            Return ImageRectResult.Ok
        Catch ex As Exception
            sError = ex.Message
            Return ImageRectResult.ErrorUnknown
        End Try
    End Function

#End Region

End Class

Partial Friend Class NewsletterEditor

#Region " Block contents "

    ''' <summary>
    ''' Block sId was rendered anew, which drops the outlines the selection paints on the page:
    ''' they are painted again.
    ''' </summary>
    Friend Sub DoRefreshToolBorders(ByVal sId As String)
        If ElementById(sId) IsNot Nothing Then RefreshSelection()
    End Sub

    ''' <summary>Gives the contents of the kinds eKinds of block oBlock the document's default styles (see ApplyDefaults).</summary>
    Friend Function ApplyStylesToContents(ByVal oBlock As HtmlBlock, ByVal eKinds As BlockKinds, ByVal bSkipLocked As Boolean, ByVal bOnlyCells As Boolean, ByRef iCells As Integer, ByRef iElements As Integer, ByRef bChanged As Boolean) As Boolean
        If oBlock Is Nothing Then Return False
        bChanged = ApplyDefaults(eKinds, bSkipLocked, bOnlyCells, iCells, iElements, False, New List(Of String) From {oBlock.Id})
        Return bChanged
    End Function

    ''' <summary>
    ''' Removes the empty contents of the kinds eKinds inside sId: images without a picture, buttons
    ''' and text parts (header, title, body, footer) without text, social bars without icons. The
    ''' cells stay, as the block's grid needs them. True when anything was removed.
    ''' </summary>
    Friend Function RemoveEmptyContent(ByVal sId As String, ByVal eKinds As BlockKinds, ByVal bMarkChanged As Boolean, ByVal bKeepOne As Boolean, ByVal bLockedToo As Boolean) As Boolean
        Dim oRoot As HtmlElement = ElementById(sId)
        If oRoot Is Nothing OrElse (Not bLockedToo AndAlso IsLockedElement(ClosestOfKind(oRoot, KIND_BLOCK))) Then Return False
        Dim lstGone As New List(Of HtmlElement)
        Dim aKinds As New Dictionary(Of BlockKinds, String) From {
            {BlockKinds.Image, KIND_IMAGE}, {BlockKinds.Button, KIND_BUTTON}, {BlockKinds.Social, KIND_SOCIAL},
            {BlockKinds.Header, "header"}, {BlockKinds.Title, "title"}, {BlockKinds.Body, "body"}, {BlockKinds.Footer, "footer"}}
        For Each kv As KeyValuePair(Of BlockKinds, String) In aKinds
            If (eKinds And kv.Key) = 0 Then Continue For
            Dim lstOfKind As List(Of HtmlElement) = ElementsOfKind(oRoot, kv.Value)
            For Each oElm As HtmlElement In lstOfKind
                If bKeepOne AndAlso lstOfKind.Count - lstGone.Where(Function(o) KindOf(o) = kv.Value).Count <= 1 Then Exit For
                If Not bLockedToo AndAlso IsLockedElement(oElm) Then Continue For
                If IsEmptyContent(oElm, kv.Value) Then lstGone.Add(oElm)
            Next
        Next
        For Each oElm As HtmlElement In lstGone
            oElm.OuterHtml = String.Empty
        Next
        If lstGone.Count > 0 AndAlso bMarkChanged Then
            Dim oBlock As HtmlBlock = GetBlockEntry(sId)
            If oBlock IsNot Nothing Then UpdateBlockArray(oBlock.Id)
        End If
        Return lstGone.Count > 0
    End Function

    Private Shared Function IsEmptyContent(ByVal oElm As HtmlElement, ByVal sKind As String) As Boolean
        Select Case sKind
            Case KIND_IMAGE : Return String.IsNullOrEmpty(oElm.GetAttribute("src"))
            Case KIND_SOCIAL : Return oElm.GetElementsByTagName("img").Count = 0
            Case Else : Return String.IsNullOrEmpty(If(oElm.InnerText, String.Empty).Trim) AndAlso oElm.GetElementsByTagName("img").Count = 0
        End Select
    End Function

#End Region

End Class

Partial Friend Class NewsletterEditor

#Region " Dragging text out of the page "

    ''' <summary>The element whose text is dragged (SetTextDragSource) and the range of its text that goes along.</summary>
    Private m_sTextDragId As String = String.Empty
    Private m_tTextDragRange As Point

    ''' <summary>
    ''' The range of oElm's text that a drag takes along: X the first character, Y the length of
    ''' the selected text in it, or all its text when the selection lies elsewhere.
    ''' </summary>
    Friend Function GetTextDragRange(ByVal oElm As HtmlElement) As Point
        If oElm Is Nothing Then Return Point.Empty
        Return TextRangeIn(If(oElm.InnerText, String.Empty), If(SelectedTextRange() Is Nothing, String.Empty, SelectedTextRange().text))
    End Function

    Friend Shared Function TextRangeIn(ByVal sText As String, ByVal sSelected As String) As Point
        Dim iStart As Integer = If(String.IsNullOrEmpty(sSelected), -1, sText.IndexOf(sSelected, StringComparison.Ordinal))
        If iStart < 0 Then Return New Point(0, sText.Length)
        Return New Point(iStart, sSelected.Length)
    End Function

    ''' <summary>Keeps oElm and tRange as the source of the text drag that starts.</summary>
    Friend Sub SetTextDragSource(ByVal oElm As HtmlElement, ByVal tRange As Point)
        m_sTextDragId = If(oElm Is Nothing, String.Empty, oElm.Id)
        m_tTextDragRange = tRange
    End Sub

    ''' <summary>The rectangle of oElm in the page (not scrolled, not zoomed).</summary>
    Friend Function GetPageRectangle(ByVal oElm As HtmlElement) As Rectangle
        If oElm Is Nothing Then Return Rectangle.Empty
        Return PageRectangle(oElm)
    End Function

    ''' <summary>
    ''' The picture of the dragged element (SetTextDragSource) as the browser shows it, to go along with the
    ''' mouse; tSize gets the element's size in the page. bWholeBlock takes its whole block.
    ''' </summary>
    Friend Function GetTextDragImage(ByVal bWholeBlock As Boolean, ByRef tSize As Size) As Image
        Dim oElm As HtmlElement = ElementById(m_sTextDragId)
        If oElm IsNot Nothing AndAlso bWholeBlock Then oElm = If(ClosestOfKind(oElm, KIND_BLOCK), oElm)
        If oElm Is Nothing Then Return Nothing
        tSize = oElm.OffsetRectangle.Size
        Dim rc As Rectangle = ClientRectangle(oElm)
        Using oPage As Image = RenderImage()
            If oPage Is Nothing Then Return Nothing
            rc.Intersect(New Rectangle(Point.Empty, oPage.Size))
            If rc.Width <= 0 OrElse rc.Height <= 0 Then Return Nothing
            Dim oBmp As New Bitmap(rc.Width, rc.Height)
            Using g As Graphics = Graphics.FromImage(oBmp)
                g.DrawImage(oPage, New Rectangle(Point.Empty, rc.Size), rc, GraphicsUnit.Pixel)
            End Using
            Return oBmp
        End Using
    End Function

    ''' <summary>
    ''' The text drag of oElm starts in oBrowser: the drag moves, and the text range tRange of
    ''' oElm is what it takes along.
    ''' </summary>
    Friend Sub BeginTextDrag(ByVal oBrowser As WebBrowser, ByVal oElm As HtmlElement, ByVal tRange As Point)
        SetTextDragSource(oElm, tRange)
        SetDragKind(DragKind.DragMove)
        If oBrowser IsNot Nothing AndAlso oBrowser IsNot m_oWebBrowser Then oBrowser.Cursor = CursorOf(DragKind.DragMove)
    End Sub

#End Region

End Class

Partial Friend Class NewsletterEditor

#Region " Moving images "

    ''' <summary>The block that holds the element sId, for the undo steps of a move.</summary>
    Friend Function ElementInfo_FromElement(ByVal sId As String) As HtmlBlock
        Return GetBlockEntry(sId)
    End Function

    ''' <summary>
    ''' An image is moved away: it leaves the page with its frame (its link or the element around
    ''' it in the cell). sCompositKey gets the key of its composit, which the caller drops once the
    ''' image stands at its new place; with bKeepData the composit stays.
    ''' </summary>
    Friend Function ContentBasedImage_Edit_FrameAndData(ByVal oImage As HtmlElement, ByVal bKeepData As Boolean, ByRef sCompositKey As String) As Boolean
        If oImage Is Nothing OrElse IsLockedElement(oImage) Then Return False
        Dim oBlock As HtmlBlock = GetBlockEntry(oImage.Id)
        If oBlock IsNot Nothing AndAlso oBlock.Locked Then Return False
        sCompositKey = If(bKeepData, String.Empty, String.Empty & oImage.GetAttribute(ATTR_COMPOSIT))
        Dim oFrame As HtmlElement = oImage
        Do While oFrame.Parent IsNot Nothing AndAlso KindOf(oFrame.Parent) <> KIND_CELL AndAlso ElementsOfKind(oFrame.Parent, KIND_IMAGE).Count = 1 AndAlso
                 String.IsNullOrEmpty(If(oFrame.Parent.InnerText, String.Empty).Trim)
            oFrame = ParentOf(oFrame)
        Loop
        Dim oCell As HtmlElement = ClosestOfKind(oFrame, KIND_CELL)
        oFrame.OuterHtml = String.Empty
        If oCell IsNot Nothing Then UpdateCellArray(oCell.Id)
        Return True
    End Function

    ''' <summary>
    ''' The moved image sImageId takes the width iWidth of the frame it came from (at least 8
    ''' pixels), its height in proportion with bProportional. iSourceNo is the number of its picture
    ''' source, taken along from its old place.
    ''' </summary>
    Friend Function ContentBasedImage_Edit_OnlyData(ByVal sImageId As String, ByVal iSourceNo As Integer, ByVal iWidth As Integer, ByVal bProportional As Boolean) As Boolean
        Dim oImg As HtmlElement = ElementById(sImageId)
        If oImg Is Nothing OrElse iWidth <= 0 Then Return False
        Dim tImage As BlockImage = ImageInfo(oImg)
        tImage.NewWidth = Math.Max(8, iWidth)
        tImage.NewHeight = If(bProportional, ProportionalHeight(tImage.InitWidth, tImage.InitHeight, tImage.NewWidth), tImage.InitHeight)
        If iSourceNo > 0 AndAlso (String.Empty & oImg.GetAttribute(ATTR_SOURCE)) = String.Empty Then oImg.SetAttribute(ATTR_SOURCE, CStr(iSourceNo))
        SaveImage(tImage)
        Return True
    End Function

    ''' <summary>The number of the picture source of an image (kept when the image moves).</summary>
    Friend Const ATTR_SOURCE As String = "data-source"

#End Region

End Class
