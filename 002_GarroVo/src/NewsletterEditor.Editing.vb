Option Strict Off
Option Explicit On

Imports HC = System.Web.UI.HtmlControls

''' <summary>
''' The selection and caret, moving, text editing, links and the clipboard of the page that the
''' editor shows in its WebBrowser. The members act on the page through HtmlDocument/HtmlElement
''' and, for text ranges and command states, the mshtml interfaces; with no page (the browser has
''' not loaded one) they do nothing and give back empty results.
''' </summary>
Partial Friend Class NewsletterEditor

    ' The cell that holds the caret; HistoryState records it beside SelectedElementId.
    Private m_sSelectedCellId As String = String.Empty
    ' The cell html when text editing began in it, to tell whether the edit changed it.
    Private m_sTextEditStartHtml As String
    ' The text that CopyToClipboard last put on the clipboard (a symbol to insert).
    Private m_sLastSymbol As String = String.Empty
    ' What CopySelection kept for PasteSelection, and of which kind it is.
    Private ReadOnly m_lstPendingCopy As New Generic.List(Of String)
    Private m_ePendingCopyKind As StyleOption = StyleOption.None

    Partial Private Class SelectionCollection
        Public Sub New()
            m_oSelectedObjects = New Microsoft.VisualBasic.Collection()
        End Sub

        Public ReadOnly Property LastSelectedId() As String
            Get
                Return If(m_sLastSelectedId, String.Empty)
            End Get
        End Property

        Public Function Contains(ByVal sId As String) As Boolean
            Return m_oSelectedObjects.Contains(sId)
        End Function

        Public Sub Add(ByVal oTarget As SelectionTarget)
            If Contains(oTarget.Id) Then m_oSelectedObjects.Remove(oTarget.Id)
            m_oSelectedObjects.Add(oTarget, oTarget.Id)
            m_sLastSelectedId = oTarget.Id
        End Sub

        Public Sub Remove(ByVal sId As String)
            If Contains(sId) Then m_oSelectedObjects.Remove(sId)
            If m_sLastSelectedId = sId Then m_sLastSelectedId = If(Count > 0, Item(Count).Id, String.Empty)
        End Sub

        Public Sub Clear()
            m_oSelectedObjects.Clear()
            m_sLastSelectedId = String.Empty
        End Sub
    End Class

    Partial Friend Class SelectionEventArgs
        Public Sub New(ByVal sSelectionId As String)
            m_sSelectionId = sSelectionId
        End Sub

        Public ReadOnly Property SelectionId() As String
            Get
                Return m_sSelectionId
            End Get
        End Property
    End Class

#Region "Page access"

    Private ReadOnly Property Selection() As SelectionCollection
        Get
            If m_oSelColl Is Nothing Then m_oSelColl = New SelectionCollection()
            Return m_oSelColl
        End Get
    End Property

    ''' <summary>The text range of the page's selection, Nothing where there is none.</summary>
    Private Function SelectedTextRange() As mshtml.IHTMLTxtRange
        If Page Is Nothing Then Return Nothing
        Dim oDoc As mshtml.IHTMLDocument2 = TryCast(Page.DomDocument, mshtml.IHTMLDocument2)
        If oDoc Is Nothing OrElse oDoc.selection Is Nothing Then Return Nothing
        Return TryCast(oDoc.selection.createRange(), mshtml.IHTMLTxtRange)
    End Function

    ''' <summary>The nearest element with an id that holds the given DOM element.</summary>
    Private Function ElementOfDom(ByVal oDom As mshtml.IHTMLElement) As HtmlElement
        While oDom IsNot Nothing
            If Not String.IsNullOrEmpty(oDom.id) Then Return ElementById(oDom.id)
            oDom = oDom.parentElement
        End While
        Return Nothing
    End Function

    ''' <summary>The kind of a page element, from its data-kind attribute.</summary>
    Private Shared Function TargetOf(ByVal oElm As HtmlElement) As ElementKind
        Select Case KindOf(oElm)
            Case KIND_BLOCK : Return ElementKind.Block
            Case KIND_CELL : Return ElementKind.Cell
            Case KIND_IMAGE : Return ElementKind.Image
            Case KIND_BUTTON : Return ElementKind.Button
            Case KIND_SOCIAL : Return ElementKind.Social
        End Select
        Return ElementKind.None
    End Function

    Private Function TargetTypeOf(ByVal sId As String) As ElementKind
        Return TargetOf(ElementById(sId))
    End Function

    ''' <summary>The element itself or the nearest one around it of the given kind.</summary>
    Private Shared Function ContainerOf(ByVal oElm As HtmlElement, ByVal eKind As ElementKind) As HtmlElement
        While oElm IsNot Nothing
            If TargetOf(oElm) = eKind Then Return oElm
            oElm = ParentOf(oElm)
        End While
        Return Nothing
    End Function

    Private Shared Function ToSelectionType(ByVal eKind As ElementKind) As SelectionTarget.SelectionTargetType
        Select Case eKind
            Case ElementKind.Block : Return SelectionTarget.SelectionTargetType.Block
            Case ElementKind.Image : Return SelectionTarget.SelectionTargetType.Image
            Case ElementKind.Button : Return SelectionTarget.SelectionTargetType.Button
            Case ElementKind.Social : Return SelectionTarget.SelectionTargetType.Social
            Case Else : Return SelectionTarget.SelectionTargetType.Cell
        End Select
    End Function

#End Region

#Region "Selection and caret"

    ''' <summary>The id of the selected element (block, cell, image, button or social bar), or "".</summary>
    Public ReadOnly Property SelectedElementId() As String
        Get
            Return If(m_sLastSelectedElement, String.Empty)
        End Get
    End Property

    ''' <summary>The id of the cell that holds the caret or the selection, or "".</summary>
    Public Property SelectedCellId() As String
        Get
            Return If(m_sSelectedCellId, String.Empty)
        End Get
        Set(ByVal value As String)
            m_sSelectedCellId = If(value, String.Empty)
        End Set
    End Property

    ''' <summary>The ids of all selected elements, ";" between them.</summary>
    Public ReadOnly Property EntitySelection() As String
        Get
            Dim lst As New Generic.List(Of String)
            For Each oTarget As SelectionTarget In Selection
                lst.Add(oTarget.Id)
            Next
            Return String.Join(";", lst)
        End Get
    End Property

    ''' <summary>The colour that marks the selected block.</summary>
    Public ReadOnly Property BlockSelectionColor() As ThemeColor
        Get
            Return m_eSelectionBlockColor
        End Get
    End Property

    ''' <summary>The colour that marks a selected image, button, social bar or text.</summary>
    Public ReadOnly Property ElementSelectionColor() As ThemeColor
        Get
            Return m_eSelectionContentsColor
        End Get
    End Property

    Public Function GetElement(ByVal sId As String) As HtmlElement
        Return ElementById(sId)
    End Function

    ''' <summary>The selectable element (block, cell, image, button, social bar) that the element sId is or lies in.</summary>
    Public Function GetTargetElement(ByVal sId As String) As HtmlElement
        Dim oElm As HtmlElement = ElementById(sId)
        While oElm IsNot Nothing AndAlso TargetOf(oElm) = ElementKind.None
            oElm = ParentOf(oElm)
        End While
        Return oElm
    End Function

    ''' <summary>
    ''' The selectable element around the target of sId (the cell of an image, the block of a
    ''' cell), which a second click selects; the target itself where none is around it.
    ''' </summary>
    Public Function GetParentElement(ByVal sId As String) As HtmlElement
        Dim oTarget As HtmlElement = GetTargetElement(sId)
        If oTarget Is Nothing Then Return Nothing
        Dim oElm As HtmlElement = ParentOf(oTarget)
        While oElm IsNot Nothing AndAlso TargetOf(oElm) = ElementKind.None
            oElm = ParentOf(oElm)
        End While
        Return If(oElm, oTarget)
    End Function

    ''' <summary>Selects an element; bExtend adds it to the selection, bScroll brings it into view.</summary>
    Public Sub SelectElement(ByVal oElm As HtmlElement, ByVal bExtend As Boolean, ByVal bScroll As Boolean)
        If oElm Is Nothing OrElse String.IsNullOrEmpty(oElm.Id) Then
            If Not bExtend Then ClearSelection()
            Return
        End If
        If Not bExtend Then ClearSelection(False, True)
        Dim eKind As ElementKind = TargetTypeOf(oElm.Id)
        Selection.Add(New SelectionTarget With {.Id = oElm.Id, .Type = ToSelectionType(eKind)})
        m_sLastSelectedElement = oElm.Id
        Dim oCell As HtmlElement = ContainerOf(oElm, ElementKind.Cell)
        If oCell IsNot Nothing Then m_sSelectedCellId = oCell.Id
        PaintSelection(oElm, True)
        If bScroll Then oElm.ScrollIntoView(False)
        RaiseEvent SelectionChanged(Me, New SelectionEventArgs(oElm.Id))
    End Sub

    Public Sub Cursor_SelectElmById(ByVal sId As String)
        SelectElement(ElementById(sId), False, True)
    End Sub

    ''' <summary>Selects a cell as the place of the text edit.</summary>
    Public Sub SelectCell(ByVal oCell As HtmlElement, ByVal bExtend As Boolean)
        If oCell Is Nothing Then Return
        SelectElement(oCell, bExtend, False)
        m_sSelectedCellId = oCell.Id
        m_sTextEditStartHtml = oCell.InnerHtml
    End Sub

    ''' <summary>Drops every selection and puts the focus on the page body.</summary>
    Public Sub SelectBody()
        ClearSelection()
        m_sSelectedCellId = String.Empty
        If Page IsNot Nothing AndAlso Page.Body IsNot Nothing Then Page.Body.Focus()
    End Sub

    ''' <summary>In a text edit selects the text of the cell, else selects every block.</summary>
    Public Sub SelectAll()
        If Page Is Nothing Then Return
        If IsTextEditing() Then
            Dim oBody As mshtml.IHTMLBodyElement = TryCast(Page.Body.DomElement, mshtml.IHTMLBodyElement)
            Dim oCell As HtmlElement = ElementById(m_sSelectedCellId)
            If oBody Is Nothing OrElse oCell Is Nothing Then Return
            Dim oRange As mshtml.IHTMLTxtRange = oBody.createTextRange()
            oRange.moveToElementText(TryCast(oCell.DomElement, mshtml.IHTMLElement))
            oRange.select()
            Return
        End If
        ClearSelection(True, True)
        For Each oBlk As HtmlBlock In Blocks
            SelectElement(ElementById(oBlk.Id), True, False)
        Next
    End Sub

    ''' <summary>
    ''' Drops the selection: every element, or only those of eKind where it is not None. bKeepCell
    ''' keeps the cell of the text edit; bSilent raises no SelectionChanged.
    ''' </summary>
    Public Sub ClearSelection(Optional ByVal bKeepCell As Boolean = False, Optional ByVal bSilent As Boolean = False, Optional ByVal eKind As StyleOption = StyleOption.None)
        Dim lstIds As New Generic.List(Of String)
        For Each oTarget As SelectionTarget In Selection
            If eKind = StyleOption.None OrElse SelectionKind(TargetTypeOf(oTarget.Id)) = eKind Then lstIds.Add(oTarget.Id)
        Next
        For Each sId As String In lstIds
            PaintSelection(ElementById(sId), False)
            Selection.Remove(sId)
        Next
        m_sLastSelectedElement = Selection.LastSelectedId
        If Not bKeepCell Then m_sSelectedCellId = String.Empty
        If Not bSilent Then RaiseEvent SelectionChanged(Me, New SelectionEventArgs(SelectedElementId))
    End Sub

    ''' <summary>The selected element, or in a text edit the cell of the caret.</summary>
    Public Function GetSelectedElement() As HtmlElement
        If SelectedElementId <> String.Empty Then Return ElementById(SelectedElementId)
        Return ElementById(m_sSelectedCellId)
    End Function

    ''' <summary>The element that holds the selected text (or the caret).</summary>
    Public Function GetSelectedTextElement() As HtmlElement
        Dim oRange As mshtml.IHTMLTxtRange = SelectedTextRange()
        If oRange IsNot Nothing Then
            Dim oElm As HtmlElement = ElementOfDom(oRange.parentElement())
            If oElm IsNot Nothing Then Return oElm
        End If
        Return ElementById(m_sSelectedCellId)
    End Function

    ''' <summary>The cell (or, outside cells, the element with an id) that has the focus.</summary>
    Public Function GetFocusedElement() As HtmlElement
        If Page Is Nothing Then Return Nothing
        Dim oActive As HtmlElement = Page.ActiveElement
        If oActive Is Nothing OrElse oActive Is Page.Body Then Return Nothing
        Dim oCell As HtmlElement = ContainerOf(oActive, ElementKind.Cell)
        If oCell IsNot Nothing Then Return oCell
        While oActive IsNot Nothing AndAlso String.IsNullOrEmpty(oActive.Id)
            oActive = ParentOf(oActive)
        End While
        Return oActive
    End Function

    Private Shared Function SelectionKind(ByVal eTarget As ElementKind) As StyleOption
        Select Case eTarget
            Case ElementKind.Block : Return StyleOption.Block
            Case ElementKind.Image : Return StyleOption.Image
            Case ElementKind.Button : Return StyleOption.Button
            Case ElementKind.Social : Return StyleOption.Social
            Case ElementKind.Cell : Return StyleOption.Cell
        End Select
        Return StyleOption.None
    End Function

    ''' <summary>What is selected: an element kind, Text for a text edit (bIncludeText), or None.</summary>
    Public Function GetSelectionType(ByVal bIncludeText As Boolean) As StyleOption
        If SelectedElementId <> String.Empty Then Return SelectionKind(TargetTypeOf(SelectedElementId))
        If bIncludeText AndAlso IsTextEditing() Then Return StyleOption.Text
        Return StyleOption.None
    End Function

    ''' <summary>As GetSelectionType, after the selection dropped what the page no longer holds.</summary>
    Public Function GetActualSelectionType(ByVal bIncludeText As Boolean) As StyleOption
        UpdateSelection()
        Return GetSelectionType(bIncludeText)
    End Function

    Public Function GetElementFromPoint(ByVal tPoint As Point) As HtmlElement
        If Page Is Nothing Then Return Nothing
        Return Page.GetElementFromPoint(tPoint)
    End Function

    ''' <summary>Puts the caret at a point of the page and makes its cell the cell of the text edit.</summary>
    Public Sub SetCaretFromPoint(ByVal tPoint As Point)
        If Page Is Nothing OrElse Page.Body Is Nothing Then Return
        Dim oBody As mshtml.IHTMLBodyElement = TryCast(Page.Body.DomElement, mshtml.IHTMLBodyElement)
        If oBody IsNot Nothing Then
            Dim oRange As mshtml.IHTMLTxtRange = oBody.createTextRange()
            oRange.moveToPoint(tPoint.X, tPoint.Y)
            oRange.select()
        End If
        Dim oCell As HtmlElement = ContainerOf(GetElementFromPoint(tPoint), ElementKind.Cell)
        If oCell Is Nothing Then Return
        ClearSelection(True, True)
        m_sSelectedCellId = oCell.Id
        m_sTextEditStartHtml = oCell.InnerHtml
        RaiseEvent SelectionChanged(Me, New SelectionEventArgs(oCell.Id))
    End Sub

    ''' <summary>In a text edit where nothing is selected, selects the caret's place in its cell.</summary>
    Public Sub EnsureRangeSelected()
        If Not IsTextEditing() OrElse SelectedTextRange() IsNot Nothing Then Return
        Dim oCell As HtmlElement = ElementById(m_sSelectedCellId)
        Dim oBody As mshtml.IHTMLBodyElement = TryCast(Page.Body.DomElement, mshtml.IHTMLBodyElement)
        If oCell Is Nothing OrElse oBody Is Nothing Then Return
        Dim oRange As mshtml.IHTMLTxtRange = oBody.createTextRange()
        oRange.moveToElementText(TryCast(oCell.DomElement, mshtml.IHTMLElement))
        oRange.collapse(False)
        oRange.select()
    End Sub

    ''' <summary>
    ''' Drops from the selection what the page no longer holds. With eTarget, selects the element of
    ''' that kind around the selection instead (added to it with bExtend).
    ''' </summary>
    Public Sub UpdateSelection(Optional ByVal eTarget As ElementKind = ElementKind.None, Optional ByVal bExtend As Boolean = False)
        Dim lstGone As New Generic.List(Of String)
        For Each oTarget As SelectionTarget In Selection
            If ElementById(oTarget.Id) Is Nothing Then lstGone.Add(oTarget.Id)
        Next
        For Each sId As String In lstGone
            Selection.Remove(sId)
        Next
        m_sLastSelectedElement = Selection.LastSelectedId
        If ElementById(m_sSelectedCellId) Is Nothing Then m_sSelectedCellId = String.Empty
        If eTarget <> ElementKind.None Then
            Dim oFrom As HtmlElement = If(GetSelectedElement(), GetFocusedElement())
            Dim oTarget As HtmlElement = ContainerOf(oFrom, eTarget)
            If oTarget IsNot Nothing Then SelectElement(oTarget, bExtend, False) : Return
        End If
        RefreshSelection()
        RaiseEvent SelectionChanged(Me, New SelectionEventArgs(SelectedElementId))
    End Sub

    ''' <summary>Draws the selection marks again on every selected element.</summary>
    Public Sub RefreshSelection()
        For Each oTarget As SelectionTarget In Selection
            PaintSelection(ElementById(oTarget.Id), True)
        Next
    End Sub

    ''' <summary>
    ''' Marks (or unmarks) a selected element with the outline colour of its kind, in its runtime
    ''' style, which the page's html does not keep.
    ''' </summary>
    Private Sub PaintSelection(ByVal oElm As HtmlElement, ByVal bOn As Boolean)
        If oElm Is Nothing Then Return
        Dim sValue As String = String.Empty
        If bOn Then
            Dim eColor As ThemeColor
            Select Case TargetTypeOf(oElm.Id)
                Case ElementKind.Block : eColor = m_eSelectionBlockColor
                Case ElementKind.Cell : eColor = m_eSelectionCellColor
                Case Else : eColor = m_eSelectionContentsColor
            End Select
            sValue = "2px solid #" & CInt(eColor).ToString("X6")
        End If
        Dim oDom As mshtml.IHTMLElement2 = TryCast(oElm.DomElement, mshtml.IHTMLElement2)
        If oDom IsNot Nothing Then oDom.runtimeStyle.cssText = SetCssValue(oDom.runtimeStyle.cssText, "outline", sValue)
    End Sub

#End Region

#Region "Moving"

    ''' <summary>
    ''' The index iStep places from iIndex in a list of iCount, or -1 where that leaves the list.
    ''' </summary>
    Friend Shared Function NeighbourIndex(ByVal iIndex As Integer, ByVal iCount As Integer, ByVal iStep As Integer) As Integer
        If iIndex < 0 OrElse iIndex >= iCount Then Return -1
        Dim iNew As Integer = iIndex + iStep
        If iNew < 0 OrElse iNew >= iCount Then Return -1
        Return iNew
    End Function

    Private Shared Function IndexIn(ByVal oElm As HtmlElement) As Integer
        If oElm Is Nothing OrElse oElm.Parent Is Nothing Then Return -1
        Dim oSiblings As HtmlElementCollection = oElm.Parent.Children
        For i As Integer = 0 To oSiblings.Count - 1
            If oSiblings(i) = oElm Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Moves an element one place among the elements beside it; gives it back, Nothing at the end.</summary>
    Private Function MoveElement(ByVal sId As String, ByVal iStep As Integer) As HtmlElement
        Dim oElm As HtmlElement = ElementById(sId)
        If oElm Is Nothing OrElse oElm.Parent Is Nothing Then Return Nothing
        Dim iIndex As Integer = IndexIn(oElm)
        Dim iNew As Integer = NeighbourIndex(iIndex, oElm.Parent.Children.Count, iStep)
        If iNew < 0 Then Return Nothing
        Dim oOther As HtmlElement = oElm.Parent.Children(iNew)
        oOther.InsertAdjacentElement(If(iStep < 0, HtmlElementInsertionOrientation.BeforeBegin, HtmlElementInsertionOrientation.AfterEnd), oElm)
        Return ElementById(sId)
    End Function

    Public Function MoveElementUp(ByVal sId As String) As HtmlElement
        Return MoveElement(sId, -1)
    End Function

    Public Function MoveElementDown(ByVal sId As String) As HtmlElement
        Return MoveElement(sId, 1)
    End Function

    ''' <summary>
    ''' An arrow key moves the selection of an element to the element before or after it; True
    ''' where it did, so that the key goes no further. In a text edit the caret moves as usual.
    ''' </summary>
    Public Function MoveSelection(ByVal eKey As Keys) As Boolean
        If SelectedElementId = String.Empty Then Return False
        Dim oElm As HtmlElement = ElementById(SelectedElementId)
        If oElm Is Nothing OrElse oElm.Parent Is Nothing Then Return False
        Dim iStep As Integer = If(eKey = Keys.Up OrElse eKey = Keys.Left, -1, 1)
        Dim iNew As Integer = NeighbourIndex(IndexIn(oElm), oElm.Parent.Children.Count, iStep)
        If iNew < 0 Then Return True
        SelectElement(oElm.Parent.Children(iNew), False, True)
        Return True
    End Function

    ''' <summary>
    ''' Swaps the contents of cell sCellId with those of its neighbour one step (iDRow, iDCol) away
    ''' in the table's grid; False where the grid has no cell there.
    ''' </summary>
    Friend Shared Function ShiftCell(ByVal oTable As HC.HtmlTable, ByVal sCellId As String, ByVal iDRow As Integer, ByVal iDCol As Integer) As Boolean
        Dim oCell As HC.HtmlTableCell = Nothing
        Dim iRow, iCol, iNRow, iNCol As Integer
        Dim oOther As HC.HtmlTableCell = Neighbour(oTable, sCellId, iDRow, iDCol, oCell, iRow, iCol, iNRow, iNCol)
        If oOther Is Nothing Then Return False
        Dim sHtml As String = oCell.InnerHtml
        oCell.InnerHtml = oOther.InnerHtml
        oOther.InnerHtml = sHtml
        Return True
    End Function

    Private Function ShiftCellOnPage(ByVal sCellId As String, ByVal iDRow As Integer, ByVal iDCol As Integer) As Boolean
        Dim oBlock As HtmlBlock = GetBlockEntry(sCellId)
        If oBlock Is Nothing OrElse oBlock.Locked OrElse oBlock.Table Is Nothing Then Return False
        If Not ShiftCell(oBlock.Table, sCellId, iDRow, iDCol) Then Return False
        oBlock.Rebuild()
        oBlock.HasChanged = True
        Return True
    End Function

    Public Function ShiftCellLeft(ByVal sId As String) As Boolean
        Return ShiftCellOnPage(sId, 0, -1)
    End Function

    Public Function ShiftCellRight(ByVal sId As String) As Boolean
        Return ShiftCellOnPage(sId, 0, 1)
    End Function

    Public Function ShiftCellUp(ByVal sId As String) As Boolean
        Return ShiftCellOnPage(sId, -1, 0)
    End Function

    Public Function ShiftCellDown(ByVal sId As String) As Boolean
        Return ShiftCellOnPage(sId, 1, 0)
    End Function

#End Region

#Region "Text editing"

    ''' <summary>True while the caret stands in a cell and no element is selected.</summary>
    Public Function IsTextEditing() As Boolean
        Return SelectedElementId = String.Empty AndAlso m_sSelectedCellId <> String.Empty AndAlso ElementById(m_sSelectedCellId) IsNot Nothing
    End Function

    ''' <summary>Takes the text edit of the cell as done: its html is the new start. False without one.</summary>
    Public Function CommitTextEdit() As Boolean
        Dim oCell As HtmlElement = ElementById(m_sSelectedCellId)
        If oCell Is Nothing Then Return False
        m_sTextEditStartHtml = oCell.InnerHtml
        Return True
    End Function

    ''' <summary>
    ''' Makes the cell of the selected element the place of the text edit, with the caret at its
    ''' end; False where the selection is in no cell.
    ''' </summary>
    Public Function CommitCellEdit() As Boolean
        Dim oCell As HtmlElement = ContainerOf(GetSelectedElement(), ElementKind.Cell)
        If oCell Is Nothing Then Return False
        ClearSelection(False, True)
        m_sSelectedCellId = oCell.Id
        m_sTextEditStartHtml = oCell.InnerHtml
        oCell.Focus()
        EnsureRangeSelected()
        RaiseEvent SelectionChanged(Me, New SelectionEventArgs(oCell.Id))
        Return True
    End Function

    ''' <summary>
    ''' Ends the text edit: Text where it changed the cell, else None. bKeepCaret leaves the caret
    ''' in the cell.
    ''' </summary>
    Public Function EndTextEdit(ByVal bKeepCaret As Boolean) As StyleOption
        Dim oCell As HtmlElement = ElementById(m_sSelectedCellId)
        If oCell Is Nothing Then Return StyleOption.None
        Dim eResult As StyleOption = If(oCell.InnerHtml <> m_sTextEditStartHtml, StyleOption.Text, StyleOption.None)
        m_sTextEditStartHtml = oCell.InnerHtml
        If Not bKeepCaret Then
            m_sSelectedCellId = String.Empty
            If Page.Body IsNot Nothing Then Page.Body.Focus()
        End If
        Return eResult
    End Function

    ''' <summary>
    ''' The css declaration that a format change sets: font family, size in px, colours as hex,
    ''' line height in percent of a LineHeightStep.
    ''' </summary>
    Friend Shared Function FormatDeclaration(ByVal eFormat As ColorMode, ByVal oValue As Object) As KeyValuePair(Of String, String)
        Select Case eFormat
            Case ColorMode.Family : Return New KeyValuePair(Of String, String)("font-family", CStr(oValue))
            Case ColorMode.Size : Return New KeyValuePair(Of String, String)("font-size", CInt(oValue) & "px")
            Case ColorMode.Forecolor : Return New KeyValuePair(Of String, String)("color", ColorTranslator.ToHtml(CType(oValue, Color)))
            Case ColorMode.Backcolor : Return New KeyValuePair(Of String, String)("background-color", ColorTranslator.ToHtml(CType(oValue, Color)))
            Case ColorMode.LineHeight : Return New KeyValuePair(Of String, String)("line-height", LineHeightPercent(CType(CInt(oValue), FontSettings.LineHeightStep)) & "%")
            Case ColorMode.TextDecoration : Return New KeyValuePair(Of String, String)("text-decoration", CStr(oValue))
            Case ColorMode.FontWeight : Return New KeyValuePair(Of String, String)("font-weight", CStr(oValue))
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Applies a format to the selected text (wrapped in a span), or where no text is selected to
    ''' the element that holds the caret; line height goes to that element. False with no text edit.
    ''' </summary>
    Public Function ApplyFormat(ByVal eFormat As ColorMode, ByVal oValue As Object) As Boolean
        Dim oElm As HtmlElement = GetSelectedTextElement()
        If oElm Is Nothing Then Return False
        Dim tDecl As KeyValuePair(Of String, String) = FormatDeclaration(eFormat, oValue)
        If tDecl.Key Is Nothing Then Return False
        Dim oRange As mshtml.IHTMLTxtRange = SelectedTextRange()
        If eFormat <> ColorMode.LineHeight AndAlso oRange IsNot Nothing AndAlso Not String.IsNullOrEmpty(oRange.text) Then
            oRange.pasteHTML("<span style=""" & tDecl.Key & ":" & tDecl.Value & """>" & oRange.htmlText & "</span>")
        Else
            oElm.Style = SetCssValue(oElm.Style, tDecl.Key, tDecl.Value)
        End If
        Return True
    End Function

    ''' <summary>The format of the selected text, as the toolbar shows it.</summary>
    Public ReadOnly Property CurrentTextFormat() As TextFormatState
        Get
            Dim oState As New TextFormatState With {.FontFamily = String.Empty}
            If Page Is Nothing Then Return oState
            Dim oDoc As mshtml.IHTMLDocument2 = TryCast(Page.DomDocument, mshtml.IHTMLDocument2)
            If oDoc Is Nothing Then Return oState
            oState.Bold = oDoc.queryCommandState("Bold")
            oState.Italic = oDoc.queryCommandState("Italic")
            oState.UnderLine = oDoc.queryCommandState("Underline")
            oState.StrikeThrough = oDoc.queryCommandState("StrikeThrough")
            oState.AlignFull = oDoc.queryCommandState("JustifyFull")
            oState.AlignLeft = oDoc.queryCommandState("JustifyLeft")
            oState.AlignCenter = oDoc.queryCommandState("JustifyCenter")
            oState.AlignRight = oDoc.queryCommandState("JustifyRight")
            oState.Bullets = oDoc.queryCommandState("InsertUnorderedList")
            oState.Numbers = oDoc.queryCommandState("InsertOrderedList")
            oState.FontFamily = CStr(If(oDoc.queryCommandValue("FontName"), String.Empty))
            Dim oFore As Object = oDoc.queryCommandValue("ForeColor")
            If TypeOf oFore Is Integer Then oState.ForeColor = ColorTranslator.FromWin32(CInt(oFore))
            Dim oBack As Object = oDoc.queryCommandValue("BackColor")
            If TypeOf oBack Is Integer Then oState.BackColor = ColorTranslator.FromWin32(CInt(oBack))
            Dim oElm As HtmlElement = GetSelectedTextElement()
            While oElm IsNot Nothing AndAlso oState.FontSize = 0
                oState.FontSize = CInt(Val(CssValue(oElm.Style, "font-size")))
                oElm = ParentOf(oElm)
            End While
            Return oState
        End Get
    End Property

    ''' <summary>True where the text edit has formatting that RemoveFormat can take away.</summary>
    Public Function CanRemoveFormat() As Boolean
        If Not IsTextEditing() Then Return False
        Dim oDoc As mshtml.IHTMLDocument2 = TryCast(Page.DomDocument, mshtml.IHTMLDocument2)
        Return oDoc IsNot Nothing AndAlso oDoc.queryCommandEnabled("RemoveFormat")
    End Function

    ''' <summary>In a text edit: Changed where the cell's html changed since the edit began, else Text; None outside one.</summary>
    Public Function GetEditState(ByVal bIncludeText As Boolean) As StyleOption
        If Not bIncludeText OrElse Not IsTextEditing() Then Return StyleOption.None
        Return If(ElementById(m_sSelectedCellId).InnerHtml <> m_sTextEditStartHtml, StyleOption.Changed, StyleOption.Text)
    End Function

    ''' <summary>The number of selected elements.</summary>
    Public ReadOnly Property SelectionCount() As Integer
        Get
            Return Selection.Count
        End Get
    End Property

    ''' <summary>True for text of a cell (not an image, button or social bar in it).</summary>
    Public Function IsCellText(ByVal oElm As HtmlElement) As Boolean
        If ContainerOf(oElm, ElementKind.Cell) Is Nothing Then Return False
        Return ContainerOf(oElm, ElementKind.Image) Is Nothing AndAlso ContainerOf(oElm, ElementKind.Button) Is Nothing AndAlso ContainerOf(oElm, ElementKind.Social) Is Nothing
    End Function

    ''' <summary>The line height in percent of a step (Less25Percent is 75%, Add10Percent 110%).</summary>
    Friend Shared Function LineHeightPercent(ByVal eStep As FontSettings.LineHeightStep) As Integer
        Select Case eStep
            Case FontSettings.LineHeightStep.Less25Percent : Return 75
            Case FontSettings.LineHeightStep.Less10Percent : Return 90
        End Select
        Return 100 + 10 * CInt(eStep)
    End Function

    ''' <summary>The line height step of the paragraph at the caret (Normal where it sets none).</summary>
    Public Function GetLineHeightStep() As FontSettings.LineHeightStep
        Dim oElm As HtmlElement = GetSelectedTextElement()
        While oElm IsNot Nothing
            Dim iPercent As Integer = CInt(Val(CssValue(oElm.Style, "line-height")))
            If iPercent > 0 Then
                For Each eStep As FontSettings.LineHeightStep In [Enum].GetValues(GetType(FontSettings.LineHeightStep))
                    If LineHeightPercent(eStep) = iPercent Then Return eStep
                Next
            End If
            oElm = ParentOf(oElm)
        End While
        Return FontSettings.LineHeightStep.Normal
    End Function

    Private Function FontOf(ByVal ePart As DocumentPart) As FontSettings
        Select Case ePart
            Case DocumentPart.Header : Return DefaultFontHeader
            Case DocumentPart.Title : Return DefaultFontTitle
            Case DocumentPart.Footer : Return DefaultFontFooter
        End Select
        Return DefaultFontBody
    End Function

    ''' <summary>The text part (header, title, body, footer) whose font the paragraph at the caret has; Body where none fits.</summary>
    Public Function GetCurrentDocumentPart() As DocumentPart
        Dim oPara As HtmlElement = GetCurrentTextBlock()
        If oPara Is Nothing Then Return DocumentPart.Body
        For Each ePart As DocumentPart In {DocumentPart.Header, DocumentPart.Title, DocumentPart.Footer}
            Dim oFont As FontSettings = FontOf(ePart)
            If oFont IsNot Nothing AndAlso CssValue(oPara.Style, "font-family") = oFont.Family AndAlso CssValue(oPara.Style, "font-size") = oFont.Size & "px" Then Return ePart
        Next
        Return DocumentPart.Body
    End Function

    ''' <summary>Gives the paragraph at the caret the font of a text part; False without one.</summary>
    Public Function ApplyDocumentPartFont(ByVal ePart As DocumentPart) As Boolean
        Dim oPara As HtmlElement = GetCurrentTextBlock()
        Dim oFont As FontSettings = FontOf(ePart)
        If oPara Is Nothing OrElse oFont Is Nothing Then Return False
        Dim sStyle As String = SetCssValue(oPara.Style, "font-family", oFont.Family)
        sStyle = SetCssValue(sStyle, "font-size", oFont.Size & "px")
        sStyle = SetCssValue(sStyle, "color", If(oFont.Forecolor.IsEmpty, String.Empty, ColorTranslator.ToHtml(oFont.Forecolor)))
        oPara.Style = sStyle
        Return True
    End Function

    ''' <summary>The paragraph (or other block element) that holds the caret.</summary>
    Public Function GetCurrentTextBlock() As HtmlElement
        Dim oElm As HtmlElement = GetSelectedTextElement()
        While oElm IsNot Nothing
            Select Case oElm.TagName.ToUpperInvariant()
                Case "P", "DIV", "LI", "TD", "H1", "H2", "H3", "H4", "H5", "H6" : Return oElm
            End Select
            oElm = ParentOf(oElm)
        End While
        Return Nothing
    End Function

    ''' <summary>The text direction at the caret: the nearest dir attribute around it.</summary>
    Public Function GetTextDirection() As TextDirection
        Dim oElm As HtmlElement = GetSelectedTextElement()
        While oElm IsNot Nothing
            Dim sDir As String = oElm.GetAttribute("dir")
            If Not String.IsNullOrEmpty(sDir) Then Return If(sDir.ToLowerInvariant() = "rtl", TextDirection.RightToLeft, TextDirection.LeftToRight)
            oElm = ParentOf(oElm)
        End While
        Return TextDirection.LeftToRight
    End Function

    ''' <summary>Sets the direction of the paragraph at the caret; False where it had it already.</summary>
    Public Function SetParagraphTextDirection(ByVal eDir As TextDirection) As Boolean
        Dim oPara As HtmlElement = GetCurrentTextBlock()
        If oPara Is Nothing OrElse GetTextDirection() = eDir Then Return False
        oPara.SetAttribute("dir", If(eDir = TextDirection.RightToLeft, "rtl", "ltr"))
        Return True
    End Function

    Public Sub SetSelectedParagraphRtl(ByVal bRtl As Boolean)
        SetParagraphTextDirection(If(bRtl, TextDirection.RightToLeft, TextDirection.LeftToRight))
    End Sub

    ''' <summary>Enter in a text edit breaks the line with a br; False outside a text edit.</summary>
    Public Function HandleEnterKey() As Boolean
        If Not IsTextEditing() Then Return False
        Dim oRange As mshtml.IHTMLTxtRange = SelectedTextRange()
        If oRange Is Nothing Then Return False
        oRange.pasteHTML("<br>")
        oRange.collapse(False)
        oRange.select()
        Return True
    End Function

    ''' <summary>Backspace in a text edit deletes the selected text, or the character before the caret.</summary>
    Public Sub DeleteBackward()
        If Not IsTextEditing() Then Return
        Dim oRange As mshtml.IHTMLTxtRange = SelectedTextRange()
        If oRange Is Nothing Then Return
        If String.IsNullOrEmpty(oRange.text) Then oRange.moveStart("character", -1)
        oRange.text = String.Empty
        oRange.select()
    End Sub

    ''' <summary>The word at a point of the page, for the spelling menu.</summary>
    Public Function GetWordAt(ByVal tPoint As Point) As String
        Dim oRange As mshtml.IHTMLTxtRange = WordRangeAt(tPoint)
        If oRange Is Nothing Then Return String.Empty
        Return If(oRange.text, String.Empty).Trim()
    End Function

    Private Function WordRangeAt(ByVal tPoint As Point) As mshtml.IHTMLTxtRange
        If Page Is Nothing OrElse Page.Body Is Nothing Then Return Nothing
        Dim oBody As mshtml.IHTMLBodyElement = TryCast(Page.Body.DomElement, mshtml.IHTMLBodyElement)
        If oBody Is Nothing Then Return Nothing
        Dim oRange As mshtml.IHTMLTxtRange = oBody.createTextRange()
        oRange.moveToPoint(tPoint.X, tPoint.Y)
        oRange.expand("word")
        Return oRange
    End Function

    ''' <summary>Puts a spelling suggestion in place of the word at a point, keeping the space after it.</summary>
    Public Sub ReplaceWordAt(ByVal tPoint As Point, ByVal sText As String)
        Dim oRange As mshtml.IHTMLTxtRange = WordRangeAt(tPoint)
        If oRange Is Nothing OrElse String.IsNullOrEmpty(oRange.text) Then Return
        Dim sWord As String = oRange.text
        oRange.text = sText & sWord.Substring(sWord.TrimEnd().Length)
    End Sub

    ''' <summary>The text colour of the newsletter body.</summary>
    Public Function GetTextColor() As Color
        If DefaultFontBody Is Nothing Then Return Color.Empty
        Return DefaultFontBody.Forecolor
    End Function

    ''' <summary>The link colour of the newsletter body.</summary>
    Public Function GetLinkColor() As Color
        If DefaultLinkBody Is Nothing Then Return Color.Empty
        Return DefaultLinkBody.TextColor
    End Function

#End Region

#Region "Links"

    ''' <summary>
    ''' True where an anchor of the html has no usable address: none, "#", a web or ftp address
    ''' without a host, or a mail address without "@". Other schemes and merge fields pass.
    ''' </summary>
    Friend Shared Function HasInvalidLinks(ByVal sHtml As String) As Boolean
        If String.IsNullOrEmpty(sHtml) Then Return False
        Dim oDoc As New HtmlAgilityPack.HtmlDocument()
        oDoc.LoadHtml(sHtml)
        Dim oAnchors = oDoc.DocumentNode.SelectNodes("//a")
        If oAnchors Is Nothing Then Return False
        For Each oA As HtmlAgilityPack.HtmlNode In oAnchors
            If oA.Attributes("href") Is Nothing AndAlso oA.Attributes("name") IsNot Nothing Then Continue For
            If Not IsValidLink(HtmlAgilityPack.HtmlEntity.DeEntitize(oA.GetAttributeValue("href", String.Empty)).Trim()) Then Return True
        Next
        Return False
    End Function

    Private Shared Function IsValidLink(ByVal sHref As String) As Boolean
        If sHref = String.Empty OrElse sHref = "#" Then Return False
        Dim sLower As String = sHref.ToLowerInvariant()
        If sLower.StartsWith("mailto:") Then Return sHref.IndexOf("@"c) > 7
        If sLower.StartsWith("http:") OrElse sLower.StartsWith("https:") OrElse sLower.StartsWith("ftp:") Then
            Dim oUri As Uri = Nothing
            Return Uri.TryCreate(sHref, UriKind.Absolute, oUri) AndAlso oUri.Host.Contains(".")
        End If
        Return True
    End Function

    Public ReadOnly Property ContainsInvalidLinks() As Boolean
        Get
            If Page Is Nothing OrElse Page.Body Is Nothing Then Return False
            Return HasInvalidLinks(Page.Body.OuterHtml)
        End Get
    End Property

    ''' <summary>The anchor that holds the caret or the selection, Nothing outside links.</summary>
    Private Function CurrentAnchor() As HtmlElement
        Dim oElm As HtmlElement = GetSelectedTextElement()
        While oElm IsNot Nothing AndAlso oElm.TagName.ToUpperInvariant() <> "A"
            oElm = ParentOf(oElm)
        End While
        Return oElm
    End Function

    ''' <summary>The link at the caret (its id, text, address, title, window and style), Nothing outside links.</summary>
    Public ReadOnly Property CurrentLink() As LinkData
        Get
            Dim oAnchor As HtmlElement = CurrentAnchor()
            If oAnchor Is Nothing Then Return Nothing
            Dim oLink As New LinkData(If(oAnchor.InnerText, String.Empty), oAnchor.GetAttribute("href"), oAnchor.GetAttribute("title"), String.Empty, String.Empty, String.Equals(oAnchor.GetAttribute("target"), "_blank", StringComparison.OrdinalIgnoreCase))
            oLink.Id = oAnchor.Id
            oLink.Style = CurrentLinkStyle
            Return oLink
        End Get
    End Property

    ''' <summary>
    ''' Puts a new link at the caret of the text edit; without text of its own it stands on the
    ''' selected text. False outside a text edit.
    ''' </summary>
    Public Function InsertLink(ByVal oLink As LinkData) As Boolean
        If oLink Is Nothing OrElse Not IsTextEditing() Then Return False
        Dim oRange As mshtml.IHTMLTxtRange = SelectedTextRange()
        If oRange Is Nothing Then Return False
        If String.IsNullOrEmpty(oLink.Id) Then oLink.Id = NewElementId("lnk")
        Dim sHtml As String = oLink.Html
        If oLink.Text = String.Empty AndAlso Not String.IsNullOrEmpty(oRange.text) Then sHtml = sHtml.Substring(0, sHtml.Length - "</a>".Length) & oRange.htmlText & "</a>"
        oRange.pasteHTML(sHtml)
        Return ElementById(oLink.Id) IsNot Nothing
    End Function

    ''' <summary>
    ''' Ties the edited link to the link at the caret: gives it that link's id (which the link
    ''' gets first where it has none). False outside links.
    ''' </summary>
    Public Function UpdateLink(ByVal oLink As LinkData) As Boolean
        Dim oAnchor As HtmlElement = CurrentAnchor()
        If oLink Is Nothing OrElse oAnchor Is Nothing Then Return False
        If String.IsNullOrEmpty(oAnchor.Id) Then oAnchor.Id = NewElementId("lnk")
        oLink.Id = oAnchor.Id
        Return True
    End Function

    ''' <summary>
    ''' Readies the link change of an image that oContent holds (its html is then written from
    ''' oContent): False where the image is not on the page or is locked; bRemove takes its link away.
    ''' </summary>
    Public Function ModifyHyperlink(ByVal oImage As HtmlElement, ByVal oContent As ElementContent, ByVal bRemove As Boolean) As Boolean
        If oImage Is Nothing OrElse oContent Is Nothing OrElse ElementById(oImage.Id) Is Nothing OrElse IsLockedElement(oImage) Then Return False
        If bRemove Then oContent.LinkStructure = String.Empty
        Return True
    End Function

    ''' <summary>The link style at the caret: the body's, with the colour of the link there.</summary>
    Public ReadOnly Property CurrentLinkStyle() As LinkStyle
        Get
            Dim oStyle As New LinkStyle
            If DefaultLinkBody IsNot Nothing Then
                oStyle.BackColor = DefaultLinkBody.BackColor
                oStyle.TextColor = DefaultLinkBody.TextColor
                oStyle.UnderLineStyle = DefaultLinkBody.UnderLineStyle
                oStyle.FontStyle = DefaultLinkBody.FontStyle
            End If
            Dim oAnchor As HtmlElement = CurrentAnchor()
            If oAnchor IsNot Nothing Then
                Dim sColor As String = CssValue(oAnchor.Style, "color")
                If sColor <> String.Empty Then oStyle.TextColor = ColorTranslator.FromHtml(sColor)
            End If
            Return oStyle
        End Get
    End Property

    ''' <summary>
    ''' Makes the selected text of a text element a link, aligned in its paragraph; False where
    ''' no text of the element is selected.
    ''' </summary>
    Public Function CreateLink(ByVal oParent As HtmlElement, ByVal eAlign As Alignment) As Boolean
        If oParent Is Nothing OrElse Page Is Nothing Then Return False
        Dim oRange As mshtml.IHTMLTxtRange = SelectedTextRange()
        If oRange Is Nothing OrElse String.IsNullOrEmpty(oRange.text) Then Return False
        Page.ExecCommand("CreateLink", False, "#")
        If CurrentAnchor() Is Nothing Then Return False
        Dim sAlign As String
        Select Case eAlign
            Case Alignment.Center : sAlign = "JustifyCenter"
            Case Alignment.Right, Alignment.FloatRight : sAlign = "JustifyRight"
            Case Alignment.Full : sAlign = "JustifyFull"
            Case Else : sAlign = "JustifyLeft"
        End Select
        Page.ExecCommand(sAlign, False, Nothing)
        Return True
    End Function

