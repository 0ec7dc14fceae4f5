Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Each constant is an id prefix for a command element inside the page. The mouse-down handler
    ''' tests the clicked element's id against these prefixes without regard to case. For most
    ''' commands it then strips the prefix to get the id of the block, cell, image, button or social
    ''' element to act on. For example, an id made of "bt_blockedit_" followed by a block id passes
    ''' only that block id to ApplyBlockStyle.
    ''' </summary>
    Private Const bt_BlockUnlockId As String = "bt_blockunlock_"
    Private Const bt_SocialSaveId As String = "bt_socialsave_"
    Private Const bt_SocialEditId As String = "bt_socialedit_"
    Private Const bt_SocialDeleteId As String = "bt_socialdelete_"
    Private Const bt_ImageUnlockId As String = "bt_imageunlock_"
    Private Const bt_ImageSaveId As String = "bt_imagesave_"
    Private Const bt_ImageLockId As String = "bt_imagelock_"
    Private Const bt_CellTMoveId As String = "bt_celltmove_"
    Private Const bt_CellTJoinId As String = "bt_celltjoin_"
    Private Const bt_CellSplitId As String = "bt_cellsplit_"
    Private Const bt_CellRMoveId As String = "bt_cellrmove_"
    Private Const bt_CellRJoinId As String = "bt_cellrjoin_"
    Private Const bt_CellLMoveId As String = "bt_celllmove_"
    Private Const bt_CellLJoinId As String = "bt_cellljoin_"
    Private Const bt_CellEditId As String = "bt_celledit_"
    Private Const bt_CellColDelId As String = "bt_cellcoldel_"
    Private Const bt_CellColAddId As String = "bt_cellcoladd_"
    Private Const bt_CellBMoveId As String = "bt_cellbmove_"
    Private Const bt_CellBJoinId As String = "bt_cellbjoin_"
    Private Const bt_ButtonSaveId As String = "bt_buttonsave_"
    Private Const bt_BlockWidthsId As String = "bt_blockwidths_"
    Private Const bt_BlockSaveId As String = "bt_blocksave_"
    Private Const bt_BlockRowDelId As String = "bt_blockrowdel_"
    Private Const bt_BlockRowAddId As String = "bt_blockrowadd_"
    Private Const bt_BlockEditId As String = "bt_blockedit_"
    Private Const bt_BlockDeleteId As String = "bt_blockdelete_"
    Private Const bt_PasteCellContentsId As String = "bt_pastecellcontents_"
    Private Const bt_PasteCellContentsDisabledId As String = "bt_pastecellcontentsdisabled_"
    Private Const bt_OptionsId As String = "bt_options_"
    Private Const bt_ImageEditId As String = "bt_imageedit_"
    Private Const bt_ImageDeleteId As String = "bt_imagedelete_"
    Private Const bt_CopyCellContentsId As String = "bt_copycellcontents_"
    Private Const bt_CopyCellContentsDisabledId As String = "bt_copycellcontentsdisabled_"
    Private Const bt_ButtonEditId As String = "bt_buttonedit_"
    Private Const bt_ButtonDeleteId As String = "bt_buttondelete_"
    Private Const bt_BlockWidthsDisabledId As String = "bt_blockwidthsdisabled_"
    Private Const bt_BlockPasteId As String = "bt_blockpaste_"
    Private Const bt_BlockPasteDisabledId As String = "bt_blockpastedisabled_"
    Private Const bt_BlockLockId As String = "bt_blocklock_"
    Private Const bt_BlockCopyId As String = "bt_blockcopy_"
    ''' <summary>
    ''' Set to False at the start of every mouse down handled here.
    ''' </summary>
    Private m_bMouseIsDown As Boolean
    ''' <summary>
    ''' Set to False when a mouse down lands while no image rectangle id is recorded.
    ''' </summary>
    Private m_bIsSelectionExtension As Boolean
    ''' <summary>
    ''' Holds text while an image rectangle error is shown in MainToolTip; the next mouse down hides
    ''' the tip and empties this field.
    ''' </summary>
    Private m_sImageRectErrMsg As String = String.Empty
    ''' <summary>
    ''' Holds &amp;HF, which is 15; the image and button delete branches use it as the number of
    ''' characters to cut off the front of the clicked element id.
    ''' </summary>
    Private Const WM_PAINT As Integer = &HF

    ''' <summary>
    ''' Decides which command the mouse-down dispatcher may run: a branch fires only when the
    ''' clicked id prefix and this mode agree, and a value of zero or less skips command dispatch
    ''' entirely.
    ''' </summary>
    Private Property CurrentEditMode As StyleModel.EditAction

    ''' <summary>
    ''' Handles a mouse down in the hosted HTML document. It first clears any image-rect error tip
    ''' and finds the element under the pointer. When an edit mode is active and the element's id
    ''' qualifies, it runs the command whose prefix and mode both match; otherwise it updates
    ''' image-rect click timing or processes a pending resize. A right click then opens the HTML
    ''' context menu for the element, and all errors are logged and swallowed.
    ''' </summary>
    Private Sub OnDocumentMouseDown2(ByVal e As Object, ByVal m As System.Windows.Forms.HtmlElementEventArgs)
        Dim oElement As Windows.Forms.HtmlElement
        'being here in a mousedown event

        m_bMouseIsDown = False
        ' The Length is converted to Boolean, so any non-empty message counts as true.
        If m_sImageRectErrMsg.Length Then
            MainToolTip.Hide(TemplatePanelHost)
            m_sImageRectErrMsg = String.Empty
        End If


        Try
            ' Finds the element under the pointer from client coordinates; with no element there
            ' the handler exits before any dispatch or context menu.
            oElement = MainBrowser.Document.GetElementFromPoint(m.ClientMousePosition)
            If oElement Is Nothing Then Exit Sub

            ' Dispatch needs both a positive edit mode and an id starting with the options prefix;
            ' failing either goes to the image-rect branch below.
            If Not CurrentEditMode <= 0 AndAlso _
               ElementHelper.GetElementId(oElement).StartsWith(bt_OptionsId, StringComparison.InvariantCultureIgnoreCase) Then

                ' Select Case True runs the first case whose expression is True. Every case pairs
                ' a prefix test with an exact mode test, so a matching id does nothing unless the
                ' mode also agrees.
                Select Case True
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_BlockDeleteId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.BlockDelete
                        ' The block id is the element id with the delete prefix removed, and True
                        ' is passed along with it.
                        DeleteBlockItem(oElement.Id.Replace(bt_BlockDeleteId, ""), True)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_BlockEditId, StringComparison.InvariantCultureIgnoreCase) And _
                       CurrentEditMode = StyleModel.EditAction.BlockEdit
                        ApplyBlockStyle(oElement.Id.Replace(bt_BlockEditId, ""))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_BlockWidthsDisabledId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.BlockWidthsDisabled
                        'let this one fall through. It just does nothing (maybe just close the context menu)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_BlockWidthsId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.BlockWidths
                        EditTableCellSize(oElement.Id.Replace(bt_BlockWidthsId, ""))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_BlockSaveId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.BlockSave
                        EditBlockItem(oElement.Id.Replace(bt_BlockSaveId, ""))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_BlockCopyId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.BlockCopy
                        ' Copies through the document with True, False and StyleOption.None; the
                        ' cell-contents copy below passes False, False and CellContents instead.
                        Document.CopyContentsOrAttributes(True, False, StyleModel.StyleOption.None)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_BlockPasteDisabledId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.BlockPasteDisabled
                        'let this fall through
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_BlockPasteId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.BlockPaste
                        PasteContent(True)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_BlockLockId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.BlockLock
                        ' In this branch the id carries the lock prefix, so the unlock test gives
                        ' False; in the next branch it gives True. The second argument is False in
                        ' both.
                        ApplyBlockLockState(ElementHelper.GetElementId(oElement).StartsWith(bt_BlockUnlockId, StringComparison.InvariantCultureIgnoreCase), False)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_BlockUnlockId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.BlockUnlock
                        ApplyBlockLockState(ElementHelper.GetElementId(oElement).StartsWith(bt_BlockUnlockId, StringComparison.InvariantCultureIgnoreCase), False)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_BlockRowAddId, StringComparison.InvariantCultureIgnoreCase) And _
                         CurrentEditMode = StyleModel.EditAction.BlockRowAdd
                        ' The id without the row-add prefix goes to ToggleBlockById, and the
                        ' row-delete branch hands its stripped id to ApplyBlockStateById.
                        ToggleBlockById(oElement.Id.Replace(bt_BlockRowAddId, ""))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_BlockRowDelId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.BlockRowDel
                        ApplyBlockStateById(oElement.Id.Replace(bt_BlockRowDelId, ""))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CellEditId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CellEdit
                        ApplyCellStyle(oElement.Id.Replace(bt_CellEditId, ""))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CellColAddId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CellColAdd
                        ApplyBlockLayoutById(oElement.Id.Replace(bt_CellColAddId, ""))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CellColDelId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CellColDel
                        ApplyCellStateById(oElement.Id.Replace(bt_CellColDelId, ""))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CellLMoveId, StringComparison.InvariantCultureIgnoreCase) And _
                       CurrentEditMode = StyleModel.EditAction.CellLMove
                        ' The four move branches differ only in the prefix stripped and the
                        ' CellDirection passed: L gives Left, T gives Up, R gives Right, B gives
                        ' Down.
                        MoveBlockInDirection(oElement.Id.Replace(bt_CellLMoveId, ""), CellDirection.Left)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CellTMoveId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CellTMove
                        MoveBlockInDirection(oElement.Id.Replace(bt_CellTMoveId, ""), CellDirection.Up)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CellRMoveId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CellRMove
                        MoveBlockInDirection(oElement.Id.Replace(bt_CellRMoveId, ""), CellDirection.Right)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CellBMoveId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CellBMove
                        MoveBlockInDirection(oElement.Id.Replace(bt_CellBMoveId, ""), CellDirection.Down)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CellLJoinId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CellLJoin
                        ' The join branches use the same prefix-to-direction mapping as the moves
                        ' but call MoveCellSelection.
                        MoveCellSelection(oElement.Id.Replace(bt_CellLJoinId, ""), CellDirection.Left)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CellTJoinId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CellTJoin
                        MoveCellSelection(oElement.Id.Replace(bt_CellTJoinId, ""), CellDirection.Up)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CellRJoinId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CellRJoin
                        MoveCellSelection(oElement.Id.Replace(bt_CellRJoinId, ""), CellDirection.Right)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CellBJoinId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CellBJoin
                        MoveCellSelection(oElement.Id.Replace(bt_CellBJoinId, ""), CellDirection.Down)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CellSplitId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CellSplit
                        ' A split click hands the stripped id to ReapplyBlockContents.
                        ReapplyBlockContents(oElement.Id.Replace(bt_CellSplitId, ""))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_ImageEditId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.ImageEdit
                        ' Drops the first 11 characters of the element id and looks the remainder
                        ' up in the document's All collection before passing it to
                        ' EditImageElement with False.
                        Dim sImageID As String = oElement.Id.Substring(11)

                        EditImageElement(MainBrowser.Document.All.Item(sImageID), False)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_ButtonEditId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.ButtonEdit
                        ' Uses the same lookup but drops 12 leading characters, for a button edit.
                        Dim sButtonID As String = oElement.Id.Substring(12)

                        EditButtonElement(MainBrowser.Document.All.Item(sButtonID))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_ButtonDeleteId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.ButtonDelete
                        ' Drops WM_PAINT (15) leading characters; the element found is passed to
                        ' EditSelectorCellElement.
                        Dim sButtonID As String = oElement.Id.Substring(WM_PAINT)

                        EditSelectorCellElement(MainBrowser.Document.All.Item(sButtonID))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_ImageDeleteId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.ImageDelete
                        ' Uses the same 15-character cut, and the element found goes to
                        ' EditTableCellElement.
                        Dim sImageID As String = oElement.Id.Substring(WM_PAINT)

                        EditTableCellElement(MainBrowser.Document.All.Item(sImageID))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_ImageLockId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.ImageLock
                        Dim sImageID As String = oElement.Id.Replace(bt_ImageLockId, "")
                        ' The image is found by id in the document's All collection;
                        ' SetElementLocked gets True here and False in the unlock branch.
                        Dim oImage As Windows.Forms.HtmlElement = MainBrowser.Document.All.Item(sImageID)

                        SetElementLocked(oImage, True)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_ImageUnlockId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.ImageUnlock
                        Dim sImageID As String = oElement.Id.Replace(bt_ImageUnlockId, "")
                        Dim oImage As Windows.Forms.HtmlElement = MainBrowser.Document.All.Item(sImageID)

                        SetElementLocked(oImage, False)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_ImageSaveId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.ImageSave
                        ' Image, button and social save branches pass the stripped id as text
                        ' rather than a looked-up element.
                        EditImageItem(oElement.Id.Replace(bt_ImageSaveId, ""))

                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_ButtonSaveId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.ButtonSave
                        EditButtonItem(oElement.Id.Replace(bt_ButtonSaveId, ""))
                    ' The disabled copy and paste entries match but run nothing, so clicking them
                    ' only consumes the click.
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CopyCellContentsDisabledId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CopyCellContentsDisabled
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_CopyCellContentsId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.CopyCellContents
                        Document.CopyContentsOrAttributes(False, False, StyleModel.StyleOption.CellContents)
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_PasteCellContentsDisabledId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.PasteCellContentsDisabled
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_PasteCellContentsId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.PasteCellContents
                        ' A paste-cell-contents click only triggers RefreshCompositeBlocks.
                        RefreshCompositeBlocks()
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_SocialEditId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.SocialEdit

                        ' Social edit and social delete both strip their prefix and look the
                        ' element up by id before calling their edit routine.
                        Dim sSocialID As String = oElement.Id.Replace(bt_SocialEditId, "")

                        EditSocialElement(MainBrowser.Document.All.Item(sSocialID))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_SocialDeleteId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.SocialDelete

                        Dim sSocialID As String = oElement.Id.Replace(bt_SocialDeleteId, "")

                        EditTextCellElement(MainBrowser.Document.All.Item(sSocialID))
                    Case ElementHelper.GetElementId(oElement).StartsWith(bt_SocialSaveId, StringComparison.InvariantCultureIgnoreCase) And _
                        CurrentEditMode = StyleModel.EditAction.SocialSave

                        EditSocialItem(oElement.Id.Replace(bt_SocialSaveId, ""))
                End Select
            Else
                ' With an image rectangle id present, the click time is stored from GetTickCount.
                ' Without one, any pending resize is processed and selection extension ends.
                If m_tImageRectInfo.sImageRectId <> String.Empty Then
                    m_ulSelectionLastClickTime = AppUtilities.GetTickCount()
                Else
                    ProcessPendingResize()
                    m_bIsSelectionExtension = False
                End If

            End If

            ' Right-click handling runs after either branch above, so a command click made with
            ' the right button also reaches this menu code.
            If m.MouseButtonsPressed = MouseButtons.Right Then
                ' The element is looked up again at the same point, and the handler exits if
                ' nothing is there.
                oElement = MainBrowser.Document.GetElementFromPoint(m.ClientMousePosition)
                If oElement Is Nothing Then Exit Sub

                Dim oPosition As Point = m.ClientMousePosition
                If Document.ZoomLevel <> 100 Then
                    oPosition.X = CInt(oPosition.X / 100 * Document.ZoomLevel)
                    oPosition.Y = CInt(oPosition.Y / 100 * Document.ZoomLevel)
                End If

                ' The menu is placed at the event's client position as received, together with the
                ' element under it.
                ShowHtmlContextMenu(m.ClientMousePosition, oElement)
            End If
        Catch ex As Exception
            ' Any exception is logged and not rethrown, so a failed command never leaves this
            ' handler as an error.
            AppUtilities.LogError(ex, , "", False)
        End Try

    End Sub


    ''' <summary>
    ''' Handles the Document.LibraryResize event. Only while the lightbox panel is visible, it
    ''' copies the current and total step counts into the progress fields and repaints
    ''' LoadingIndicator at once with Refresh.
    ''' </summary>
    Private Sub OnLoadingProgress(ByVal e As Object, ByVal m As StyleModel.ProgressEventArgs) Handles Document.LibraryResize

        Try
            Dim bIsLoading As Boolean = pnlLightbox.Visible

            If bIsLoading Then
                m_iLoadingProgressCurrent = m.x_iCurrentProgressStep
                m_iLoadingProgressTotal = m.x_iTotalProgressSteps
                LoadingIndicator.Refresh()
            End If
        Catch ex As Exception
            ' Errors here are only logged, so a progress update can never interrupt loading.
            AppUtilities.LogError(ex, , "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the Document.ResizeEndImagesStarted event. It shows the loading indicator with the
    ''' waiting text, sets the progress total back to zero and makes the lightbox visible.
    ''' </summary>
    Private Sub OnLoadingStarted(ByVal e As Object, ByVal m As System.EventArgs) Handles Document.ResizeEndImagesStarted

        LoadingIndicator.Text = StringFormatter.Format("LIGHTBOX_waiting")
        LoadingIndicator.Visible = True
        m_iLoadingProgressTotal = 0

        SetLightboxVisible(True, False, 0UI)

        ' DoEvents lets the form paint the lightbox and indicator before control returns to the
        ' code that raised the event.
        My.Application.DoEvents()

    End Sub

End Class
