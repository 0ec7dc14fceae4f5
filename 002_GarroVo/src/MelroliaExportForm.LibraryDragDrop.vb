#Region " Using Directives "

Imports System.IO
Imports System.Threading

#End Region

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Selects the branch both drop handlers take. The move kinds (ButtonMove, ImageMove, TextMove,
    ''' SocialMove) drive HandleLibraryMoveDrop, and the insert kinds (Text, Image, Button, Social)
    ''' drive HandleLibraryInsertDrop. Any other value makes the handler leave before it writes
    ''' history or changes the document.
    ''' </summary>
    Private m_eLibraryOperation As LibraryOperation
    ''' <summary>
    ''' Element being dragged inside the document during a move. It must be set and have a non-blank
    ''' Id, or the move drop does nothing. Its Id is also used to look up the source history block.
    ''' </summary>
    Private m_oElmDragMove As HtmlElement
    ''' <summary>
    ''' Describes where the drop landed. An empty CellId means there is no target, and both handlers
    ''' leave at once.
    ''' </summary>
    Private m_tLibraryDragInfo As LibraryDragInfo
    ''' <summary>
    ''' CellId names the target block, which is used for history lookups, width measurement and
    ''' insertion. ElementId and Position are passed unchanged to
    ''' ContentBased_InsertLibraryOrElement to place the new content relative to an element in that
    ''' block.
    ''' </summary>
    Private Structure LibraryDragInfo
        Dim CellId As String
        Dim ElementId As String
        Dim Position As StyleModel.DragElement.DropPosition
    End Structure

    ''' <summary>
    ''' Debounce timer. RestartLibraryTimer pushes the tick back on every call, and the tick handler
    ''' stops the timer, so a burst of calls gives one caret refresh.
    ''' </summary>
    Private WithEvents LibraryTimer As System.Windows.Forms.Timer

#Region "Drag And Drop from Library"

    ''' <summary>
    ''' Moves an existing element to the drop target. It works out the markup to reinsert, waits for
    ''' the async save job, records a before-state, deletes the source unless Ctrl is held, inserts
    ''' at the target, repairs the new block by kind, records an after-state, then applies the
    ''' body-width decision. Any exception calls UndoRecent and reports the error.
    ''' </summary>
    Private Sub HandleLibraryMoveDrop()
        ' Tells the catch block whether a wait cursor has to be cleared.
        Dim bCursorWaiting As Boolean = False
        Try
            ' These four guards must run in this order, because the last one dereferences Id. Exit
            ' Try skips to the Finally block, which still hides the lightbox.
            If m_tLibraryDragInfo.CellId = String.Empty Then Exit Try
            If m_oElmDragMove Is Nothing Then Exit Try
            If m_oElmDragMove.Id Is Nothing Then Exit Try
            If m_oElmDragMove.Id.Trim = String.Empty Then Exit Try

            Dim m_oElmDragged As HtmlElement = Nothing
            Dim sHistText As String = String.Empty

            Dim iOldImageWidth As Single = 0.0F
            Dim iImageRdsOld As Integer = 0
            Dim sImageVirtualHTML As String = String.Empty

            ' Fills three values by operation: m_oElmDragged (the element whose markup is copied),
            ' sImageVirtualHTML (the markup to reinsert) and sHistText (the history label suffix).
            ' An unknown operation leaves the Try block.
            Select Case m_eLibraryOperation
                Case LibraryOperation.ButtonMove
                    ' The button is resolved through GetTargetElement, and its outer HTML is
                    ' reinserted unchanged.
                    m_oElmDragged = GetTargetElement(m_oElmDragMove)
                    If m_oElmDragged Is Nothing Then Exit Try
                    sHistText = StringTable.GetString("", 63202)
                    sImageVirtualHTML = m_oElmDragged.OuterHtml


                Case LibraryOperation.ImageMove
                    ' The element found here is both the fallback markup source and the cell
                    ' argument for GetImageCellWidth.
                    m_oElmDragged = FindAlternateStyleElement(m_oElmDragMove, True)
                    If m_oElmDragged Is Nothing Then Exit Try
                    ' Val of a missing attribute is 0, because GetAttribute yields an empty
                    ' string. So both an absent value and a zero value take this path. Here the
                    ' markup is rebuilt through ElementContent, with an alignment derived from the
                    ' old cell width.
                    If Val(String.Empty & m_oElmDragMove.GetAttribute(StringTable.GetString("", 58878))) = 0 Then
                        ' A non-zero iOldImageWidth later selects the data-only re-edit of the new
                        ' block instead of the style-rebuild path.
                        iOldImageWidth = Document.GetImageCellWidth(m_oElmDragged, m_oElmDragMove)

                        Dim oLinkElmPrev As HtmlElement = FindStyleElement(m_oElmDragMove, True)
                        Dim oLinkElmNext As HtmlElement = FindStyleElement(m_oElmDragMove, False)
                        ' The markup is rebuilt only when both neighbouring style elements exist.
                        ' Otherwise sImageVirtualHTML stays empty, and the outer-HTML fallback
                        ' below applies.
                        If oLinkElmPrev IsNot Nothing AndAlso oLinkElmNext IsNot Nothing Then
                            Dim oInfo As New ElementContent(m_oElmDragMove, oLinkElmPrev, oLinkElmNext, Document.ImagePath)
                            If oInfo IsNot Nothing Then
                                oInfo.Layout.ImageLeftAlign = ElementHelper.GetInfluenced_StartAlignDirectionByImagePosition(iOldImageWidth)
                                sImageVirtualHTML = oInfo.ImageOutput
                                ' Kept as an integer for the later ContentBasedImage_Edit_OnlyData
                                ' call. Non-numeric text gives 0 through Val.
                                iImageRdsOld = CInt(Val(m_oElmDragMove.GetAttribute(StringTable.GetString("", 59936))))
                            End If
                        End If
                    End If
                    If sImageVirtualHTML = String.Empty Then
                        sImageVirtualHTML = m_oElmDragged.OuterHtml
                    End If
                    sHistText = StringTable.GetString("", 57973)

                Case LibraryOperation.TextMove
                    ' A text move reinserts the dragged element itself, with no lookup.
                    m_oElmDragged = m_oElmDragMove
                    If m_oElmDragged Is Nothing Then Exit Try
                    sImageVirtualHTML = m_oElmDragged.OuterHtml
                    sHistText = StringTable.GetString("", 59519)


                Case LibraryOperation.SocialMove
                    ' Walks up to the enclosing social bar, so a drag that starts on an inner icon
                    ' still moves the whole bar. No bar found means nothing moves.
                    m_oElmDragged = ElementContainerBySocialId(m_oElmDragMove)
                    If m_oElmDragged Is Nothing Then Exit Try
                    sImageVirtualHTML = m_oElmDragged.OuterHtml
                    sHistText = StringTable.GetString("", 61696)

                Case Else
                    Exit Try
            End Select

            ' No markup means nothing to insert. Leaving here happens before any history entry is
            ' written.
            If sImageVirtualHTML = String.Empty Then Exit Try

            ' Blocks until the async save job reports Finished or a later status. This relies on
            ' the order of the JobStatus values. DoEvents keeps the message queue running, and the
            ' loop polls every 100 ms. An abort request or an Error status throws, which routes to
            ' the catch block's UndoRecent and error report.
            Do Until m_oAsyncSave.HTMLCIDStatus >= AsyncSaveJob.JobStatus.Finished
                My.Application.DoEvents()
                If m_bAbortAsyncWait OrElse m_oAsyncSave.HTMLCIDStatus = AsyncSaveJob.JobStatus.Error Then
                    Throw New Exception(StringFormatter.Format(StringTable.GetString("", 57739), New String() {}))
                End If
                Thread.Sleep(100)
            Loop

            ' The label prefix depends on Ctrl. Each state uses a different string-table prefix
            ' with the same suffix.
            Dim sLabel As String = String.Concat(StringTable.GetString("", 63095), sHistText)

            ' Ctrl is read at drop time. With Ctrl down the source is not deleted, so the target
            ' receives a copy. Without it, the source is removed before insertion.
            Dim bReplaceTargetBlockWithSourceBlock As Boolean = My.Computer.Keyboard.CtrlKeyDown
            If Not bReplaceTargetBlockWithSourceBlock Then sLabel = String.Concat(StringTable.GetString("", 63188), sHistText)

            ' Resolves the history blocks that hold the source and the target. Comparing their Ids
            ' decides whether one block or two blocks are recorded.
            Dim oSourceIdHistoryInfo As HtmlBlock = Document.ElementInfo_FromElement(m_oElmDragMove.Id)
            Dim oTargetIdHistoryInfo As HtmlBlock = Document.ElementInfo_FromElement(m_tLibraryDragInfo.CellId)

            ' Saved because oSourceIdHistoryInfo is fetched again by this Id after the edit.
            Dim sSourceBlockId As String = oSourceIdHistoryInfo.Id

            ' Before-state snapshot, passed False here and True after insertion, so the two calls
            ' bracket the edit. When source and target share a block, one block is recorded.
            ' Otherwise the target Id and group are added so both blocks are captured.
            If oSourceIdHistoryInfo.Id = oTargetIdHistoryInfo.Id Then
                ApplyStyle(sLabel, HistoryState.ChangeKind.ElementMove,
                           m_oAsyncSave.HTMLCID.ProcessedHTML,
                           False,
                           oSourceIdHistoryInfo.Id,
                           m_oAsyncSave.HTMLCID.HTMLCID_ProcessBytes,
                           "", "", False, Nothing, 0)
            Else
                ApplyStyle(sLabel, HistoryState.ChangeKind.ElementMove,
                           m_oAsyncSave.HTMLCID.ProcessedHTML,
                           False,
                           oSourceIdHistoryInfo.Id,
                           m_oAsyncSave.HTMLCID.HTMLCID_ProcessBytes,
                           oTargetIdHistoryInfo.Id, "", False, oTargetIdHistoryInfo.Group, 0)
            End If

            ' Starts empty. If it is non-empty after the image delete call, the Composits entry
            ' with that key is removed once the new block exists.
            Dim sReplaceTargetCellId As String = String.Empty

            ' Without Ctrl, each kind removes its source through its own delete call. The social
            ' bar is fetched again by Id from the live browser document before it is deleted.
            If Not bReplaceTargetBlockWithSourceBlock Then
                Select Case m_eLibraryOperation
                    Case LibraryOperation.ButtonMove
                        Document.CommandButton_Delete(m_oElmDragMove)
                    Case LibraryOperation.ImageMove
                        Document.ContentBasedImage_Edit_FrameAndData(m_oElmDragMove, False, sReplaceTargetCellId)
                    Case LibraryOperation.TextMove
                        Document.ContentBasedText_Delete(m_oElmDragMove.Id)
                    Case LibraryOperation.SocialMove
                        m_oElmDragged = MainBrowser.Document.All(m_oElmDragged.Id)
                        Document.SocialImages_Delete(m_oElmDragged)
                End Select

                sLabel = String.Concat(StringTable.GetString("", 63188), sHistText)
            End If

            ' Image data bytes and the target width feed the insert call and the later data-only
            ' edit. The bytes come from Composits, keyed by an attribute on the dragged image. If
            ' that attribute is empty, the bytes stay Nothing.
            Dim aHistoryImageDataBytes() As Byte = Nothing
            Dim iHistoryWidth As Int32 = 0
            If m_eLibraryOperation = LibraryOperation.ImageMove Then

                Dim sRDS As String = m_oElmDragMove.GetAttribute(StringTable.GetString("", 63012))

                If sRDS.Length <> 0 Then
                    aHistoryImageDataBytes = Document.Composits(sRDS).JS_ImageDataBytes
                End If

                ' Usable width is the target's client width minus its inline left and right
                ' padding. Val reads the leading number, so "10px" counts as 10. A 300 px cell
                ' with 10px on each side gives 280. Empty padding counts as 0.
                Dim oTargetDiv As HtmlElement = Document.ElementImageLink(m_tLibraryDragInfo.CellId)
                Dim oSourceRect As Rectangle = oTargetDiv.ClientRectangle
                Dim oIEElement As mshtml.IHTMLElement = TryCast(oTargetDiv.DomElement, mshtml.IHTMLElement)
                If oIEElement IsNot Nothing AndAlso oIEElement.style IsNot Nothing Then
                    Dim iPadHoriz As Integer = CInt(Val(oIEElement.style.paddingLeft) + Val(oIEElement.style.paddingRight))
                    oSourceRect.Width -= iPadHoriz
                End If

                iHistoryWidth = oSourceRect.Width
            End If

            ' Model version taken before the insert. ResolveWidthChange uses it after the edit,
            ' together with AutoUpdate, to choose the body-width action.
            Dim iRevisionStatus As Integer = Document.ModelVersion
            ' Returns the new block's Id. An empty Id sends control to the branch that calls
            ' UndoRecent.
            Dim sNewBlockId As String = Document.ContentBased_InsertLibraryOrElement(sImageVirtualHTML, m_tLibraryDragInfo.CellId, m_tLibraryDragInfo.ElementId, m_tLibraryDragInfo.Position, m_eLibraryOperation,
                                                                               aHistoryImageDataBytes)

            If sNewBlockId.Length <> 0 Then
                ' After navigation is reset, DoEvents lets the browser process pending messages
                ' before the new element is looked up by Id.
                ResetBlockNavigation()
                My.Application.DoEvents()

                Dim bHasImageBlock As Boolean = False

                Select Case m_eLibraryOperation
                    Case LibraryOperation.ImageMove
                        ' If an old width was recorded, only the image data is re-edited, using
                        ' the saved attribute value and the target width. Otherwise an inline
                        ' style attribute is removed from the new element, and an ElementContent
                        ' built from its neighbours is passed to ContentBasedImage_Move_Bck.
                        If iOldImageWidth <> 0.0F Then
                            Document.ContentBasedImage_Edit_OnlyData(sNewBlockId, iImageRdsOld, iHistoryWidth,
                                                               True)
                        Else
                            Dim oNewImgElement As HtmlElement = MainBrowser.Document.GetElementById(sNewBlockId)
                            If oNewImgElement IsNot Nothing Then
                                Dim oMsHtmlElement As mshtml.IHTMLElement = TryCast(oNewImgElement.DomElement, mshtml.IHTMLElement)
                                If oMsHtmlElement IsNot Nothing Then

                                    oMsHtmlElement.style.removeAttribute(StringTable.GetString("", 60427), 1)

                                    Dim oLinkElmPrev As HtmlElement = FindStyleElement(oNewImgElement, True)
                                    Dim oLinkElmNext As HtmlElement = FindStyleElement(oNewImgElement, False)

                                    Dim oInfo As New ElementContent(oNewImgElement, oLinkElmPrev, oLinkElmNext, Document.ImagePath)

                                    Document.ContentBasedImage_Move_Bck(oNewImgElement, oInfo, False)
                                End If
                            End If
                        End If

                        ' Image and button moves set this flag, which triggers a second
                        ' ResetBlockNavigation after their rebuilds.
                        bHasImageBlock = True
                        If sReplaceTargetCellId <> String.Empty Then
                            Document.Composits.Remove(sReplaceTargetCellId)
                        End If
                    Case LibraryOperation.ButtonMove
                        Document.CommandButtonRebuild()
                        bHasImageBlock = True
                End Select

                ' Image, button and social moves queue the new block for the next tab selection.
                ' Text uses the selection range from TextDragTimer's tag when it holds a
                ' DragStartInfo, else Point.Empty.
                Select Case m_eLibraryOperation
                    Case LibraryOperation.ImageMove, LibraryOperation.ButtonMove, LibraryOperation.SocialMove
                        m_sNextTabSelection = sNewBlockId
                    Case LibraryOperation.TextMove
                        Dim pRange As Point = Point.Empty
                        If TypeOf TextDragTimer.Tag Is DragStartInfo Then
                            pRange = CType(TextDragTimer.Tag, DragStartInfo).SelectionRange
                        End If
                        Document.ContentBasedText_OmitRebuildSrcBlock(sNewBlockId, pRange)
                End Select

                If bHasImageBlock Then
                    ResetBlockNavigation()
                End If

                ' Both blocks are fetched again because the edit changed them. The source is found
                ' by the Id saved before deletion.
                oSourceIdHistoryInfo = Document.ElementInfo_FromElement(sSourceBlockId)
                oTargetIdHistoryInfo = Document.ElementInfo_FromElement(m_tLibraryDragInfo.CellId)

                ' Image bytes go into the after-state only when MergeSimilarImages is set.
                ' Otherwise Nothing is recorded.
                Dim aHistoryReplaceTargetBytes() As Byte = Nothing
                If m_oAsyncSave.HTMLCID.MergeSimilarImages Then
                    aHistoryReplaceTargetBytes = Document.Composits.JS_ImageDataBytes
                End If

                If oSourceIdHistoryInfo.Id = oTargetIdHistoryInfo.Id Then
                    ApplyStyle(sLabel, HistoryState.ChangeKind.ElementMove,
                               oSourceIdHistoryInfo.Group,
                               True,
                               oSourceIdHistoryInfo.Id,
                               aHistoryReplaceTargetBytes,
                               "", "", False, Nothing, 0)
                Else
                    ApplyStyle(sLabel, HistoryState.ChangeKind.ElementMove,
                               oSourceIdHistoryInfo.Group,
                               True,
                               oSourceIdHistoryInfo.Id,
                               aHistoryReplaceTargetBytes,
                               oTargetIdHistoryInfo.Id, "", False, oTargetIdHistoryInfo.Group, 0)
                End If


                ' Unnecessary and AdaptNewsletterOnly end the handler. Undo reverts through
                ' UndoRedo.Undo, refreshes the buttons and exits; Finally still runs.
                ' AdaptNewsletterAndImages brackets the composite-image recreation with a
                ' before-state and an after-state, and only when the silent size and resolution
                ' check passes. Otherwise it calls UndoRecent.
                Select Case ResolveWidthChange(iRevisionStatus, m_oAsyncSave.HTMLCID.AutoUpdate)
                    Case BodyWidthAction.Unnecessary : Exit Try
                    Case BodyWidthAction.AdaptNewsletterOnly : Exit Try
                    Case BodyWidthAction.Undo
                        UndoRedo.Undo()
                        UpdateUndoRedoButtons()
                        Exit Sub
                    Case BodyWidthAction.AdaptNewsletterAndImages

                        ' Whole-document snapshot taken before the image files are recreated. It
                        ' is paired with the True call after them.
                        ApplyStyle(StringTable.GetString("", 60489), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)
                        If m_oAsyncSave.HTMLCID.AllImageSizeOrResolutionChecks_Silent(Me) Then

                            Document.CompositeImages_CreateFiles(True)
                            ApplyStyle(StringTable.GetString("", 60489), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                        Else
                            UndoRedo.UndoRecent()
                        End If

                End Select
            Else
                UndoRedo.UndoRecent()
            End If

        Catch oEx As Exception
            ' Every failure calls UndoRecent, logs the error and shows a critical message unless
            ' messages are suppressed. It then clears the wait cursor if one was set.
            UndoRedo.UndoRecent()

            Dim sAddInfo As String = String.Empty
            AppUtilities.LogError(oEx, StringTable.GetString("", 60310), sAddInfo, False)

            If AppUtilities.NeverShowAgain = False Then
                Me.ShowMessageBox(oEx.Message, AppUtilities.MessageSeverity.Critical, True)
            End If

            If bCursorWaiting Then Me.CursorWaiting_Leave(IntPtr.Zero)
        Finally
            ' Runs on every exit path, including Exit Sub and Exit Try, so the lightbox is always
            ' hidden.
            SetLightboxVisible(False, True, 0UI)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a new item from a library panel at the drop target. The markup comes from a
    ''' special-id generator or from a saved library item read off disk. The rest mirrors the move
    ''' drop: wait for the save job, record before-state, insert, fix up, record after-state, then
    ''' handle the body-width decision. Failures call UndoRecent and are reported.
    ''' </summary>
    Private Sub HandleLibraryInsertDrop()
        Dim bCursorWaiting As Boolean = False
        Try

            Dim bIsNonTextBlock As Boolean = False
            ' Text is accepted with bIsNonTextBlock False, while Image, Button and Social set it
            ' True. The flag decides where focus goes after insertion. Any other operation leaves.
            Select Case m_eLibraryOperation
                Case LibraryOperation.Text
                Case LibraryOperation.Image, LibraryOperation.Button, LibraryOperation.Social
                    bIsNonTextBlock = True
                Case Else : Exit Try
            End Select

            ' Zero means no library item is selected. Nothing has been recorded yet, so leaving is
            ' harmless.
            If m_iInsertLibraryId = 0 Then Exit Sub
            If m_tLibraryDragInfo.CellId = String.Empty Then Exit Sub

            Dim oDataSet As DataSet = Nothing
            Dim sFilePath As String = String.Empty
            ' Picks the dataset and folder for the library kind. Only the saved-item branch uses
            ' them.
            Select Case m_eLibraryOperation
                Case LibraryOperation.Text
                    oDataSet = AppUtilities.glb_TextData
                    sFilePath = AppUtilities.TextLibraryPath
                Case LibraryOperation.Image
                    oDataSet = AppUtilities.glb_ImageData
                    sFilePath = AppUtilities.ImageLibraryPath
                Case LibraryOperation.Button
                    oDataSet = AppUtilities.glb_ButtonData
                    sFilePath = AppUtilities.ButtonLibraryPath
                Case LibraryOperation.Social
                    oDataSet = AppUtilities.glb_SocialData
                    sFilePath = AppUtilities.SocialLibraryPath
            End Select

            Dim iNewWidth As Integer = 0

            ' Image width is measured as in the move drop and clamped to at least 8, so a 6 px
            ' cell yields 8.
            If m_eLibraryOperation = LibraryOperation.Image Then

                Dim oSourceDiv As HtmlElement = Document.ElementImageLink(m_tLibraryDragInfo.CellId)
                Dim oSourceRect As Rectangle = oSourceDiv.ClientRectangle

                Dim oSourceElement As mshtml.IHTMLElement = TryCast(oSourceDiv.DomElement, mshtml.IHTMLElement)
                If oSourceElement IsNot Nothing AndAlso oSourceElement.style IsNot Nothing Then

                    Dim iPadHoriz As Integer = CInt(Val(oSourceElement.style.paddingLeft) + Val(oSourceElement.style.paddingRight))

                    oSourceRect.Width -= iPadHoriz
                End If

                iNewWidth = oSourceRect.Width
                If iNewWidth < 8 Then iNewWidth = 8
            End If

            Dim sElementHTML As String = String.Empty
            Dim aDataBytes() As Byte = Nothing
            Dim sHistoryLable As String = StringTable.GetString("", 61877)

            ' Select Case True takes the first case that matches, so order matters. The
            ' drag-from-PC id is tested before the gallery flag. The add-new ids for button,
            ' social and text build markup from the target's background colour, and anything else
            ' is a saved library item.
            Select Case True
                Case m_eLibraryOperation = LibraryOperation.Image AndAlso m_iInsertLibraryId = IMAGELIBRARY_DRAG_FROM_PC

                    sElementHTML = ChooseImageHtml(iNewWidth)
                    If sElementHTML = String.Empty Then Exit Sub
                    sHistoryLable = StringTable.GetString("", 63202)

                Case m_eLibraryOperation = LibraryOperation.Image AndAlso m_bImageGalleryDragging

                    sElementHTML = BuildThumbnailMarkup(m_iInsertLibraryId, iNewWidth)
                    If sElementHTML = String.Empty Then Exit Sub
                    sHistoryLable = StringTable.GetString("", 58250)

                Case m_eLibraryOperation = LibraryOperation.Button AndAlso m_iInsertLibraryId = BUTTONLIBRARY_ADDNEW

                    Dim oSourceElement As HtmlElement = MainBrowser.Document.GetElementById(m_tLibraryDragInfo.CellId)

                    If oSourceElement Is Nothing Then Exit Try
                    Dim oAddBackgroundColour As Color = Document.JS_Element_GetBackgroundColor(oSourceElement)
                    sElementHTML = SelectButtonStyle(oAddBackgroundColour)
                    If sElementHTML = String.Empty Then Exit Sub
                    sHistoryLable = StringTable.GetString("", 63527)

                Case m_eLibraryOperation = LibraryOperation.Social AndAlso m_iInsertLibraryId = SOCIALLIBRARY_ADDNEW

                    Dim oSourceElement As HtmlElement = MainBrowser.Document.GetElementById(m_tLibraryDragInfo.CellId)
                    If oSourceElement Is Nothing Then Exit Try
                    Dim oAddBackgroundColour As Color = Document.JS_Element_GetBackgroundColor(oSourceElement)
                    sElementHTML = SelectSocialStyle(oAddBackgroundColour)
                    If sElementHTML = String.Empty Then Exit Sub
                    sHistoryLable = StringTable.GetString("", 59873)

                Case m_eLibraryOperation = LibraryOperation.Text AndAlso m_iInsertLibraryId = TEXTLIBRARY_ADDNEW
                    Dim oSourceElement As HtmlElement = MainBrowser.Document.GetElementById(m_tLibraryDragInfo.CellId)
                    If oSourceElement Is Nothing Then Exit Try
                    Dim oAddBackgroundColour As Color = Document.JS_Element_GetBackgroundColor(oSourceElement)
                    sElementHTML = PickColorHtml(oAddBackgroundColour)

                    If sElementHTML = String.Empty Then Exit Sub
                    sHistoryLable = StringTable.GetString("", 61738)
                Case Else
                    ' The filter is a string-table prefix followed by the item id. Exactly one row
                    ' is required; zero or several rows leave silently before any history is
                    ' written.
                    Dim aDRBlock() As DataRow = oDataSet.Tables(0).Select(String.Concat(StringTable.GetString("", 62559), CStr(m_iInsertLibraryId)))
                    If aDRBlock.Length <> 1 Then
                        Exit Sub
                    End If

                    ' The item's HTML is read from a fixed file name inside a subfolder named by a
                    ' row column under the library path. File errors reach the catch block.
                    sElementHTML = File.ReadAllText(
                        Path.Combine(Path.Combine(sFilePath, CStr(aDRBlock(0).Item(StringTable.GetString("", 60941)))), StringTable.GetString("", 63429)))
                    ' For images, the data bytes are read from a second file in the same item
                    ' folder when it exists. The wait cursor is then shown over the browser, and
                    ' bCursorWaiting is set so the catch block can clear it.
                    If m_eLibraryOperation = LibraryOperation.Image Then
                        Dim sImagePathData As String = Path.Combine(AppUtilities.ImageLibraryPath, CStr(aDRBlock(0).Item(StringTable.GetString("", 60941))))
                        sImagePathData = Path.Combine(sImagePathData, StringTable.GetString("", 57835))
                        If File.Exists(sImagePathData) Then
                            aDataBytes = File.ReadAllBytes(sImagePathData)
                        End If

                        CursorWaiting_Leave(MainBrowser.Handle)
                        bCursorWaiting = True
                    End If

                    ' The recolouring flag comes from an optional column. A missing column or a
                    ' DBNull value means False. The markup is then rebuilt through
                    ' ContentTransform.
                    If m_eLibraryOperation = LibraryOperation.Social Then
                        Dim bRecolouring As Boolean = False
                        If oDataSet.Tables(0).Columns.Contains(StringTable.GetString("", 58359)) Then
                            If Not aDRBlock(0).IsNull(StringTable.GetString("", 58359)) Then
                                bRecolouring = CBool(aDRBlock(0).Item(StringTable.GetString("", 58359)))
                            End If
                        End If
                        Dim oSocial As New ContentTransform(sElementHTML, bRecolouring)
                        sElementHTML = oSocial.SocialOutput
                    End If
            End Select

            ' Same wait for the async save job as in the move drop. An abort or error throws to
            ' the catch block.
            Do Until m_oAsyncSave.HTMLCIDStatus >= AsyncSaveJob.JobStatus.Finished
                My.Application.DoEvents()
                If m_bAbortAsyncWait OrElse m_oAsyncSave.HTMLCIDStatus = AsyncSaveJob.JobStatus.Error Then
                    Throw New Exception(StringFormatter.Format(StringTable.GetString("", 57739), New String() {}))
                End If
                Thread.Sleep(100)
            Loop

            ' Here a missing target block throws, so it reaches the catch block's UndoRecent and
            ' error message.
            Dim oIdHistoryInfo As HtmlBlock = Document.ElementInfo_FromElement(m_tLibraryDragInfo.CellId)
            If oIdHistoryInfo Is Nothing Then
                Throw New Exception(StringFormatter.Format(StringTable.GetString("", 57739), New String() {}))
            End If

            ' Before-state of the target block, paired with the True call after insertion.
            ApplyStyle(sHistoryLable, HistoryState.ChangeKind.BlockContents,
                       oIdHistoryInfo.Group,
                       False,
                       oIdHistoryInfo.Id, m_oAsyncSave.HTMLCID.HTMLCID_ProcessBytes,
                       "", "", False, Nothing, 0)

            Dim iRevisionStatus As Integer = Document.ModelVersion
            Dim sNewBlockId As String = Document.ContentBased_InsertLibraryOrElement(sElementHTML, m_tLibraryDragInfo.CellId, m_tLibraryDragInfo.ElementId, m_tLibraryDragInfo.Position, m_eLibraryOperation,
                                                                               aDataBytes)
            If sNewBlockId.Length <> 0 Then
                ResetBlockNavigation()
                My.Application.DoEvents()
                If m_eLibraryOperation = LibraryOperation.Button Then
                    Document.CommandButtonRebuild()
                End If

                ' Non-gallery images are re-edited with saved value 0 and the computed width.
                ' Composite files are recreated only when data bytes were read, and then the wait
                ' cursor is cleared.
                If m_eLibraryOperation = LibraryOperation.Image AndAlso Not m_bImageGalleryDragging Then
                    Document.ContentBasedImage_Edit_OnlyData(sNewBlockId, 0,
                                                       iNewWidth, True)
                    If Not aDataBytes Is Nothing AndAlso aDataBytes.Length <> 0 Then
                        Document.CompositeImages_CreateFiles(True)
                    End If
                    CursorWaiting_Leave(IntPtr.Zero)
                End If

                ' Non-text items queue the new block for the next tab selection. Text moves the
                ' caret to the new element.
                If bIsNonTextBlock Then
                    m_sNextTabSelection = sNewBlockId
                Else
                    Document.Cursor_SelectElmById(sNewBlockId)
                End If

                Dim aHistoryTargetBytes() As Byte = Nothing
                If m_oAsyncSave.HTMLCID.MergeSimilarImages Then
                    aHistoryTargetBytes = Document.Composits.JS_ImageDataBytes
                End If

                oIdHistoryInfo = Document.ElementInfo_FromElement(m_tLibraryDragInfo.CellId)

                ApplyStyle(sHistoryLable, HistoryState.ChangeKind.BlockContents,
                           oIdHistoryInfo.Group,
                           True,
                           oIdHistoryInfo.Id, aHistoryTargetBytes,
                           "", "", False, Nothing, 0)

                ' Unlike the move drop, Unnecessary and AdaptNewsletterOnly fall through, so the
                ' image-editor prompt below still runs. Undo reverts and exits.
                Select Case ResolveWidthChange(iRevisionStatus, m_oAsyncSave.HTMLCID.AutoUpdate)
                    Case BodyWidthAction.Undo
                        UndoRedo.Undo()
                        UpdateUndoRedoButtons()
                        Exit Sub
                    Case BodyWidthAction.AdaptNewsletterAndImages

                        ApplyStyle(StringTable.GetString("", 60489), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)
                        If m_oAsyncSave.HTMLCID.AllImageSizeOrResolutionChecks_Silent(Me) Then

                            Document.CompositeImages_CreateFiles(True)
                            ApplyStyle(StringTable.GetString("", 60489), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                        Else
                            UndoRedo.UndoRecent()
                        End If
                    Case BodyWidthAction.Unnecessary
                    Case BodyWidthAction.AdaptNewsletterOnly
                End Select

                ' When the setting is on (default True) and the new image has one attribute above
                ' 0 and another equal to 0, the image editor opens at once. A missing attribute
                ' counts as 0.
                If m_eLibraryOperation = LibraryOperation.Image AndAlso AppUtilities.GetSetting(StringTable.GetString("", 60067), True) = True Then
                    Dim oNew As HtmlElement = MainBrowser.Document.All(sNewBlockId)
                    If Val(String.Empty & oNew.GetAttribute(StringTable.GetString("", 60945))) > 0 Then
                        If Val(String.Empty & oNew.GetAttribute(StringTable.GetString("", 59235))) = 0 Then
                            EditImageElement(oNew, False)
                        End If
                    End If
                End If
            Else
                UndoRedo.UndoRecent()
            End If

        Catch oEx As Exception
            UndoRedo.UndoRecent()

            Dim sAddInfo As String = String.Empty
            AppUtilities.LogError(oEx, StringTable.GetString("", 58222), sAddInfo, False)

            If AppUtilities.NeverShowAgain = False Then
                Me.ShowMessageBox(oEx.Message, AppUtilities.MessageSeverity.Critical, True)
            End If

            If bCursorWaiting Then Me.CursorWaiting_Leave(IntPtr.Zero)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try
    End Sub

    ''' <summary>
    ''' Stopping before starting resets the countdown, so the tick fires only after a full interval
    ''' with no further call.
    ''' </summary>
    Private Sub RestartLibraryTimer()
        LibraryTimer.Stop()
        LibraryTimer.Start()
    End Sub

    ''' <summary>
    ''' The timer is stopped first, so each restart gives exactly one refresh. The refresh is
    ''' skipped without a document. Errors are logged but not shown.
    ''' </summary>
    Private Sub OnLibraryTimerTick(ByVal o As Object, ByVal e As EventArgs) Handles LibraryTimer.Tick
        Try
            LibraryTimer.Stop()
            If Document Is Nothing Then Exit Sub
            LibrariesElements.CaretCursor_RefreshPosition(MapLibraryViewToItemKind(m_eLibraryView))
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 62559), "", False)
        End Try
    End Sub

#End Region



    ''' <summary>
    ''' Shows the wait cursor over the window hWnd while a library item is read; IntPtr.Zero ends the wait.
    ''' </summary>
    Private Sub CursorWaiting_Leave(ByVal hWnd As IntPtr)
        ' Control.FromHandle returns Nothing for a handle that is not a Windows Forms control. In
        ' that case only the form-level wait cursor and Cursor.Current change.
        If hWnd = IntPtr.Zero Then
            Me.UseWaitCursor = False
            Cursor.Current = Cursors.Default
        Else
            Dim oControl As Control = Control.FromHandle(hWnd)
            If oControl IsNot Nothing Then oControl.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True
            Cursor.Current = Cursors.WaitCursor
        End If
    End Sub

    ''' <summary>
    ''' The social bar that holds oElement (oElement itself when it is the bar).
    ''' </summary>
    Private Function ElementContainerBySocialId(ByVal oElement As HtmlElement) As HtmlElement
        ' Checks the element and then each Parent in turn for an Id that starts with the social
        ' row prefix plus the unique suffix. Reaching the top without a match returns Nothing.
        Dim oCurrent As HtmlElement = oElement
        While oCurrent IsNot Nothing
            If ElementHelper.GetElementId(oCurrent).StartsWith(EMS_SOCIAL_ROW_ID & EMS_UNIQ_SUFFIX) Then Return oCurrent
            oCurrent = oCurrent.Parent
        End While
        Return Nothing
    End Function
End Class
