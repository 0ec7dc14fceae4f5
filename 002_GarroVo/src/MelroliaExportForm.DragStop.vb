Imports msplugin.clsMsPlugin
Imports msplugin.basUtility
Imports HtmlAgilityPack
Imports System.Runtime.InteropServices

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Cleared after a successful block library drop and again in ProcessDrop's cleanup, so no
    ''' finished drop leaves it set.
    ''' </summary>
    Private m_bImageGalleryDragging As Boolean
    Private m_bTextDragInit As Boolean
    ''' <summary>
    ''' Gate for every insert and move in ProcessDrop: each branch acts only when this is True and
    ''' the drag was not cancelled. The Finally block resets it to False after every drop.
    ''' </summary>
    Private m_bLibraryDropPositionOk As Boolean
    Private m_bSocialDragInit As Boolean
    Private m_bImageDragInit As Boolean
    ''' <summary>
    ''' Zero means no library item is waiting to be inserted, and both insert branches of
    ''' ProcessDrop stop on zero. For block drops, ids below 1000000 are appended to the journal
    ''' text; larger ids get a fixed journal text instead.
    ''' </summary>
    Private m_iInsertLibraryId As Integer
    ''' <summary>
    ''' Anchor block ids for a drop. A block library drop needs exactly one of the pair to be
    ''' non-empty. Both are cleared after each drop.
    ''' </summary>
    Private m_sBlkDragInsertBefore As String = String.Empty
    Private m_sBlkDragInsertAfter As String = String.Empty
    ''' <summary>
    ''' Element id to reselect once a drop ends. A successful insert or move empties it, so the
    ''' Finally block reselects the old element only after cancelled, rejected or no-op drops.
    ''' </summary>
    Private m_sSelectionBeforeDrag As String = String.Empty
    ''' <summary>
    ''' Position of the moved block in Document.Blocks, used to spot drops that would leave it where
    ''' it is; -1 after a drop means no block move is pending.
    ''' </summary>
    Private m_iBlockMoveSourceIndex As Integer
    Private m_picLastDragItemClicked As PictureBox
    ''' <summary>
    ''' Supplies the Guid and XmlByte that SaveTextContent receives for a block move or a Ctrl-copy;
    ''' set to Nothing after each drop.
    ''' </summary>
    Private m_oBlockCopy As HtmlBlock


#Region "COPY & PASTE & DELETE"

    ''' <summary>
    ''' Runs on DragStop and dispatches on m_eLibraryOperation: library block insert, block move or
    ''' copy, element insert, or element move. Whatever branch runs and whether it succeeds or
    ''' throws, the Finally block clears all shared drag state, restores the cursor and hides the
    ''' lightbox.
    ''' </summary>
    Private Sub ProcessDrop(ByVal sender As Object, ByVal e As DragHandleForm.DragStopEventArgs) Handles BlockDragHandler.DragStop
        ' Stopped first, before the re-entry check, so even a call that returns at once leaves the
        ' timer off.
        DropDelayTimer.Stop()
        ' Static, so the flag keeps its value between calls. Modal message boxes shown below run a
        ' message loop, and a second DragStop can arrive during that loop. The flag makes the
        ' nested call return before it touches any state; only the outer call's Finally clears it.
        Static bDropInProgress As Boolean = False
        If bDropInProgress Then
            Exit Sub
        End If
        bDropInProgress = True

        Try
            Select Case m_eLibraryOperation
                Case LibraryOperation.BlockLibrary
                    Document.HideDropMarker()
                    If m_picLastDragItemClicked IsNot Nothing Then
                        m_picLastDragItemClicked.Cursor = CursorHelper.GetDefaultCursor(Me.Cursor)
                        m_picLastDragItemClicked = Nothing
                    End If
                    ' Without a library id there is nothing to insert. Exit Select still passes
                    ' through the Finally cleanup.
                    If m_iInsertLibraryId = 0 Then
                        Exit Select
                    End If
                    ' With no anchor there is no target, and with two anchors the target is
                    ' ambiguous. After these checks, exactly one anchor is set: before="" and
                    ' after="b1" means insert after b1.
                    If m_sBlkDragInsertBefore = String.Empty And m_sBlkDragInsertAfter = String.Empty Then
                        Exit Select
                    End If
                    If m_sBlkDragInsertBefore <> String.Empty And m_sBlkDragInsertAfter <> String.Empty Then
                        Exit Select
                    End If
                    ' One string-table value in the before anchor stands for no anchor. It is
                    ' cleared only after the checks above, so AddLibraryBlock can receive two
                    ' empty anchors: before set to that value with after empty passes both checks.
                    If m_sBlkDragInsertBefore = StringTable.GetString("", 58858) Then
                        m_sBlkDragInsertBefore = String.Empty
                    End If
                    Dim oBlock As HtmlBlock = Nothing
                    ' A cancelled drag or a rejected position leaves oBlock as Nothing, and the
                    ' next check then leaves the branch.
                    If Not e.Cancel AndAlso m_bLibraryDropPositionOk Then
                        If BlockDragHandler IsNot Nothing AndAlso BlockDragHandler.Visible Then
                            BlockDragHandler.Hide()
                        End If
                        oBlock = AddLibraryBlock(m_iInsertLibraryId, m_sBlkDragInsertBefore, m_sBlkDragInsertAfter)
                        ' Clearing this stops the Finally block from reselecting the old element
                        ' over the newly inserted block.
                        m_sSelectionBeforeDrag = String.Empty
                    End If
                    If oBlock Is Nothing Then
                        Exit Select
                    End If
                    If m_iInsertLibraryId < 1000000 Then
                        AppUtilities.AddJournalEntry(AppUtilities.CommandKind.ElementDrag, StringTable.GetString("", 62788) & CStr(m_iInsertLibraryId))
                    Else
                        AppUtilities.AddJournalEntry(AppUtilities.CommandKind.ElementDrag, StringTable.GetString("", 60787))
                    End If
                    ' These resets repeat the Finally block, but they happen before the
                    ' registration dialog opens. The state is therefore already clear while that
                    ' modal message box runs its message loop.
                    m_iInsertLibraryId = 0
                    m_bImageGalleryDragging = False
                    m_sBlkDragInsertBefore = String.Empty
                    m_sBlkDragInsertAfter = String.Empty
                    m_bLibraryDropPositionOk = False
                    ' The notice appears only for blocks that require registration and only until
                    ' the user ticks the don't-show-again box. That choice is stored in the same
                    ' setting at the end of this branch.
                    If oBlock.RequiresRegistration AndAlso AppUtilities.GetSetting(StringTable.GetString("", 58427), False) = False Then
                        Dim eState As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset
                        ' Next(1, 4) returns 1, 2 or 3. Every branch makes the same
                        ' VerifyRegistration(False) call, so the state does not depend on the
                        ' draw.
                        Select Case New Random().Next(1, 4)
                            Case 1
                                eState = My.Application.VerifyRegistration(False)
                            Case 2
                                eState = My.Application.VerifyRegistration(False)
                            Case 3
                                eState = My.Application.VerifyRegistration(False)
                            Case 4
                                eState = My.Application.VerifyRegistration(False)
                        End Select
                        Dim bDontShowAgain As Boolean = False
                        Dim sTitle As String = StringFormatter.Format(StringTable.GetString("", 60558), New String() {})
                        ' Only the Basic state gets the longer text and a link. If the link is
                        ' clicked, the URL is assembled from string-table parts, the product name
                        ' and the install folder.
                        If eState = AppUtilities.MelroliaRegistrationStateEnum.Basic Then
                            Dim bLinkClicked As Boolean = False
                            Dim sLinkText As String = StringFormatter.Format(StringTable.GetString("", 62991), New String() {})
                            Dim sMessage As String = StringFormatter.Format(StringTable.GetString("", 61479), New String() {}) & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 60420), New String() {}) & StringTable.GetString("", 62646) & StringFormatter.Format(StringTable.GetString("", 58741), New String() {}) & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 58945), New String() {})
                            AppUtilities.ShowMessageWithLink(Me, sMessage, AppUtilities.MessageSeverity.Information, sTitle, bDontShowAgain, sLinkText, bLinkClicked)
                            If bLinkClicked Then
                                AppUtilities.OpenUrl(StringTable.GetString("", 59215) & AppUtilities.ProductName & StringTable.GetString("", 57740) & LocaleSettings.GetValue(LocaleSettings.InstallFolder))
                            End If
                        Else
                            Dim sMessage As String = StringFormatter.Format(StringTable.GetString("", 61479), New String() {}) & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 60420), New String() {}) & StringTable.GetString("", 62646) & StringFormatter.Format(StringTable.GetString("", 58741), New String() {})
                            AppUtilities.ShowMessage(Me, sMessage, AppUtilities.MessageSeverity.Information, sTitle, bDontShowAgain)
                        End If
                        If bDontShowAgain Then
                            AppUtilities.SaveSetting(StringTable.GetString("", 58427), True)
                        End If
                    End If
                    ' oBlock cannot be Nothing here, because of the exit above. The setting
                    ' defaults to True, so the image editor opens on the block's first image
                    ' unless the user has turned it off.
                    If oBlock IsNot Nothing AndAlso oBlock.EditImageOnInsert AndAlso AppUtilities.GetSetting(StringTable.GetString("", 60067), True) = True Then
                        Dim oImage As HtmlElement = Document.FindFirstImage(oBlock)
                        If oImage IsNot Nothing Then
                            EditImageElement(oImage, False)
                        End If
                    End If

                Case LibraryOperation.BlockMove
                    Document.HideDropMarker()
                    If Not e.Cancel AndAlso m_bLibraryDropPositionOk Then
                        ' The Ctrl state is read at drop time. When it is held, the block is
                        ' copied: SaveTextContent gets True and an empty source id, and the no-op
                        ' checks below are skipped, so a copy may land right beside its source.
                        If My.Computer.Keyboard.CtrlKeyDown Then
                            SaveTextContent(m_oBlockCopy.Guid, m_oBlockCopy.XmlByte, m_sBlkDragInsertBefore, m_sBlkDragInsertAfter, True, "")
                        Else
                            ' Dropping a block next to itself changes nothing.
                            If m_sBlkDragInsertAfter = m_oElmDragMove.Id OrElse m_sBlkDragInsertBefore = m_oElmDragMove.Id Then
                                Exit Select
                            End If
                            ' Example: the source sits at index 4. Inserting after the block at
                            ' index 3, or before the block at index 5 in the next check, would put
                            ' it back at index 4, so no move is saved.
                            If m_sBlkDragInsertAfter <> String.Empty AndAlso Document.Blocks.IndexOfId(m_sBlkDragInsertAfter) = m_iBlockMoveSourceIndex - 1 Then
                                Exit Select
                            End If
                            If m_sBlkDragInsertBefore <> String.Empty AndAlso Document.Blocks.IndexOfId(m_sBlkDragInsertBefore) = m_iBlockMoveSourceIndex + 1 Then
                                Exit Select
                            End If
                            SaveTextContent(m_oBlockCopy.Guid, m_oBlockCopy.XmlByte, m_sBlkDragInsertBefore, m_sBlkDragInsertAfter, False, m_oElmDragMove.Id)
                        End If
                        m_sSelectionBeforeDrag = String.Empty
                    End If

                Case LibraryOperation.Text, LibraryOperation.Image, LibraryOperation.Button, LibraryOperation.Social
                    ' The drag-init flags are cleared first, even if the checks below leave the
                    ' branch.
                    m_bButtonDragInit = False
                    m_bImageDragInit = False
                    m_bTextDragInit = False
                    m_bSocialDragInit = False
                    Document.HideDropMarker()
                    If m_picLastDragItemClicked IsNot Nothing Then
                        m_picLastDragItemClicked.Cursor = CursorHelper.GetDefaultCursor(Me.Cursor)
                        m_picLastDragItemClicked = Nothing
                    End If
                    If m_iInsertLibraryId = 0 Then
                        Exit Select
                    End If
                    ' A Nothing id means no target was recorded. An empty cell id is a separate
                    ' case, handled after the empty-document step below.
                    If m_tLibraryDragInfo.CellId Is Nothing Then
                        Exit Select
                    End If
                    If m_tLibraryDragInfo.ElementId Is Nothing Then
                        Exit Select
                    End If
                    ' Special case: the document has no blocks, and the drop is After a target
                    ' whose cell and element ids both equal one string-table value. A block is
                    ' first built from a resource template so that the element has a cell to land
                    ' in.
                    If Not e.Cancel AndAlso m_bLibraryDropPositionOk AndAlso m_tLibraryDragInfo.CellId.ToLower() = StringTable.GetString("", 62493) AndAlso m_tLibraryDragInfo.ElementId.ToLower() = StringTable.GetString("", 62493) AndAlso m_tLibraryDragInfo.Position = StyleModel.DragElement.DropPosition.After AndAlso Document.Blocks.Count = 0 Then
                        Dim sTemplate, sBlockGuid, sCellGuid As String
                        Dim abtTemplate As Byte()
                        ' The notice is shown until its box is ticked. The setting is saved with
                        ' the checkbox value each time the notice appears.
                        If AppUtilities.GetSetting(StringTable.GetString("", 61299), False) = False Then
                            Dim bDontShowAgain As Boolean = False
                            AppUtilities.ShowMessage(Me, StringFormatter.Format(StringTable.GetString("", 59876), New String() {}), AppUtilities.MessageSeverity.Information, StringFormatter.Format(StringTable.GetString("", 60558), New String() {}), bDontShowAgain)
                            AppUtilities.SaveSetting(StringTable.GetString("", 61299), bDontShowAgain)
                        End If
                        ' Placeholders in the template are replaced with fresh GUIDs. The block
                        ' GUID is passed to InsertBlock, and the cell GUID becomes the new drop
                        ' target below.
                        sTemplate = My.Resources.hzm
                        sBlockGuid = System.Guid.NewGuid().ToString()
                        sTemplate = sTemplate.Replace(StringTable.GetString("", 57842), sBlockGuid)
                        sTemplate = sTemplate.Replace(StringTable.GetString("", 60161), System.Guid.NewGuid().ToString())
                        sCellGuid = System.Guid.NewGuid().ToString()
                        sTemplate = sTemplate.Replace(StringTable.GetString("", 60472), sCellGuid)
                        abtTemplate = System.Text.Encoding.UTF8.GetBytes(sTemplate)
                        sTemplate = String.Empty
                        ' The target cell id set below is built from sCellGuid, so it depends on
                        ' the inserted markup keeping that GUID. The flag is True only around
                        ' InsertBlock, and the Finally block resets it even when the insert fails.
                        AppUtilities.glb_bDontRenewGuids = True
                        ' A failed insert leaves the Sub at once. The Finally block still runs the
                        ' full cleanup.
                        If Document.InsertBlock(abtTemplate, sBlockGuid) Is Nothing Then
                            Exit Sub
                        End If
                        AppUtilities.glb_bDontRenewGuids = False
                        ResetBlockNavigation()
                        ' Retargets the drop onto the new cell: a string-table prefix plus the
                        ' cell GUID, with no element id.
                        m_tLibraryDragInfo.CellId = StringTable.GetString("", 60292) & sCellGuid
                        m_tLibraryDragInfo.ElementId = String.Empty
                        abtTemplate = Nothing
                    End If
                    ' An empty cell id means no target cell. Leaving here also skips the journal
                    ' entry below.
                    If m_tLibraryDragInfo.CellId = String.Empty Then
                        Exit Select
                    End If
                    If Not e.Cancel AndAlso m_bLibraryDropPositionOk Then
                        If BlockDragHandler IsNot Nothing AndAlso BlockDragHandler.Visible Then
                            BlockDragHandler.Hide()
                        End If
                        ' Runs before the Finally block clears m_tLibraryDragInfo and
                        ' m_iInsertLibraryId.
                        HandleLibraryInsertDrop()
                        m_sSelectionBeforeDrag = String.Empty
                    End If
                    ' Written whenever a target cell exists, even if the drop was cancelled or its
                    ' position rejected.
                    AppUtilities.AddJournalEntry(AppUtilities.CommandKind.ElementDrag, m_eLibraryOperation.ToString())

                Case LibraryOperation.ImageMove, LibraryOperation.ButtonMove, LibraryOperation.TextMove, LibraryOperation.SocialMove
                    Document.HideDropMarker()
                    If Not e.Cancel AndAlso m_bLibraryDropPositionOk Then
                        HandleLibraryMoveDrop()
                        m_sSelectionBeforeDrag = String.Empty
                    End If
            End Select
        Catch ex As Exception
            ' Exceptions are logged and not rethrown; the Finally block still restores the editor
            ' state.
            AppUtilities.LogError(ex, StringTable.GetString("", 59416), "", False)
        Finally
            AppUtilities.glb_bDontRenewGuids = False
            m_oElmDragMove = Nothing
            m_bDragMoveFormShown = False
            m_oBlockCopy = Nothing
            m_iBlockMoveSourceIndex = -1
            ' Releases the drag preview image built for the move.
            AppUtilities.SafeDispose(m_oDragMoveImage)
            m_iInsertLibraryId = 0
            m_bImageGalleryDragging = False
            m_sBlkDragInsertBefore = String.Empty
            m_sBlkDragInsertAfter = String.Empty
            m_bLibraryDropPositionOk = False
            With m_tLibraryDragInfo
                .CellId = String.Empty
                .ElementId = String.Empty
                .Position = StyleModel.DragElement.DropPosition.None
            End With
            TextDragTimer.Enabled = False
            TextDragTimer.Tag = Nothing
            m_bTextDragInit = False
            ' Still set only if no operation succeeded. The id is looked up in the live browser
            ' DOM, and nothing is selected if the element is gone.
            If m_sSelectionBeforeDrag <> String.Empty Then
                Dim oSelected As HtmlElement = MainBrowser.Document.All(m_sSelectionBeforeDrag)
                If oSelected IsNot Nothing Then
                    Document.SelectElement(oSelected, False, False)
                End If
            End If
            Document.SetDragKind(StyleModel.DragKind.Auto)
            CursorHelper.ResetCursor(MainBrowser, True)
            SetLightboxVisible(False, True, 0UI)
            GC.Collect()
            ' Cleared last, so nested DragStop calls stay blocked for the whole cleanup.
            bDropInProgress = False
        End Try
        ' Runs after the Finally block. The re-entrant early exit never reaches it, so the
        ' operation stays set for the call still running.
        m_eLibraryOperation = LibraryOperation.None
    End Sub

    ''' <summary>
    ''' Runs while an element is dragged to a new place. It decides whether the hovered drop
    ''' position is the dragged element's own current place and stores the answer in
    ''' element.IsOwnPosition. Elements are matched by the last 36 characters of their ids, which is
    ''' the length of a hyphenated GUID string.
    ''' </summary>
    Private Sub UpdateDragMoveState(ByVal sender As Object, ByVal element As StyleModel.DragElement) Handles Document.LibraryDragInsert
        Try
            If m_oElmDragMove Is Nothing Then
                Exit Sub
            End If
            ' Ctrl means a copy, so the own-position test is skipped and IsOwnPosition keeps its
            ' value.
            If My.Computer.Keyboard.CtrlKeyDown Then
                Exit Sub
            End If
            Select Case m_eLibraryOperation
                Case LibraryOperation.ImageMove, LibraryOperation.ButtonMove, LibraryOperation.TextMove, LibraryOperation.SocialMove
                Case Else
                    Exit Sub
            End Select
            ' An id shorter than 36 characters cannot end in a GUID, and Substring would fail on
            ' it.
            If element.Id.Length < 36 Then
                Exit Sub
            End If
            If m_oElmDragMove.Id.Length < 36 Then
                Exit Sub
            End If
            Dim sTargetGuid As String = element.Id.Substring(element.Id.Length - 36)
            Dim sSourceGuid As String = m_oElmDragMove.Id.Substring(m_oElmDragMove.Id.Length - 36)

            ' A button hovered during a button move: the code walks up the parents to the first
            ' ancestor whose id has the container prefix. If there is no such ancestor, nothing is
            ' changed.
            If m_eLibraryOperation = LibraryOperation.ButtonMove AndAlso element.Id.StartsWith(StringTable.GetString("", 61956)) Then
                Dim oButton As HtmlElement = MainBrowser.Document.All(element.Id)
                If oButton Is Nothing Then
                    Exit Sub
                End If
                Dim oContainer As HtmlElement = oButton.Parent
                Do While oContainer IsNot Nothing
                    If ElementHelper.GetElementId(oContainer).StartsWith(StringTable.GetString("", 61144)) Then
                        Exit Do
                    End If
                    oContainer = oContainer.Parent
                Loop
                If oContainer Is Nothing Then
                    Exit Sub
                End If
                ' This runs only when the container holds more than one child. Before and After
                ' then clear the target, so the position never counts as own. Left and Right
                ' compare the neighbour on that side: with children A, S, B and the mouse Left of
                ' B, the neighbour is S, so dropping S there is its own position.
                If oContainer.Children.Count > 1 Then
                    Select Case element.Position
                        Case StyleModel.DragElement.DropPosition.Before, StyleModel.DragElement.DropPosition.After
                            sTargetGuid = String.Empty
                        Case StyleModel.DragElement.DropPosition.Left, StyleModel.DragElement.DropPosition.Right
                            If sTargetGuid <> sSourceGuid Then
                                Dim oTarget As HtmlElement = MainBrowser.Document.All(element.Id)
                                Dim oNeighbour As HtmlElement = Nothing
                                If oTarget IsNot Nothing Then
                                    If element.Position = StyleModel.DragElement.DropPosition.Left Then
                                        Dim oNode As mshtml.IHTMLDOMNode = TryCast(oTarget.DomElement, mshtml.IHTMLDOMNode)
                                        If oNode IsNot Nothing AndAlso oNode.previousSibling IsNot Nothing Then
                                            ' The previous sibling is reached through the mshtml
                                            ' DOM node. A property read late-bound from that node
                                            ' is passed to a late-bound getter on Document.All to
                                            ' get the matching HtmlElement.
                                            oNeighbour = CType(CallByName(MainBrowser.Document.All, StringTable.GetString("", 58346), CallType.Get, CallByName(oNode.previousSibling, StringTable.GetString("", 57912), CallType.Get)), HtmlElement)
                                        End If
                                    Else
                                        oNeighbour = oTarget.NextSibling
                                    End If
                                    If oNeighbour IsNot Nothing Then
                                        ' If the neighbour's id is shorter than 36 characters,
                                        ' Substring throws. The Catch below logs it, and
                                        ' IsOwnPosition is left unchanged.
                                        sTargetGuid = oNeighbour.Id.Substring(oNeighbour.Id.Length - 36)
                                    End If
                                End If
                            End If
                    End Select
                End If
            ElseIf m_eLibraryOperation = LibraryOperation.ButtonMove AndAlso element.Id.StartsWith(StringTable.GetString("", 61144)) Then
                ' The mouse is over a container itself. The call's result is not used, and
                ' sTargetGuid stays the container's own suffix.
                GetDragMoveTargetId(element.Id, sSourceGuid)
            ElseIf sTargetGuid <> sSourceGuid Then
                Dim oTarget As HtmlElement = MainBrowser.Document.All(element.Id)
                If element.Position = StyleModel.DragElement.DropPosition.Before Then
                    Dim oPrevious As HtmlElement = Nothing
                    If oTarget IsNot Nothing Then
                        Dim oNode As mshtml.IHTMLDOMNode = TryCast(oTarget.DomElement, mshtml.IHTMLDOMNode)
                        If oNode IsNot Nothing AndAlso oNode.previousSibling IsNot Nothing Then
                            oPrevious = CType(CallByName(MainBrowser.Document.All, StringTable.GetString("", 58346), CallType.Get, CallByName(oNode.previousSibling, StringTable.GetString("", 57912), CallType.Get)), HtmlElement)
                        End If
                        If oPrevious IsNot Nothing Then
                            sTargetGuid = oPrevious.Id.Substring(oPrevious.Id.Length - 36)
                            If m_eLibraryOperation = LibraryOperation.ButtonMove AndAlso oPrevious.Id.StartsWith(StringTable.GetString("", 61144)) Then
                                GetDragMoveTargetId(oPrevious.Id, sSourceGuid)
                            End If
                        End If
                    End If
                End If
            End If

            element.IsOwnPosition = (sTargetGuid = sSourceGuid)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60652), "", False)
        End Try
    End Sub

#End Region

End Class
