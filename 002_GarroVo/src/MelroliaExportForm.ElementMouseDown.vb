Imports mshtml

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Checked at the start of HandleElementMouseDown; while it is True, presses are ignored.
    ''' </summary>
    Private m_bFormClosing As Boolean
    ''' <summary>
    ''' Row id, with the prefix from key 59364 removed, saved when a row resize part is pressed; the
    ''' same id keys that resize's history entry.
    ''' </summary>
    Private m_sLastResizedRow As String = String.Empty
    ''' <summary>
    ''' Id of the nearest element, at or above the last pressed one, whose id starts with the prefix
    ''' from key 61259. It keeps its earlier value when no such element is found.
    ''' </summary>
    Private m_sContextRow As String = String.Empty
    ''' <summary>
    ''' Drag picture for block, image, button and social moves, rendered from
    ''' Document.CreateSelectionImage when a move handle is pressed. If rendering gives Nothing, no
    ''' move is set up.
    ''' </summary>
    Private m_oDragMoveImage As Image
    ''' <summary>
    ''' Tick count of the last left press that reached the first selection group; the selection case
    ''' for key 60292 measures from it.
    ''' </summary>
    Private m_ulSelectionLastClickTime As ULong
    ''' <summary>
    ''' Compared with the difference of AppUtilities.GetTickCount values: a second press on the
    ''' selected element within this many ticks does not start a move.
    ''' </summary>
    Private Const SELECTIONCYCLEMAXTIME As ULong = 500

    ''' <summary>
    ''' Works out what a mouse press in the editor means, trying stages in a fixed order. First come
    ''' ids in the group with the prefix from key 60662, which only set CurrentEditMode or prepare a
    ''' drag. Next come image resize handles (prefix from key 61454), which record the size and
    ''' begin the resize. Then come page parts reported by Document.GetElementKind. Last, a walk
    ''' runs from the pressed element up through its parents, and the first id prefix that matches
    ''' picks the selection for the left or right button. Errors are logged with the stage reached.
    ''' </summary>
    Private Sub HandleElementMouseDown(ByVal tMousePosition As System.Drawing.Point, _
                    ByVal eElement As HtmlElement, ByVal bExtend As Boolean, _
                    ByVal eButton As System.Windows.Forms.MouseButtons)

        ' iStep is raised or set at each stage and appended to the error log text, so a logged
        ' failure shows how far the method got.
        Dim iStep As Int32 = 0
        Try
            ' Without a document there is nothing to hit-test or select.
            If Me.Document Is Nothing Then
                Exit Sub
            End If

            If (Me.m_bFormClosing) Then
                Exit Sub
            End If

            ' Reset first, so a press that matches no handle leaves the mode Invalid rather than
            ' the mode of the previous press.
            CurrentEditMode = StyleModel.EditAction.Invalid

            Dim eClicked As HtmlElement = Nothing
            ' Callers may pass the element directly; without one, the element under tMousePosition
            ' is found by Document.GetElementFromPoint.
            If (eElement Is Nothing) Then
                eClicked = Document.GetElementFromPoint(tMousePosition)
            Else
                eClicked = eElement
            End If

            iStep += 1
            ' A press on an element whose inner HTML starts with the string from key 61037 is
            ' ignored entirely, before any mode or selection changes.
            If (Not (eClicked Is Nothing) AndAlso _
                (Not (eClicked.InnerHtml Is Nothing) AndAlso _
                eClicked.InnerHtml.StartsWith(StringTable.GetString("", 61037)))) Then
                Exit Sub
            End If

            ' Ids in the group with the prefix from key 60662. Select Case True runs only the
            ' first case whose prefix matches, so an id matching two listed prefixes takes the
            ' earlier case. Most cases only set CurrentEditMode. The four move cases also render a
            ' drag picture and remember the element to move. Every path through this group
            ' returns, so none of these presses reaches the selection code.
            If (Not eClicked.Id Is Nothing AndAlso ElementHelper.GetElementId(eClicked).StartsWith(
                StringTable.GetString("", 60662), _
                StringComparison.InvariantCultureIgnoreCase)) Then
                'block
                Select Case True
                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 62528), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.BlockDelete

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 58841), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.BlockEdit

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 58201), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.BlockWidthsDisabled

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 59189), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.BlockWidths

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 60045), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.BlockCopy

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 58942), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.BlockSave

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 59126), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.BlockPasteDisabled

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 59112), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.BlockPaste

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 61805), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.BlockLock

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 63167), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.BlockUnlock

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 58716), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.BlockRowAdd

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 62991), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.BlockRowDel

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 57457), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CellEdit

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 63726), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CellColAdd

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 61236), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CellColDel

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 63699), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CellLMove

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 60938), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CellTMove

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 59586), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CellRMove

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 63196), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CellBMove

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 62571), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CellLJoin

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 60716), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CellTJoin

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 62038), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CellRJoin

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 61458), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CellBJoin

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 58302), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CellSplit

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 60610), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageEdit

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 62598), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ButtonEdit

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 61411), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ButtonDelete

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 62068), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageDelete

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 58318), StringComparison.InvariantCultureIgnoreCase)
                        ' A block cannot be dragged when the document has one block or none.
                        If Document.Blocks.Count <= 1 Then
                            Return
                        End If

                        ' The handle's id, minus its prefix, is the id of the block it moves.
                        Dim sTargetId As String = eClicked.Id.Replace(StringTable.GetString("", 58318), String.Empty)
                        Dim eTarget As HtmlElement = Me.MainBrowser.Document.All(sTargetId)
                        If Not eTarget Is Nothing Then

                            ' The drag picture is rendered from the current selection with an
                            ' empty size and no rotation or flip; a Nothing result ends the press
                            ' with only the Invalid mode set.
                            Me.m_oDragMoveImage = AppUtilities.RenderMenuIcon(Document.CreateSelectionImage(False, New Size(0, 0)), RotateFlipType.RotateNoneFlipNone, New Size(0, 0), Color.Empty, True, 0)
                            If m_oDragMoveImage Is Nothing Then
                                Return

                            End If
                            Me.m_oElmDragMove = eTarget
                            ' The block's index before the move comes from
                            ' Document.Blocks.IndexOfId. It is kept together with the element, the
                            ' BlockDrag mode and LibraryOperation.BlockMove.
                            Me.m_iBlockMoveSourceIndex = Document.Blocks.IndexOfId(eTarget.Id)
                            Me.CurrentEditMode = StyleModel.EditAction.BlockDrag

                            Me.m_eLibraryOperation = LibraryOperation.BlockMove
                        End If

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 61805), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageLock

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 63203), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageUnlock

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 62955), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageSave

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 59558), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ButtonSave

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 57927), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CopyCellContentsDisabled

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 61964), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.CopyCellContents

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 58158), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.PasteCellContentsDisabled

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 63147), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.PasteCellContents

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 63568), StringComparison.InvariantCultureIgnoreCase)
                        ' Same drag setup for an image handle, but without the block-count check
                        ' or a source index.
                        Dim sTargetId As String = eClicked.Id.Replace(StringTable.GetString("", 63568), String.Empty)
                        Dim eTarget As HtmlElement = Me.MainBrowser.Document.All(sTargetId)
                        If Not eTarget Is Nothing Then

                            Me.m_oDragMoveImage = AppUtilities.RenderMenuIcon(Document.CreateSelectionImage(False, New Size(0, 0)), RotateFlipType.RotateNoneFlipNone, New Size(0, 0), Color.Empty, True, 0)
                            If m_oDragMoveImage Is Nothing Then
                                Return

                            End If
                            Me.m_oElmDragMove = eTarget
                            Me.CurrentEditMode = StyleModel.EditAction.ImageMove

                            Me.m_eLibraryOperation = LibraryOperation.ImageMove
                        End If

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 63559), StringComparison.InvariantCultureIgnoreCase)
                        ' Same drag setup for a button handle, recording ButtonMove as both the
                        ' mode and the library operation.
                        Dim sTargetId As String = eClicked.Id.Replace(StringTable.GetString("", 63559), String.Empty)
                        Dim eTarget As HtmlElement = Me.MainBrowser.Document.All(sTargetId)
                        If Not eTarget Is Nothing Then

                            Me.m_oDragMoveImage = AppUtilities.RenderMenuIcon(Document.CreateSelectionImage(False, New Size(0, 0)), RotateFlipType.RotateNoneFlipNone, New Size(0, 0), Color.Empty, True, 0)
                            If m_oDragMoveImage Is Nothing Then
                                Return

                            End If
                            Me.m_oElmDragMove = eTarget
                            Me.CurrentEditMode = StyleModel.EditAction.ButtonMove

                            Me.m_eLibraryOperation = LibraryOperation.ButtonMove
                        End If

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 60006), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.SocialEdit

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 59963), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.SocialDelete

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 63476), StringComparison.InvariantCultureIgnoreCase)
                        ' Social handles need a second step: after the handle prefix is removed,
                        ' the prefix from key 62476 is replaced by the prefix from key 59811 to
                        ' reach the element that moves.
                        Dim sTargetId As String = eClicked.Id.Replace(StringTable.GetString("", 63476), String.Empty)
                        sTargetId = sTargetId.Replace(StringTable.GetString("", 62476), StringTable.GetString("", 59811))

                        Dim eTarget As HtmlElement = Me.MainBrowser.Document.All(sTargetId)
                        If Not eTarget Is Nothing Then

                            Me.m_oDragMoveImage = AppUtilities.RenderMenuIcon(Document.CreateSelectionImage(False, New Size(0, 0)), RotateFlipType.RotateNoneFlipNone, New Size(0, 0), Color.Empty, True, 0)
                            If m_oDragMoveImage Is Nothing Then
                                Return

                            End If
                            Me.m_oElmDragMove = eTarget
                            Me.CurrentEditMode = StyleModel.EditAction.SocialMove

                            Me.m_eLibraryOperation = LibraryOperation.SocialMove
                        End If

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 59761), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.SocialSave

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 60629), StringComparison.InvariantCultureIgnoreCase)
                        ' A crop press counts only when IsOverCropHandle agrees after hit-testing
                        ' the point again; otherwise the mode stays Invalid.
                        If IsOverCropHandle(tMousePosition) Then
                            Me.CurrentEditMode = StyleModel.EditAction.ImageCropMove
                        End If
                End Select
                Return
            End If


            iStep += 1
            ' Image resize handles: eight cases, one per compass direction, each set the matching
            ' ImageResize mode. Then the image is found, its current size is recorded as the
            ' before state, and Document.BeginImageResize takes over with that mode.
            If Not eClicked.Id Is Nothing AndAlso ElementHelper.GetElementId(eClicked).StartsWith(
                StringTable.GetString("", 61454), _
                StringComparison.InvariantCultureIgnoreCase) Then
                'resize
                Dim sImageId As String
                Dim eTarget As HtmlElement
                Select Case True
                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 62645), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageResizeNW

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 58441), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageResizeN

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 58867), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageResizeNE

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 59252), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageResizeE

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 61379), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageResizeSE

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 62222), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageResizeS

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 59329), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageResizeSW

                    Case ElementHelper.GetElementId(eClicked).StartsWith(StringTable.GetString("", 63436), StringComparison.InvariantCultureIgnoreCase)
                        Me.CurrentEditMode = StyleModel.EditAction.ImageResizeW
                End Select


                ' The image id is whatever follows the first 16 characters of the handle's id.
                sImageId = eClicked.Id.Substring(16)
                eTarget = MainBrowser.Document.All(sImageId)
                If Not eTarget Is Nothing Then

                    ' The image id is kept in m_sLastResizedImage, and the image's block entry
                    ' from Document.GetBlockEntry supplies the ImageSize recorded as the before
                    ' state.
                    m_sLastResizedImage = sImageId
                    Dim oImageBlock As HtmlBlock = Me.Document.GetBlockEntry(m_sLastResizedImage)
                    ' When the image's attribute from key 63012 is empty, the history entry gets
                    ' no extra data; otherwise Document.Composits.ImageData goes with it. Joining
                    ' with String.Empty turns a Nothing attribute into an empty string for this
                    ' test.
                    If ((String.Empty & eTarget.GetAttribute(StringTable.GetString("", 63012))) = String.Empty) Then
                        Me.ApplyStyle(
                            StringTable.GetString("", 62907), _
                            HistoryState.ChangeKind.ResizeImage, _
                            CType(oImageBlock.ImageSize, Object), _
                            False, _
                            eTarget.Id, _
                            Nothing, _
                            "", _
                            "", _
                            False,
                            Nothing, _
                            0)
                    Else
                        Me.ApplyStyle(
                            StringTable.GetString("", 62907), _
                             HistoryState.ChangeKind.ResizeImage, _
                             CType(oImageBlock.ImageSize, Object), _
                             False, _
                             eTarget.Id, _
                             Document.Composits.ImageData, _
                             "", _
                             "", _
                             False,
                             Nothing, _
                             0)
                    End If
                    ' The resize starts from the press point with the mode chosen above, and
                    ' handling of this press ends.
                    Document.BeginImageResize(eTarget, tMousePosition, CurrentEditMode)
                    Exit Sub
                End If
            End If

            iStep += 1
            ' A positive ResizePart means the press landed on a page part with its own handling;
            ' zero or less skips this block and goes on to the selection walk.
            Dim eKind As StyleModel.ResizePart = Document.GetElementKind(eClicked)
            If eKind > 0 Then
                Select Case eKind
                    Case StyleModel.ResizePart.NewsletterBody
                        ' Unless setting key 58307 is set, pressing the body asks a question with
                        ' OK and Cancel. The message is three formatted strings, joined by the
                        ' strings from keys 62646 and 63510.
                        If AppUtilities.GetSetting(StringTable.GetString("", 58307), False) = False Then
                            Dim sMessage As String = StringFormatter.Format(StringTable.GetString("", 60394), New String() {})
                            sMessage &= StringTable.GetString("", 62646) & StringFormatter.Format(StringTable.GetString("", 62697), New String() {})
                            sMessage &= StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 62018), New String() {})

                            Dim sTitle As String = StringFormatter.Format(StringTable.GetString("", 60558), New String() {})
                            Dim bIgnoreAllPress = False

                            Me.SetLightboxVisible(True, True, 0UI)
                            Dim result As MsgBoxResult = AppUtilities.ShowMessage(Me, _
                                    sMessage, MsgBoxStyle.Question + MsgBoxStyle.OkCancel, _
                                    sTitle, bIgnoreAllPress)


                            ' The ignore flag from the dialog is saved whatever the answer, so
                            ' once it is set the question is skipped on later presses.
                            If bIgnoreAllPress Then
                                AppUtilities.SaveSetting(StringTable.GetString("", 58307), True)
                            End If

                            ' On OK the lightbox is not hidden here before EditNewsletterStyle
                            ' runs; on any other answer it is hidden at once.
                            If result = MsgBoxResult.Ok Then
                                Me.EditNewsletterStyle()
                            Else
                                Me.SetLightboxVisible(False, True, 0UI)
                            End If
                        End If
                        ' Pressing the body never selects anything, whether or not the question
                        ' was shown.
                        Return

                    Case StyleModel.ResizePart.Column
                        ' Column id, without the prefix from key 57667.
                        m_sLastResizedColumn = eClicked.Id.Replace(StringTable.GetString("", 57667), String.Empty)


                        ' Holding Ctrl records CompositeMode.None instead of the column's own mode
                        ' from Document.GetCompositeMode.
                        If Not My.Computer.Keyboard.CtrlKeyDown Then
                            m_eLastResizedImageType = Document.GetCompositeMode(m_sLastResizedColumn)
                        Else
                            m_eLastResizedImageType = StyleModel.CompositeMode.None
                        End If
                    Case StyleModel.ResizePart.TopMargin
                        ' The before state for a top-margin drag is the current
                        ' Document.TopMargin, with no element id.
                        Me.ApplyStyle(
                            StringTable.GetString("", 63509), _
                            HistoryState.ChangeKind.ResizeTop, _
                            CType(Me.Document.TopMargin, Object), _
                            False, _
                            String.Empty, _
                            Nothing, _
                            "", _
                            "", _
                            False,
                            Nothing, _
                            0)

                    Case StyleModel.ResizePart.Row
                        m_sLastResizedRow = eClicked.Id.Replace(StringTable.GetString("", 59364), String.Empty)
                        ' The cast to mshtml's IHTMLElement gives access to the row's inline
                        ' style.height.
                        Dim oRowElement As IHTMLElement = TryCast( _
                            MainBrowser.Document.GetElementById(m_sLastResizedRow).DomElement, _
                        IHTMLElement)



                        ' The height text becomes a whole number through Val and CInt: "120px"
                        ' gives 120, and an empty height gives 0. That number is the before state
                        ' of the row resize.
                        Me.ApplyStyle(StringTable.GetString("", 61991), HistoryState.ChangeKind.ResizeRow, CType(CInt(Val(oRowElement.style.height)), Object), False, m_sLastResizedRow, Nothing, "", "", False, Nothing, 0)

                End Select


                ' After a page part is handled, only an image block goes on to the selection code
                ' below, after UndoRedo.Refresh; every other kind returns here.
                If Me.Document.GetElementType(eClicked) <> StyleModel.UIElementType.UIElementTypeImageBlock Then
                    Return
                End If
                UndoRedo.Refresh()
            End If

            iStep += 1
            ' The pressed element's id is stored in m_sIdOfClickedElement, and the search below
            ' starts from the element found again by that id.
            m_sIdOfClickedElement = ElementHelper.GetElementId(eClicked)

            Dim eChild = Me.MainBrowser.Document.All(ElementHelper.GetElementId(eClicked))

            ' Climbs from that element towards the root; the first element, itself included, whose
            ' id has the prefix from key 61259 becomes m_sContextRow.
            While (Not (eChild Is Nothing))
                If (Not (eChild.Id Is Nothing) AndAlso ElementHelper.GetElementId(eChild).StartsWith(
                    StringTable.GetString("", 61259), _
                        StringComparison.InvariantCultureIgnoreCase)) Then
                    m_sContextRow = eChild.Id
                    Exit While
                End If
                eChild = eChild.Parent
            End While


            iStep += 1
            ' Main walk: each pass looks at eClicked and then moves to its parent, so the
            ' innermost element with a matching id wins. Elements without an id are passed over. A
            ' button other than left or right ends the method. When the walk runs past the root,
            ' or a text-drag case leaves it, Document.RefreshSelection runs.
            While Not (eClicked Is Nothing)
                iStep = DESIGN_MENU_BORDER
                Dim msId As String = ElementHelper.GetElementId(eClicked)

                If msId.Length <> 0 Then

                    iStep = 11
                    If (eButton = MouseButtons.Left) Then
                        iStep = 12

                        Select Case True

                            ' Eleven prefixes share this case, and the id is first mapped to the
                            ' element to select. Ids with the prefixes from keys 60861 and 58575
                            ' turn into the prefix from key 58975 with the same remainder. Three
                            ' further prefixes are removed from the id.
                            Case msId.StartsWith(
                                    StringTable.GetString("", 58975), _
                                    StringComparison.CurrentCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 60861), _
                                    StringComparison.CurrentCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 58575), _
                                    StringComparison.CurrentCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 58231), _
                                    StringComparison.CurrentCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 61956), _
                                    StringComparison.CurrentCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 60107), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 59811), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 62262), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 58589), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 59312), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 57834), _
                                    StringComparison.InvariantCultureIgnoreCase)
                                iStep = 13
                                Dim sResult As String = String.Empty
                                If (msId.StartsWith(
                                    StringTable.GetString("", 60861), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult = StringTable.GetString("", 58975) & msId.Replace(StringTable.GetString("", 60861), String.Empty)
                                ElseIf (msId.StartsWith(
                                    StringTable.GetString("", 58575), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult = StringTable.GetString("", 58975) & msId.Replace(StringTable.GetString("", 58575), String.Empty)
                                ElseIf (msId.StartsWith(
                                    StringTable.GetString("", 61383), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult = msId.Replace(StringTable.GetString("", 63417), String.Empty)
                                ElseIf (msId.StartsWith(
                                    StringTable.GetString("", 58347), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult = msId.Replace(StringTable.GetString("", 59381), String.Empty)
                                ElseIf (msId.StartsWith(
                                    StringTable.GetString("", 60124), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult = msId.Replace(StringTable.GetString("", 60107), String.Empty)

                                End If

                                If sResult.Length <> 0 Then
                                    msId = sResult
                                End If

                                ' Applied only when the first mapping did nothing: the prefix from
                                ' key 61956 becomes the prefix from key 58231, and two more
                                ' prefixes are removed.
                                iStep = 130
                                Dim sResult2 As String = String.Empty
                                If (sResult.Length = 0) Then
                                    If (msId.StartsWith(
                                        StringTable.GetString("", 61956), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                        sResult2 = StringTable.GetString("", 58231) & msId.Replace(StringTable.GetString("", 61956), String.Empty)
                                    ElseIf (msId.StartsWith(
                                        StringTable.GetString("", 59325), _
                                            StringComparison.CurrentCultureIgnoreCase)) Then
                                        sResult2 = msId.Replace(StringTable.GetString("", 60107), String.Empty)
                                    ElseIf (msId.StartsWith(
                                        StringTable.GetString("", 62343), _
                                            StringComparison.CurrentCultureIgnoreCase)) Then
                                        sResult2 = msId.Replace(StringTable.GetString("", 59381), String.Empty)
                                    End If

                                    If sResult2.Length <> 0 Then
                                        msId = sResult2
                                    End If
                                End If

                                iStep = 131
                                ' If neither mapping applied, the id of the first selectable
                                ' descendant from FindSelectableChild is used. Without such a
                                ' descendant, the prefix from key 58048 or from key 57834 is
                                ' stripped; otherwise msId stays as it was.
                                If (sResult.Length = 0 AndAlso _
                                    sResult2.Length = 0) Then
                                    'not selected, look for children
                                    Dim sSelectedId As String = String.Empty
                                    Dim eSelected As HtmlElement = Me.FindSelectableChild(eClicked)
                                    If (Not (eSelected Is Nothing)) Then
                                        sSelectedId = eSelected.Id
                                    ElseIf msId.StartsWith(
                                            StringTable.GetString("", 58048), _
                                                StringComparison.CurrentCultureIgnoreCase) Then
                                        sSelectedId = msId.Replace(StringTable.GetString("", 58048), String.Empty)
                                    ElseIf msId.StartsWith(
                                            StringTable.GetString("", 57834),
                                                StringComparison.CurrentCultureIgnoreCase) Then
                                        sSelectedId = msId.Replace(StringTable.GetString("", 57834), String.Empty)
                                    End If

                                    If sSelectedId.Length <> 0 Then
                                        msId = sSelectedId

                                    End If
                                End If


                                iStep = 132
                                ' Document.GetTargetElement and GetParentElement give the other
                                ' two levels of the selection cycle below.
                                Dim eTarget As HtmlElement = Me.Document.GetTargetElement(msId)
                                Dim eParent As HtmlElement = Me.Document.GetParentElement(msId)

                                iStep = 133
                                Dim ulSelectionClickOffset As ULong = AppUtilities.GetTickCount - m_ulSelectionLastClickTime
                                ' The press time is stored only here; the selection case for key
                                ' 60292 measures the gap between presses from it.
                                Me.m_ulSelectionLastClickTime = AppUtilities.GetTickCount()

                                iStep = 133
                                If (msId.StartsWith(StringTable.GetString("", 58975))) Then
                                    Me.Document.SelectedElementId.StartsWith(StringTable.GetString("", 58975))
                                End If

                                iStep = 134

                                If Document Is Nothing Then Return

                                ' Repeated presses cycle the selection. A press on the selected
                                ' element selects its parent. A press while that parent is
                                ' selected selects the target and starts a move. Any other press
                                ' selects the element, puts the caret at the point and refreshes
                                ' the format controls. For an element X: the first press selects
                                ' X, the second selects X's parent, and the third selects X's
                                ' target and starts moving it.
                                If Me.Document.SelectedElementId = msId Then


                                    iStep = 135
                                    Me.Document.SelectElement(eParent, bExtend, False)
                                    Return
                                ElseIf Me.Document.SelectedElementId = eParent.Id Then

                                    iStep = 136
                                    Me.Document.SelectElement(eTarget, bExtend, False)
                                    Me.Document.StartMove(tMousePosition)
                                    Return
                                Else
                                    iStep = 137
                                    ' Looked up again by the mapped id, which can differ from the
                                    ' id of the element that was pressed.
                                    eClicked = Me.MainBrowser.Document.All(msId)
                                    iStep = 138
                                    Me.Document.SelectElement(eClicked, False, False)
                                    iStep = 139
                                    Me.Document.SetCaretFromPoint(tMousePosition)
                                    Me.RefreshFormatControls()
                                End If
                                ' While the button is still held, the press point becomes the
                                ' image rectangle's start position and bStartOk is cleared.
                                If (Me.m_bMouseIsDown) Then
                                    Me.m_tImageRectInfo.tImageRectInitPosition = tMousePosition
                                    Me.m_tImageRectInfo.bStartOk = False
                                End If


                                Exit Sub

                            'SELECTION
                            Case msId.StartsWith(
                                    StringTable.GetString("", 60292), _
                                    StringComparison.CurrentCultureIgnoreCase)
                                ' Prefix from key 60292. A press on an unselected element selects
                                ' it. A press on the already selected element starts a move of its
                                ' target only when more than SELECTIONCYCLEMAXTIME ticks have
                                ' passed since the time stored in the first group. With a stored
                                ' time of 10000, a press at 10700 (gap 700) starts the move. A
                                ' press at 10300 (gap 300) takes Exit Select, which skips the
                                ' Return, and the walk goes on to the parent.
                                iStep = 14
                                If (Me.Document.SelectedElementId <> msId) Then
                                    Me.Document.SelectElement(eClicked, bExtend, False)
                                Else

                                    Dim ulSelectionClickOffset As ULong = AppUtilities.GetTickCount - m_ulSelectionLastClickTime

                                    If ulSelectionClickOffset > SELECTIONCYCLEMAXTIME Then

                                        Dim ehTarget As HtmlElement = Me.Document.GetTargetElement(msId)
                                        Me.Document.SelectElement(ehTarget, bExtend, False)
                                        Me.Document.StartMove(tMousePosition)
                                        Exit Sub
                                    Else
                                        Exit Select
                                    End If

                                End If
                                Return

                            Case msId.StartsWith(
                                StringTable.GetString("", 62061), _
                                    StringComparison.CurrentCultureIgnoreCase)
                                ' Prefix from key 62061: the element is selected and a move starts
                                ' at once, with no timing check.
                                iStep = WM_PAINT
                                Me.Document.SelectElement(eClicked, bExtend, False)
                                Me.Document.StartMove(tMousePosition)
                                Return

                            Case msId.StartsWith(
                                StringTable.GetString("", 60422), _
                                    StringComparison.CurrentCultureIgnoreCase)
                                iStep = 16
                                ' Prefix from key 60422 prepares a possible text drag. The screen
                                ' and client points go into TextDragTimer.Tag, turning the timer
                                ' off and on restarts its interval, and m_oElmDragMove remembers
                                ' the element. Leaving the walk then leads to
                                ' Document.RefreshSelection.
                                Me.TextDragTimer.Tag = New DragStartInfo() With {.ScreenMousePosition = Windows.Forms.Cursor.Position, _
                                                            .ClientMousePosition = tMousePosition, _
                                                            .SelectionRange = Point.Empty}
                                Me.TextDragTimer.Enabled = False
                                Me.TextDragTimer.Enabled = True
                                Me.m_bTextDragStart = False
                                Me.m_oElmDragMove = eClicked
                                Exit While

                        End Select

                    ElseIf (eButton = MouseButtons.Right) Then


                        iStep = 17

                        Select Case True

                            ' Right button with the same eleven prefixes. Here the mappings look
                            ' up the element to select directly, and ids with the prefixes from
                            ' keys 58975 and 61956 map to themselves. The current selection is
                            ' kept when the pressed element, its parent or its target is already
                            ' selected; otherwise the element is selected and the format controls
                            ' are refreshed.
                            Case msId.StartsWith(
                                    StringTable.GetString("", 58975), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 60861), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 58575), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 58231), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 61956), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 60107), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 59811), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 62262), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 58589), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 59312), _
                                    StringComparison.InvariantCultureIgnoreCase), _
                                 msId.StartsWith(
                                    StringTable.GetString("", 57834), _
                                    StringComparison.InvariantCultureIgnoreCase)
                                iStep = 18
                                Dim sResult As String = String.Empty
                                If (msId.StartsWith(
                                    StringTable.GetString("", 58975), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult = msId
                                ElseIf (msId.StartsWith(
                                    StringTable.GetString("", 60861), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult = StringTable.GetString("", 58975) & msId.Replace(StringTable.GetString("", 60861), String.Empty)
                                ElseIf (msId.StartsWith(
                                    StringTable.GetString("", 58575), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult = StringTable.GetString("", 58975) & msId.Replace(StringTable.GetString("", 58575), String.Empty)
                                ElseIf (msId.StartsWith(
                                    StringTable.GetString("", 61383), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult = msId.Replace(StringTable.GetString("", 63417), String.Empty)
                                ElseIf (msId.StartsWith(
                                    StringTable.GetString("", 58347), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult = msId.Replace(StringTable.GetString("", 59381), String.Empty)
                                ElseIf (msId.StartsWith(
                                    StringTable.GetString("", 60124), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult = msId.Replace(StringTable.GetString("", 60107), String.Empty)

                                End If

                                If sResult.Length <> 0 Then
                                    eClicked = Me.MainBrowser.Document.All(sResult)
                                End If

                                Dim sResult2 As String = String.Empty
                                If (msId.StartsWith(
                                    StringTable.GetString("", 61956), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult2 = msId
                                ElseIf (msId.StartsWith(
                                    StringTable.GetString("", 59325), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult2 = msId.Replace(StringTable.GetString("", 60107), String.Empty)
                                ElseIf (msId.StartsWith(
                                    StringTable.GetString("", 62343), _
                                        StringComparison.CurrentCultureIgnoreCase)) Then
                                    sResult2 = msId.Replace(StringTable.GetString("", 59381), String.Empty)
                                End If

                                If sResult2.Length <> 0 Then
                                    eClicked = Me.MainBrowser.Document.All(sResult2)
                                End If

                                ' With no mapping applied, the same child search and prefix
                                ' stripping as for the left button pick the element.
                                If (sResult.Length = 0 AndAlso _
                                    sResult2.Length = 0) Then
                                    'not selected, look for children
                                    Dim sSelectedId As String = String.Empty
                                    Dim eSelected As HtmlElement = Me.FindSelectableChild(eClicked)
                                    If (Not (eSelected Is Nothing)) Then
                                        sSelectedId = eSelected.Id
                                    ElseIf msId.StartsWith(
                                            StringTable.GetString("", 58048), _
                                                StringComparison.CurrentCultureIgnoreCase) Then
                                        sSelectedId = msId.Replace(StringTable.GetString("", 58048), String.Empty)
                                    ElseIf msId.StartsWith(
                                            StringTable.GetString("", 57834),
                                                StringComparison.CurrentCultureIgnoreCase) Then
                                        sSelectedId = msId.Replace(StringTable.GetString("", 57834), String.Empty)
                                    End If

                                    If sSelectedId.Length <> 0 Then
                                        eClicked = Me.MainBrowser.Document.All(sSelectedId)
                                    End If
                                End If

                                If eClicked Is Nothing Then
                                    Exit Select
                                End If

                                ' Keeping the selection on a right press means the three checks
                                ' below compare the element, its parent and its target with
                                ' Document.SelectedElementId.
                                If (ElementHelper.GetElementId(eClicked) = Me.Document.SelectedElementId) Then
                                    Return
                                End If

                                If Me.Document.GetParentElement(ElementHelper.GetElementId(eClicked)).Id = Me.Document.SelectedElementId Then
                                    Return
                                End If

                                If Me.Document.GetTargetElement(ElementHelper.GetElementId(eClicked)).Id = Me.Document.SelectedElementId Then
                                    Return
                                End If

                                Me.Document.SelectElement(eClicked, False, False)
                                Me.RefreshFormatControls()
                                Return

                            'SELECTION
                            Case msId.StartsWith(
                                    StringTable.GetString("", 60292), _
                                    StringComparison.InvariantCultureIgnoreCase)
                                ' A right press with the prefix from key 60292 keeps the selection
                                ' when the element or its target is selected; unlike the left
                                ' button, no timing is involved.
                                iStep = 19


                                If (msId = Me.Document.SelectedElementId) Then Return
                                If (Me.Document.GetTargetElement(msId).Id = Me.Document.SelectedElementId) Then Return
                                Me.Document.SelectElement(eClicked, False, False)
                                Return

                            ' Prefix from key 62052: selects and starts a move unless the element
                            ' is already selected.
                            Case msId.StartsWith(
                                    StringTable.GetString("", 62052), _
                                    StringComparison.InvariantCultureIgnoreCase)
                                iStep = 19
                                If (msId = Me.Document.SelectedElementId) Then Return

                                Me.Document.SelectElement(eClicked, bExtend, False)

                                Me.Document.StartMove(tMousePosition)
                                Return

                            ' A right press on the text-drag prefix only ends the walk, leading to
                            ' Document.RefreshSelection.
                            Case msId.StartsWith(
                                StringTable.GetString("", 60422), _
                                    StringComparison.InvariantCultureIgnoreCase)
                                iStep = 20
                                Exit While

                        End Select

                    Else
                        ' Presses with the middle or any other button change nothing.
                        Return
                    End If
                End If

                iStep = 21
                ' No case matched for this element (or Exit Select was taken), so the walk tries
                ' its parent.
                eClicked = eClicked.Parent
            End While


            ' Reached only when the walk runs past the root or a text-drag case leaves it.
            Me.Document.RefreshSelection()
        Catch ex As Exception
            ' The log detail is the string from key 58206 followed by the current iStep value.
            AppUtilities.LogError(ex, StringTable.GetString("", 58798), StringTable.GetString("", 58206) & iStep, False)
        End Try
    End Sub



    ''' <summary>
    ''' The first element inside eParent that the editor selects: a cell, image, button or social bar.
    ''' </summary>
    Private Function FindSelectableChild(ByVal eParent As HtmlElement) As HtmlElement
        If eParent Is Nothing Then Return Nothing
        ' eParent.All holds every descendant in document order, not only direct children, so the
        ' first match may be nested several levels down.
        For Each eChild As HtmlElement In eParent.All
            Dim sId As String = ElementHelper.GetElementId(eChild)
            ' Each prefix is an id constant followed by EMS_UNIQ_SUFFIX; the first descendant
            ' matching any of the four is returned.
            If sId.StartsWith(EMS_BLOCK_CELL_ID & EMS_UNIQ_SUFFIX) OrElse sId.StartsWith(EMS_IMAGE_ID & EMS_UNIQ_SUFFIX) OrElse
               sId.StartsWith(EMS_BUTTON_ID & EMS_UNIQ_SUFFIX) OrElse sId.StartsWith(EMS_SOCIAL_ROW_ID & EMS_UNIQ_SUFFIX) Then
                Return eChild
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>Whether tPoint lies on an image's crop handle: the page element there has the crop handle's id.</summary>
    Private Function IsOverCropHandle(ByVal tPoint As System.Drawing.Point) As Boolean
        Dim eHandle As HtmlElement = Document.GetElementFromPoint(tPoint)
        ' When nothing is under the point, or the element there has no id, the point is not on a
        ' crop handle.
        If eHandle Is Nothing OrElse eHandle.Id Is Nothing Then Return False
        Return ElementHelper.GetElementId(eHandle).StartsWith(StringTable.GetString("", 60629), StringComparison.InvariantCultureIgnoreCase)
    End Function

End Class