#End Region

#Region "Clipboard"

    Public ReadOnly Property PendingCopyCount() As Integer
        Get
            Return m_lstPendingCopy.Count
        End Get
    End Property

    ''' <summary>The html of the first element kept by the last copy, or "".</summary>
    Public ReadOnly Property PendingCopyHtml() As String
        Get
            Return If(m_lstPendingCopy.Count = 0, String.Empty, m_lstPendingCopy(0))
        End Get
    End Property

    ''' <summary>
    ''' The css properties that a copy of eKind carries to the element it is pasted on: a list of
    ''' name prefixes, Nothing for the whole style.
    ''' </summary>
    Friend Shared Function StylePartOf(ByVal eKind As StyleOption) As String()
        Select Case eKind
            Case StyleOption.StyleBorders, StyleOption.ImageStyleBorders : Return {"border"}
            Case StyleOption.StyleMargins, StyleOption.ImageStyleMargins, StyleOption.SocialStyleMargins : Return {"padding", "margin"}
            Case StyleOption.StyleBackground, StyleOption.ButtonStyleBackground : Return {"background"}
            Case StyleOption.CellStyleLayout, StyleOption.BlockStyleLayout : Return {"width", "height", "vertical-align", "text-align"}
            Case StyleOption.ButtonStyleFontEffects : Return {"font", "color", "text-decoration"}
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' What a paste does with what the last copy kept (eCopied) on the selected element
    ''' (eTarget): the kind it pastes, or None where the target does not take it. In a text edit the
    ''' clipboard's text is pasted; copied blocks go after the block of any selected element.
    ''' </summary>
    Friend Shared Function PasteKindFor(ByVal eCopied As StyleOption, ByVal eTarget As ElementKind, ByVal bTextEditing As Boolean, ByVal bClipboardText As Boolean) As StyleOption
        If eCopied = StyleOption.Block Then Return If(eTarget <> ElementKind.None, StyleOption.Block, StyleOption.None)
        If bTextEditing Then Return If(bClipboardText, StyleOption.Text, StyleOption.None)
        Dim aTakes As ElementKind()
        Select Case eCopied
            Case StyleOption.Image, StyleOption.ImageStyle, StyleOption.ImageStyleBorders, StyleOption.ImageStyleMargins
                aTakes = {ElementKind.Image}
            Case StyleOption.Button, StyleOption.ButtonStyleBackground, StyleOption.ButtonStyleFontEffects
                aTakes = {ElementKind.Button}
            Case StyleOption.Social, StyleOption.SocialStyle, StyleOption.SocialStyleIcons, StyleOption.SocialStyleMargins
                aTakes = {ElementKind.Social}
            Case StyleOption.CellStyle, StyleOption.CellStyleLayout, StyleOption.CellContents
                aTakes = {ElementKind.Cell}
            Case StyleOption.BlockStyle, StyleOption.BlockStyleLayout
                aTakes = {ElementKind.Block}
            Case StyleOption.StyleBorders, StyleOption.StyleMargins, StyleOption.StyleBackground
                aTakes = {ElementKind.Cell, ElementKind.Block}
            Case Else
                Return StyleOption.None
        End Select
        Return If(Array.IndexOf(aTakes, eTarget) >= 0, eCopied, StyleOption.None)
    End Function

    Private Function ClipboardHasText() As Boolean
        Try
            Return Clipboard.ContainsText(TextDataFormat.Html) OrElse Clipboard.ContainsText()
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keeps the selection for PasteSelection: the elements (bBlock: their blocks), or with eStyle
    ''' only that part of their style or contents. A text edit copies its text to the clipboard.
    ''' bCut takes the copied elements out of the page.
    ''' </summary>
    Public Sub CopySelection(ByVal bBlock As Boolean, ByVal bCut As Boolean, ByVal eStyle As StyleOption)
        If Page Is Nothing Then Return
        If Not bBlock AndAlso eStyle = StyleOption.None AndAlso IsTextEditing() Then
            Page.ExecCommand(If(bCut, "Cut", "Copy"), False, Nothing)
            Return
        End If
        Dim lstElms As New Generic.List(Of HtmlElement)
        For Each oTarget As SelectionTarget In Selection
            Dim oElm As HtmlElement = ElementById(oTarget.Id)
            If bBlock Then oElm = ContainerOf(oElm, ElementKind.Block)
            If oElm IsNot Nothing AndAlso Not lstElms.Contains(oElm) Then lstElms.Add(oElm)
        Next
        If lstElms.Count = 0 Then Return
        m_lstPendingCopy.Clear()
        For Each oElm As HtmlElement In lstElms
            Select Case eStyle
                Case StyleOption.None : m_lstPendingCopy.Add(oElm.OuterHtml)
                Case StyleOption.CellContents : m_lstPendingCopy.Add(oElm.InnerHtml)
                Case Else : m_lstPendingCopy.Add(If(oElm.Style, String.Empty))
            End Select
        Next
        m_ePendingCopyKind = If(eStyle <> StyleOption.None, eStyle, If(bBlock, StyleOption.Block, SelectionKind(TargetTypeOf(lstElms(0).Id))))
        If bCut AndAlso eStyle = StyleOption.None Then
            For Each oElm As HtmlElement In lstElms
                If TargetOf(oElm) = ElementKind.Block Then DeleteBlock(oElm.Id, True) Else oElm.OuterHtml = String.Empty
            Next
            UpdateSelection()
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+X: a text edit cuts its text (to the clipboard with bToClipboard, else deletes it);
    ''' a selected image, button or social bar is copied. Gives back the kind of the selection.
    ''' </summary>
    Public Function CutSelection(ByVal bToClipboard As Boolean) As StyleOption
        Dim eKind As StyleOption = GetSelectionType(True)
        Select Case eKind
            Case StyleOption.Text
                Page.ExecCommand(If(bToClipboard, "Cut", "Delete"), False, Nothing)
            Case StyleOption.Image, StyleOption.Button, StyleOption.Social
                CopySelection(False, False, StyleOption.None)
        End Select
        Return eKind
    End Function

    ''' <summary>What PasteSelection would paste, and on which element (sElementId).</summary>
    Public Function GetPasteSelectionType(ByRef sElementId As String, ByVal bBlock As Boolean) As StyleOption
        sElementId = If(IsTextEditing(), m_sSelectedCellId, SelectedElementId)
        Dim eCopied As StyleOption = If(m_lstPendingCopy.Count = 0, StyleOption.None, m_ePendingCopyKind)
        If bBlock AndAlso eCopied <> StyleOption.Block Then eCopied = StyleOption.None
        Return PasteKindFor(eCopied, TargetTypeOf(SelectedElementId), IsTextEditing() AndAlso Not bBlock, ClipboardHasText())
    End Function

    ''' <summary>Sets a css declaration in a style text ("" as value takes it out).</summary>
    Friend Shared Function SetCssValue(ByVal sCss As String, ByVal sName As String, ByVal sValue As String) As String
        Dim lst As New Generic.List(Of String)
        For Each sDecl As String In If(sCss, String.Empty).Split(";"c)
            Dim iColon As Integer = sDecl.IndexOf(":"c)
            If iColon <= 0 Then Continue For
            If String.Equals(sDecl.Substring(0, iColon).Trim(), sName, StringComparison.OrdinalIgnoreCase) Then Continue For
            lst.Add(sDecl.Trim())
        Next
        If Not String.IsNullOrEmpty(sValue) Then lst.Add(sName & ":" & sValue)
        Return String.Join("; ", lst)
    End Function

    ''' <summary>The target style with the declarations of the source style whose names start with a prefix (all with none).</summary>
    Friend Shared Function MergeCss(ByVal sTarget As String, ByVal sSource As String, ByVal aPrefixes As String()) As String
        Dim sResult As String = sTarget
        If aPrefixes IsNot Nothing Then
            For Each sDecl As String In If(sTarget, String.Empty).Split(";"c)
                Dim sName As String = sDecl.Split(":"c)(0).Trim()
                If aPrefixes.Any(Function(p) sName.StartsWith(p, StringComparison.OrdinalIgnoreCase)) Then sResult = SetCssValue(sResult, sName, String.Empty)
            Next
        Else
            sResult = String.Empty
        End If
        For Each sDecl As String In If(sSource, String.Empty).Split(";"c)
            Dim iColon As Integer = sDecl.IndexOf(":"c)
            If iColon <= 0 Then Continue For
            Dim sName As String = sDecl.Substring(0, iColon).Trim()
            If aPrefixes Is Nothing OrElse aPrefixes.Any(Function(p) sName.StartsWith(p, StringComparison.OrdinalIgnoreCase)) Then
                sResult = SetCssValue(sResult, sName, sDecl.Substring(iColon + 1).Trim())
            End If
        Next
        Return sResult
    End Function

    ''' <summary>
    ''' Pastes what the last copy kept on the selected element (or the clipboard's text in a text
    ''' edit); gives back the kind pasted (None where nothing was) and in sElementId its element.
    ''' </summary>
    Public Function PasteSelection(ByRef sElementId As String, ByVal bBlock As Boolean) As StyleOption
        Dim eKind As StyleOption = GetPasteSelectionType(sElementId, bBlock)
        Dim oTarget As HtmlElement = ElementById(sElementId)
        If eKind = StyleOption.None OrElse oTarget Is Nothing Then Return StyleOption.None
        Select Case eKind
            Case StyleOption.Text
                If Not PasteFromClipboard() Then Return StyleOption.None
            Case StyleOption.Block
                Dim oBlock As HtmlElement = ContainerOf(oTarget, ElementKind.Block)
                If oBlock Is Nothing Then Return StyleOption.None
                Dim sAfterId As String = oBlock.Id
                For Each sHtml As String In m_lstPendingCopy
                    Dim oNew As HtmlBlock = Blocks.Add(WithNewIds(sHtml), sAfterId, String.Empty)
                    If oNew IsNot Nothing Then sAfterId = oNew.Id
                Next
                sElementId = sAfterId
            Case StyleOption.Image, StyleOption.Button, StyleOption.Social, StyleOption.CellContents
                Dim oCopy As HtmlAgilityPack.HtmlNode = HtmlAgilityPack.HtmlNode.CreateNode("<div>" & m_lstPendingCopy(0) & "</div>")
                oTarget.InnerHtml = If(eKind = StyleOption.CellContents, oCopy.InnerHtml, oCopy.SelectSingleNode("*").InnerHtml)
            Case Else
                oTarget.Style = MergeCss(oTarget.Style, m_lstPendingCopy(0), StylePartOf(eKind))
        End Select
        Return eKind
    End Function

    ''' <summary>The html with a new, unique id on every element that has one.</summary>
    Friend Shared Function WithNewIds(ByVal sHtml As String) As String
        Dim oDoc As New HtmlAgilityPack.HtmlDocument()
        oDoc.LoadHtml(sHtml)
        Dim oNodes = oDoc.DocumentNode.SelectNodes("//*[@id]")
        If oNodes Is Nothing Then Return sHtml
        For Each oNode As HtmlAgilityPack.HtmlNode In oNodes
            oNode.Id = oNode.Id & "_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Next
        Return oDoc.DocumentNode.OuterHtml
    End Function

    ''' <summary>The text that CopyToClipboard last put on the clipboard.</summary>
    Public ReadOnly Property LastSymbol() As String
        Get
            Return m_sLastSymbol
        End Get
    End Property

    ''' <summary>Puts a text on the clipboard; False where the clipboard refused it.</summary>
    Public Function CopyToClipboard(ByVal sText As String) As Boolean
        If String.IsNullOrEmpty(sText) Then Return False
        Try
            Clipboard.SetText(sText)
            m_sLastSymbol = sText
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Pastes the clipboard's text at the caret of the text edit; False where that changed nothing
    ''' (no text edit, no text on the clipboard).
    ''' </summary>
    Public Function PasteFromClipboard() As Boolean
        If Not IsTextEditing() OrElse Not ClipboardHasText() Then Return False
        Dim oCell As HtmlElement = ElementById(m_sSelectedCellId)
        Dim sBefore As String = oCell.InnerHtml
        Page.ExecCommand("Paste", False, Nothing)
        Return oCell.InnerHtml <> sBefore
    End Function

#End Region

#Region "Part 2 leftovers the main form calls"

    ''' <summary>The browser's cursor for a drag state (SetDragKind).</summary>
    Public Sub SetCursor(ByVal eKind As DragKind)
        SetDragKind(eKind)
    End Sub

    ''' <summary>The line height step of the paragraph at the caret, for the line-spacing menu (GetLineHeightStep).</summary>
    Public Function GetLineSpacingStep() As FontSettings.LineHeightStep
        Return GetLineHeightStep()
    End Function

    ''' <summary>Set on a paragraph that has success/failure styling (menu item 34 toggles it).</summary>
    Friend Const ATTR_SUCCESSFAILURE As String = "data-successfailure"

    ''' <summary>True where the paragraph at the caret has success/failure styling.</summary>
    Public Function HasSuccessFailureStyle() As Boolean
        Dim oPara As HtmlElement = GetCurrentTextBlock()
        Return oPara IsNot Nothing AndAlso Not String.IsNullOrEmpty(oPara.GetAttribute(ATTR_SUCCESSFAILURE))
    End Function

    ''' <summary>True where a style sets top and bottom margins to 0, as "Decrease paragraph space" does.</summary>
    Friend Shared Function HasNoParagraphSpace(ByVal sCss As String) As Boolean
        Return {"margin-top", "margin-bottom"}.All(Function(s) CssValue(sCss, s) <> String.Empty AndAlso Val(CssValue(sCss, s)) = 0)
    End Function

    ''' <summary>"Decrease paragraph space" is on for the paragraph at the caret.</summary>
    Public Function HasDecreasedParagraphSpace() As Boolean
        Dim oPara As HtmlElement = GetCurrentTextBlock()
        Return oPara IsNot Nothing AndAlso HasNoParagraphSpace(oPara.Style)
    End Function

    ''' <summary>The form's setting for the page refresh after an inline text edit (LocaleSettings.DoNotRefresh); kept as set, nothing in the document reads it yet.</summary>
    Public Property dlgInLineTextEditRefreshBehaviour As Boolean = True

    ''' <summary>The page style changed: the blocks are rendered anew with it.</summary>
    Public Sub ApplyPendingStyle()
        RefreshBlockStyles()
    End Sub

    ''' <summary>Text moved away: its element sId leaves the page. False where it is missing or its block locked.</summary>
    Public Function ContentBasedText_Delete(ByVal sId As String) As Boolean
        Dim oElm As HtmlElement = ElementById(sId)
        If oElm Is Nothing Then Return False
        Dim oBlock As HtmlBlock = GetBlockEntry(sId)
        If oBlock IsNot Nothing AndAlso oBlock.Locked Then Return False
        oElm.OuterHtml = String.Empty
        If oBlock IsNot Nothing Then oBlock.HasChanged = True
        Return True
    End Function

    ''' <summary>
    ''' Text moved in as element sId: its block takes the page's html (it is not rebuilt) and the
    ''' moved range tRange (X the first character, Y the length) of the element is selected.
    ''' </summary>
    Public Sub ContentBasedText_OmitRebuildSrcBlock(ByVal sId As String, ByVal tRange As Point)
        Dim oElm As HtmlElement = ElementById(sId)
        If oElm Is Nothing Then Return
        UpdateBlock(sId, False)
        Dim oBody As mshtml.IHTMLBodyElement = TryCast(Page.Body.DomElement, mshtml.IHTMLBodyElement)
        If oBody Is Nothing OrElse tRange.Y <= 0 Then Return
        Dim oRange As mshtml.IHTMLTxtRange = oBody.createTextRange()
        oRange.moveToElementText(TryCast(oElm.DomElement, mshtml.IHTMLElement))
        oRange.moveStart("character", tRange.X)
        Dim oEnd As mshtml.IHTMLTxtRange = oRange.duplicate()
        oEnd.moveStart("character", tRange.Y)
        oRange.setEndPoint("EndToStart", oEnd)
        oRange.select()
    End Sub

#End Region

End Class
