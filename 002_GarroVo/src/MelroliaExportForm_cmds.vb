' Turns key presses on an editor form into editing commands. Key down goes to HandleShortcutKey,
' which picks an action from the key code and the ALT/CTRL/SHIFT flags: save, open, new,
' clipboard, delete, undo/redo, styles, zoom, export or preview. Key up goes to HandleDragMoveKey,
' which turns a block drag back from copy to move and resets the document's command state.
' DeleteSelection, PasteContent and ToggleElementStyle each call ApplyStyle twice around one
' document change, first with False and the content before it, then with True and the content
' after it. When no change happens or an exception is thrown, they call UndoRedo.ClearPending.
Imports System.Text
Imports System.Web

Partial Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements IEditorHost
    ''' <summary>
    ''' Both constants are compared with m, the integer key value, to spot a left or right CTRL
    ''' press during a block drag.
    ''' </summary>
    Private Const KEYS_LEFT_CTRL As Integer = Keys.LControlKey
    Private Const KEYS_RIGHT_CTRL As Integer = Keys.RControlKey

    '''********************************************************************************************************************
    ''' <summary>Handles preview window key down event.</summary>
    ''' 
    ''' <param name="e">The Keys event.</param> 
    ''' <param name="m">The integer provided by the base control, used to tell the left and right CTRL keys apart.</param> 
    ''' <param name="o">ALT</param> 
    ''' <param name="x">CTRL</param> 
    ''' <param name="y">SHIFT</param>  
    ''' <param name="af">Output:  pass True if we handled the shortcut here, pass False so bubble-up processing will occur</param>  
    Private Sub HandleShortcutKey(ByVal e As Keys, ByVal m As Integer, ByVal o As Boolean, ByVal x As Boolean, ByVal y As Boolean, ByRef af As Boolean)

        ' Any exception in the dispatch clears pending undo state and is logged, so a failed
        ' shortcut never reaches the caller.
        Try
            ' Stays True unless the key is in the modifier/function-key list further down. Only
            ' keys that fall out of the Select without Exit Sub reach the closing
            ' TrackTextUndo(False).
            Dim p_bCheckActiveControl As Boolean = True
            ' ActiveForm is Nothing when none of the application's forms has focus; the key is
            ' then left unhandled.
            Dim fClosingFromForm As Form = Form.ActiveForm
            If fClosingFromForm Is Nothing Then
                Exit Sub
            End If
            ' While the cell-size window is active, only Tab is taken, with the SHIFT flag passed
            ' on. Every other key exits with af untouched, so normal processing goes on.
            Dim bClosingFromFormSizeWindow As Boolean = m_fCellSize IsNot Nothing AndAlso Form.ActiveForm.Name = m_fCellSize.Name
            If bClosingFromFormSizeWindow Then
                If e = Keys.Tab Then
                    m_fCellSize.HandleTabKey(y)
                    af = True
                End If
                Exit Sub
            End If
            ' Shortcuts below apply only while this form itself is the active form.
            If Form.ActiveForm IsNot Me Then
                Exit Sub
            End If
            ' VB runs the first matching Case, so Escape, F5 and F12 are handled by their own
            ' cases and never reach the long list of ignored keys further down.
            Select Case e

                ' af is not set, so F1 still falls through to TrackTextUndo(False) after the help
                ' page is requested.
                Case Keys.F1
                    AppUtilities.OpenUrl(LocaleSettings.GetHelpUrl(StringTable.GetString("", 62583)))
                ' F5 is marked handled and does nothing, so it goes no further.
                Case Keys.F5
                    af = True
                    Exit Sub
                Case Keys.Escape

                    ' A library drag is cancelled only when an operation is under way and a drag
                    ' handler exists. The insert id and the gallery-drag flag are reset before
                    ' CancelDrag.
                    If m_eLibraryOperation > LibraryOperation.None AndAlso BlockDragHandler IsNot Nothing Then
                        m_iInsertLibraryId = 0
                        m_bImageGalleryDragging = False
                        m_bEscapePressed = True
                        BlockDragHandler.CancelDrag()
                        af = True
                    End If
                    ' The async-wait abort flag is raised on every Escape, whether or not a drag
                    ' was cancelled.
                    m_bAbortAsyncWait = True
                    Exit Sub
                Case Keys.Enter
                    ' Enter is taken only while the browser control has focus; elsewhere it falls
                    ' through unhandled.
                    If ActiveControl Is MainBrowser Then

                        ' A text undo step is started before Enter can change text.
                        TrackTextUndo(True)

                        ' With no element selected, the document decides; if HandleEnterKey
                        ' returns False, the key falls through with af unset.
                        If Document.SelectedElementId = String.Empty Then
                            'no active element
                            If Document.HandleEnterKey() Then
                                af = True
                                Exit Sub
                            End If

                        Else

                            ' With an element selected, its action is dispatched and the key still
                            ' falls through with af unset, so the browser also sees it.
                            DispatchElementAction()
                        End If
                    End If
                Case Keys.S
                    ' CTRL alone saves, CTRL+SHIFT saves as, CTRL+ALT saves through the cloud file
                    ' dialog. CTRL+SHIFT+ALT+S matches none and falls through.
                    If x AndAlso Not y AndAlso Not o Then
                        'save
                        SaveDocument(False, "")
                        af = True
                        Exit Sub
                    ElseIf x AndAlso y AndAlso Not o Then
                        'save as
                        SaveDocument(True, "")
                        af = True
                        Exit Sub
                    ElseIf x AndAlso Not y AndAlso o Then
                        'save library
                        RunCloudAction(FileBrowserForm.DialogMode.Save)
                        af = True
                        Exit Sub
                    End If
                Case Keys.N
                    ' ALT is not checked, so CTRL+ALT+N acts like CTRL+N and CTRL+ALT+SHIFT+N like
                    ' CTRL+SHIFT+N.
                    If x AndAlso Not y Then
                        LoadDocument(ExportKind.FactoryDefault, True, Nothing, "", False)
                        af = True
                        Exit Sub
                    ElseIf x AndAlso y Then
                        LoadDocument(ExportKind.Blank, True, Nothing, "", False)
                        af = True
                        Exit Sub
                    End If
                Case Keys.O
                    ' CTRL+O uses the local open overload; CTRL+ALT+O opens through the cloud file
                    ' dialog.
                    If x AndAlso Not y AndAlso Not o Then
                        'open
                        LoadDocument("", False, True, True, True, True, Nothing, False, False)
                        af = True
                        Exit Sub
                    ElseIf x AndAlso Not y AndAlso o Then
                        'open library
                        RunCloudAction(FileBrowserForm.DialogMode.Open)
                        af = True
                        Exit Sub
                    End If
                Case Keys.V
                    ' Paste is taken only in the browser with CTRL alone. PasteContent records the
                    ' before and after states itself.
                    If ActiveControl Is MainBrowser AndAlso x AndAlso Not o AndAlso Not y Then
                        PasteContent(False)
                        af = True
                        Exit Sub
                    End If
                Case Keys.X
                    If ActiveControl Is MainBrowser AndAlso x AndAlso Not o AndAlso Not y Then
                        ' The text undo step starts before the cut. The type that CutSelection
                        ' returns then decides whether the key counts as handled.
                        TrackTextUndo(True)
                        Select Case Document.CutSelection(True)
                            Case StyleModel.StyleOption.None, StyleModel.StyleOption.Block
                                ' For no selection or a block, af stays False and the key goes on
                                ' to default processing.
                                Exit Sub
                            Case StyleModel.StyleOption.Text
                                ' A text cut flushes the pending text edit; any other returned
                                ' type just sets af.
                                CommitPendingTextEdit()
                        End Select
                        af = True
                        Exit Sub
                    End If
                Case Keys.Delete
                    If ActiveControl Is MainBrowser Then

                        ' Only a plain Delete removes the selection. ALT or SHIFT variants are
                        ' still marked handled, so they never reach the browser.
                        If Not o AndAlso Not y Then
                            DeleteSelection()
                        End If
                        af = True
                        Exit Sub
                    End If
                Case Keys.Insert

                    If ActiveControl Is MainBrowser Then
                        ' CTRL+INSERT copies and SHIFT+INSERT pastes. Every other INSERT
                        ' combination in the browser is swallowed with af True.
                        If x AndAlso Not o AndAlso Not y Then
                            ' The pending text edit is flushed first so the copy sees the current
                            ' text; CTRL+C does not do this.
                            CommitPendingTextEdit()
                            Document.CopySelection(False, False, StyleModel.StyleOption.None)
                        ElseIf Not x AndAlso Not o AndAlso y Then
                            PasteContent(False)
                            af = True
                            Exit Sub
                        End If
                        af = True
                        Exit Sub
                    End If
                Case Keys.Tab
                    If ActiveControl Is MainBrowser Then
                        ' The SHIFT flag is passed on to ApplyEditTarget, so Tab and SHIFT+Tab can
                        ' be told apart.
                        ApplyEditTarget(y)
                        af = True
                        Exit Sub
                    End If
                Case Keys.Z
                    ' Undo and redo do not check the focused control, so they work anywhere on
                    ' this form with CTRL alone.
                    If x AndAlso Not o AndAlso Not y Then
                        PerformUndo()
                        af = True
                        Exit Sub
                    End If
                Case Keys.Y
                    If x AndAlso Not o AndAlso Not y Then
                        PerformRedo()
                        af = True
                        Exit Sub
                    End If
                Case Keys.C
                    If ActiveControl Is MainBrowser AndAlso x AndAlso Not o AndAlso Not y Then
                        'smart copy
                        Document.CopySelection(False, False, StyleModel.StyleOption.None)
                        af = True
                        Exit Sub
                    End If
                Case Keys.A
                    If ActiveControl Is MainBrowser AndAlso x AndAlso Not o AndAlso Not y Then
                        'select all content
                        Document.SelectAll()
                        af = True
                        Exit Sub
                    End If
                Case Keys.F12
                    ' Outside advanced mode every F12 opens the Smart preview. Inside it the flags
                    ' choose the source: CTRL gives email, SHIFT browser, ALT text source,
                    ' CTRL+ALT HTML source, anything else Smart.
                    If AppUtilities.AdvancedMode Then

                        If x AndAlso Not y AndAlso Not o Then
                            ' Joining onto String.Empty makes a Nothing FriendlyName compare as
                            ' empty. With CTRL and no email client name, nothing opens but F12 is
                            ' still marked handled.
                            If String.Empty & m_tEmailInfo.FriendlyName <> String.Empty Then
                                ExportAndOpenPreview(StyleModel.MenuSource.Email)
                            End If

                        ElseIf Not x AndAlso y AndAlso Not o Then
                            If String.Empty & m_tBrowserInfo.FriendlyName <> String.Empty Then
                                ExportAndOpenPreview(StyleModel.MenuSource.Browser)
                            End If
                        ElseIf Not x AndAlso Not y AndAlso o Then
                            ExportAndOpenPreview(StyleModel.MenuSource.SourceTxt)
                        ElseIf x AndAlso Not y AndAlso o Then
                            ExportAndOpenPreview(StyleModel.MenuSource.SourceHtm)
                        Else
                            ExportAndOpenPreview(StyleModel.MenuSource.Smart)
                        End If
                    Else
                        ExportAndOpenPreview(StyleModel.MenuSource.Smart)
                    End If
                    af = True
                    Exit Sub
                Case Keys.B
                    If ActiveControl Is MainBrowser AndAlso x AndAlso Not y AndAlso Not o Then
                        '(bold)
                        ApplyStyleByName(StringTable.GetString("", 62760))
                        af = True
                        Exit Sub
                    End If
                Case Keys.I
                    If ActiveControl Is MainBrowser AndAlso x AndAlso Not y AndAlso Not o Then
                        '(italic)
                        ApplyStyleByName(StringTable.GetString("", 61367))
                        af = True
                        Exit Sub
                    End If
                Case Keys.U
                    If ActiveControl Is MainBrowser AndAlso x AndAlso Not y AndAlso Not o Then
                        '(underline)
                        ApplyStyleByName(StringTable.GetString("", 58895))
                        af = True
                        Exit Sub
                    End If
                Case Keys.Back
                    If ActiveControl Is MainBrowser Then
                        ' Only a plain Backspace deletes, inside a text undo step. ALT or SHIFT
                        ' variants are swallowed with af True.
                        If Not o AndAlso Not y Then
                            TrackTextUndo(True)

                            Document.DeleteBackward()
                        End If
                        af = True
                        Exit Sub
                    End If
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                    If ActiveControl Is MainBrowser Then
                        ' Live keyboard state is read here instead of the o/x/y flags. Any held
                        ' modifier leaves the arrow to the browser.
                        If Not My.Computer.Keyboard.ShiftKeyDown AndAlso Not My.Computer.Keyboard.CtrlKeyDown AndAlso Not My.Computer.Keyboard.AltKeyDown Then
                            ' af takes MoveSelection's result, so a move the document does not
                            ' perform goes on to the browser.
                            af = Document.MoveSelection(e)
                        End If
                        ' Arrows in the browser always exit here, so they skip the closing
                        ' TrackTextUndo(False).
                        Exit Sub
                    End If
                Case Keys.E
                    If ActiveControl Is MainBrowser AndAlso x AndAlso Not y AndAlso Not o Then
                        '(export)
                        If m_eRunMode = msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum.SendBlaster4 Then
                            RunExport(ExportForm.WorkingMode.SendBlaster4)
                        Else
                            RunExport(ExportForm.WorkingMode.Standard)
                        End If
                        af = True
                        Exit Sub
                    End If
                Case Keys.Subtract, Keys.Add
                    ' Keypad plus zooms in and keypad minus zooms out, one step at a time. Live
                    ' CTRL state is read rather than x.
                    If My.Computer.Keyboard.CtrlKeyDown Then
                        ChangeZoomLevel(e = Keys.Add, 1)
                        af = True
                        Exit Sub
                    End If
                ' These keys only clear the check flag, so modifier, paging and function keys
                ' never close a text undo step.
                Case Keys.Control, Keys.Shift, Keys.Alt, Keys.RWin, Keys.Escape, Keys.Menu, Keys.RMenu, Keys.LMenu, Keys.Shift, Keys.LShiftKey, Keys.RShiftKey,
                     Keys.Pause, Keys.Print, Keys.Snapshot, Keys.Scroll, Keys.Prior, Keys.Next, Keys.LWin, Keys.Apps, Keys.ShiftKey, Keys.Scroll, Keys.F2, Keys.F3, Keys.F4, Keys.F5, Keys.F6, Keys.F7,
                Keys.F8, Keys.F9, Keys.F10, Keys.F11, Keys.F12, Keys.F13, Keys.F14, Keys.F15, Keys.F16, Keys.F17, Keys.F18, Keys.F19, Keys.F20, Keys.F21, Keys.F22, Keys.F23, Keys.F24
                    p_bCheckActiveControl = False 'no need to worry about these!
                Case Keys.ControlKey, Keys.LControlKey, Keys.RControlKey
                    ' m is the key value from the event and is compared with the left/right CTRL
                    ' codes.
                    If m = KEYS_LEFT_CTRL OrElse m = KEYS_RIGHT_CTRL Then
                        'CHECK IF DRAG MOVING AND SWITCHING CONTROL TO COPY
                        If m_bDragMoveFormShown Then
                            'create copy of dragged elements
                            BlockDragHandler.Effect = DragHandleForm.DragEffect.Copy
                            BlockDragHandler.UpdateDragFeedback()
                            Document.SetDragKind(StyleModel.DragKind.DragCopy)
                        End If
                        ' In the browser the CTRL press exits here. Elsewhere it falls through to
                        ' TrackTextUndo(False).
                        If ActiveControl Is MainBrowser Then
                            Exit Sub
                        End If
                    End If

            End Select

            ' Reached only by keys that did not exit inside the Select.
            If p_bCheckActiveControl Then
                TrackTextUndo(False)
            End If

        Catch oException As Exception
            ' Pending undo state is dropped so a half-recorded change does not stay queued.
            UndoRedo.ClearPending()
            AppUtilities.LogError(oException, StringTable.GetString("", 59381), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Works in two passes. The first records the selected button, image or social element's inner
    ''' HTML, plus the image working buffer for images. The second empties that element and records
    ''' the result, but only if the selection type is unchanged. Text selections only start and
    ''' commit a text undo step here.
    ''' </summary>
    Private Sub DeleteSelection()  'Handle Del key press
        Try
            Dim sElementId As String = String.Empty

            ' This selection type drives the first pass and is compared later with
            ' GetActualSelectionType.
            Dim oSelectionType As StyleModel.StyleOption = Document.GetSelectionType(True)
            Dim btXmlWorkingBuffer() As Byte = Nothing

            Dim tElementType As String = String.Empty
            Select Case oSelectionType

                Case StyleModel.StyleOption.None, StyleModel.StyleOption.Block
                    Exit Sub
                Case StyleModel.StyleOption.Button
                    tElementType = StringTable.GetString("", 62811)

                Case StyleModel.StyleOption.Image
                    tElementType = StringTable.GetString("", 60271)
                    ' The working buffer is kept before the change so the second pass can tell
                    ' whether it changed.
                    btXmlWorkingBuffer = Document.Composits.WorkingBuffer
                Case StyleModel.StyleOption.Social
                    tElementType = StringTable.GetString("", 60671)

                Case StyleModel.StyleOption.Text
                    TrackTextUndo(True)
            End Select

            ' Length is used as a Boolean: any non-zero length is True, and that happens only for
            ' Button, Image and Social.
            If tElementType.Length Then
                sElementId = Document.SelectedElementId
                If sElementId = String.Empty Then
                    Exit Sub
                End If


                Dim oElementToRemove As HtmlElement = Document.GetElement(sElementId)


                If oElementToRemove Is Nothing Then
                    Exit Sub
                End If

                ' Before-state: the element's current inner HTML is recorded under its id with
                ' False.
                ApplyStyle(tElementType, HistoryState.ChangeKind.CellEdit, oElementToRemove.InnerHtml, False, oElementToRemove.Id, btXmlWorkingBuffer, "", "", False, Nothing, 0)

            End If

            Dim eActualSelectionType As StyleModel.StyleOption = Document.GetActualSelectionType(True)
            ' If the actual selection differs from the one just recorded, nothing is deleted.
            If eActualSelectionType <> oSelectionType Then
                Exit Sub
            End If


            Select Case eActualSelectionType

                Case StyleModel.StyleOption.None, StyleModel.StyleOption.Block
                    ' Nothing deletable is selected, so pending undo state is dropped.
                    UndoRedo.ClearPending()
                Case StyleModel.StyleOption.Button, StyleModel.StyleOption.Image, StyleModel.StyleOption.Social
                    CommitPendingTextEdit()
                    sElementId = Document.SelectedElementId
                    If sElementId = String.Empty Then
                        Exit Sub
                    End If

                    Dim oElement As HtmlElement = Document.GetElement(sElementId)
                    If oElement Is Nothing Then
                        Exit Sub
                    End If
                    ' The element keeps its place but its content is replaced with the document's
                    ' empty content for that id.
                    oElement.InnerHtml = Document.GetEmptyContent(oElement.Id)
                    Dim btNewDocXmlWorkingBuffer() As Byte = Nothing
                    If eActualSelectionType = StyleModel.StyleOption.Image Then
                        btNewDocXmlWorkingBuffer = Document.Composits.WorkingBuffer
                        ' If the buffer bytes match the copy kept before the change, Nothing is
                        ' passed, so the after-state carries no buffer.
                        If AppUtilities.BytesEqual(btXmlWorkingBuffer, btNewDocXmlWorkingBuffer) Then
                            'has not changed.. dont save it
                            btNewDocXmlWorkingBuffer = Nothing
                        End If
                    End If
                    ' After-state with True. tElementType is still valid because both selection
                    ' types matched.
                    ApplyStyle(tElementType, HistoryState.ChangeKind.CellEdit, oElement.InnerHtml, True, oElement.Id, btNewDocXmlWorkingBuffer, "", "", False, Nothing, 0)
                    ' Command state is reset once the element has been emptied.
                    Document.ResetCommandState()

                Case StyleModel.StyleOption.Text
                    CommitPendingTextEdit()
            End Select

        Catch oException As Exception
            UndoRedo.ClearPending()
            AppUtilities.LogError(oException, StringTable.GetString("", 60739), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' e is passed unchanged to GetPasteSelectionType and PasteSelection; the shortcuts above
    ''' always pass False. A first pass records the target's state before the paste, the paste runs,
    ''' then a second pass records the state after it.
    ''' </summary>
    Private Sub PasteContent(ByVal e As Boolean)
        Try
            ' The pending text edit is flushed so the before-state holds the latest typed text.
            CommitPendingTextEdit()

            Dim sElementId As String = String.Empty


            ' sContent holds the selected element's id, not content. It is used as a key for block
            ' lookups and for prefix tests.
            Dim sContent As String = Document.SelectedElementId
            Dim bRedoBlockStyle As Boolean = False
            Dim bRedoCellStyle As Boolean = False
            ' The type expected from the paste decides what is recorded before it.
            Dim oTextSelectionType As StyleModel.StyleOption = Document.GetPasteSelectionType(sElementId, e)


            If oTextSelectionType = StyleModel.StyleOption.Block Then
                ' A block paste records the whole document bytes as a contents change.
                ApplyStyle(StringTable.GetString("", 61065), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)
            ElseIf oTextSelectionType = StyleModel.StyleOption.Text Then
                ' A text paste records the active cell's guid; with no active cell nothing is
                ' pasted.
                Dim oCell As HtmlElement = Document.GetActiveCell()
                If oCell Is Nothing Then
                    Exit Sub
                End If
                Dim tCellGuid As String = Document.GetCellGuid(oCell.Id)
                ApplyStyle(StringTable.GetString("", 60285), HistoryState.ChangeKind.TextEdit, tCellGuid, False, ElementHelper.GetElementId(oCell), Nothing, "", "", False, Nothing, 0)
            ElseIf oTextSelectionType = StyleModel.StyleOption.CellStyle OrElse oTextSelectionType = StyleModel.StyleOption.CellStyleLayout Then
                bRedoCellStyle = True
            ElseIf oTextSelectionType = StyleModel.StyleOption.BlockStyle OrElse oTextSelectionType = StyleModel.StyleOption.BlockStyleLayout Then
                bRedoBlockStyle = True
            ElseIf oTextSelectionType >= StyleModel.StyleOption.ImageCaption AndAlso oTextSelectionType <= StyleModel.StyleOption.Cell Then
                If sContent.StartsWith(StringTable.GetString("", 60292)) Then
                    bRedoCellStyle = True
                ElseIf sContent.StartsWith(StringTable.GetString("", 62061)) Then
                    bRedoBlockStyle = True
                End If
            End If

            If bRedoCellStyle Then
                Dim oStyleCheck As HtmlBlock = Document.FindBlockEntry(sContent)
                ' A missing or locked block stops the paste before anything changes.
                If oStyleCheck Is Nothing Then
                    Exit Sub
                ElseIf oStyleCheck.IsLocked Then
                    Exit Sub
                End If
                Dim oCellStyle As StyleModel.CellFormat = Document.GetCellFormat(sContent)
                If oCellStyle Is Nothing Then
                    Exit Sub
                End If
                ' Cell-style before-state: the format's style text is recorded under the selected
                ' id.
                ApplyStyle(StringTable.GetString("", 61752), HistoryState.ChangeKind.CellStyle, oCellStyle.StyleText, False, sContent, Nothing, "", "", False, Nothing, 0)
            ElseIf bRedoBlockStyle Then

                Dim oStyleCheck As HtmlBlock = Document.FindBlockEntry(sContent)
                If oStyleCheck Is Nothing Then
                    Exit Sub
                ElseIf oStyleCheck.IsLocked Then
                    Exit Sub
                End If
                Dim oBlockStyle As StyleModel.CellFormat = Document.GetBlockFormat(sContent)
                If oBlockStyle Is Nothing Then
                    Exit Sub
                End If
                ApplyStyle(StringTable.GetString("", 63707), HistoryState.ChangeKind.BlockStyle, oBlockStyle.StyleText, False, sContent, Nothing, "", "", False, Nothing, 0)
            End If
            ' Both flags are cleared so the second pass follows what PasteSelection actually did,
            ' not the prediction.
            bRedoCellStyle = False
            bRedoBlockStyle = False


            ' A result of None means nothing was pasted and the else branch drops the pending
            ' state.
            Dim oSelectionType As StyleModel.StyleOption = Document.PasteSelection(sElementId, e) 'returns None if nothing is selected 

            If oSelectionType > StyleModel.StyleOption.None Then

                Select Case oSelectionType
                    Case StyleModel.StyleOption.Block
                        ' After-state for a block paste: the document bytes again, with True.
                        ApplyStyle(StringTable.GetString("", 61065), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                    Case StyleModel.StyleOption.Text

                        Dim oCell As HtmlElement = Document.GetActiveCell()
                        If oCell Is Nothing Then
                            Exit Sub
                        End If
                        Dim tCellGuid As String = Document.GetCellGuid(oCell.Id)

                        ApplyStyle(StringTable.GetString("", 60285), HistoryState.ChangeKind.TextEdit, tCellGuid, True, ElementHelper.GetElementId(oCell), Nothing, "", "", False, Nothing, 0)
                    Case StyleModel.StyleOption.CellStyle, StyleModel.StyleOption.CellStyleLayout
                        bRedoCellStyle = True
                    Case StyleModel.StyleOption.BlockStyle, StyleModel.StyleOption.BlockStyleLayout
                        bRedoBlockStyle = True
                    ' Same ordered range as the first pass, written as a Case range.
                    Case StyleModel.StyleOption.ImageCaption To StyleModel.StyleOption.Cell
                        If sContent.StartsWith(StringTable.GetString("", 60292)) Then
                            bRedoCellStyle = True
                        ElseIf sContent.StartsWith(StringTable.GetString("", 62061)) Then
                            bRedoBlockStyle = True
                        End If
                End Select

                If bRedoCellStyle Then
                    Dim oCellStyle As StyleModel.CellFormat = Document.GetCellFormat(sContent)
                    If oCellStyle Is Nothing Then
                        ' Throwing sends control to the Catch, which clears pending undo state and
                        ' logs. The first pass only exits in this case.
                        Throw New Exception(StringTable.GetString("", 62408))
                    End If
                    ApplyStyle(StringTable.GetString("", 61752), HistoryState.ChangeKind.CellStyle, oCellStyle.StyleText, True, sContent, Nothing, "", "", False, Nothing, 0)
                    ' The style dropdown and marquee are refreshed from the selected id after the
                    ' cell style is recorded.
                    Document.UpdateStyleSelection(sContent) 'make sure to update the style dropdown and marquee
                ElseIf bRedoBlockStyle Then
                    ' Block styles are refreshed before the block format is read back.
                    Document.RefreshBlockStyles()
                    Dim oBlockStyle As StyleModel.CellFormat = Document.GetBlockFormat(sContent)
                    If oBlockStyle Is Nothing Then
                        Throw New Exception(StringTable.GetString("", 61557))
                    End If
                    ApplyStyle(StringTable.GetString("", 63707), HistoryState.ChangeKind.BlockStyle, oBlockStyle.StyleText, True, sContent, Nothing, "", "", False, Nothing, 0)
                End If


                ' With no pasted element id, command state is reset and nothing is selected.
                If sElementId.Length = 0 Then
                    Document.ResetCommandState()
                    Exit Sub
                End If

                ' The pasted element is looked up through the browser's element collection by id.
                Dim oElement As HtmlElement = MainBrowser.Document.All.Item(sElementId)
                If oElement Is Nothing Then
                    Exit Sub
                End If
                ' An empty Point with the left button is passed as if the element had been
                ' clicked, so it becomes the selection.
                HandleElementMouseDown(New Point, oElement, True, System.Windows.Forms.MouseButtons.Left)
            Else
                ' Nothing was pasted, so the before-state recorded above is dropped.
                UndoRedo.ClearPending()
            End If
        Catch oException As Exception

            UndoRedo.ClearPending()
            AppUtilities.LogError(oException, StringTable.GetString("", 58117), "", False)
        End Try
    End Sub


    ''' <summary>
    ''' e is an element id; its prefix decides between the image path and the button path. The
    ''' before-state is the element's outer HTML, then the document toggles the style, and the new
    ''' outer HTML is recorded if the toggle succeeded.
    ''' </summary>
    Private Sub ToggleElementStyle(ByVal e As String) 'replace hyperlink, image or button
        Try

            ' An empty id does nothing and records nothing.
            If e = String.Empty Then
                Exit Sub
            End If

            ' Image ids are mapped to their wrapper element. The image prefix is removed and the
            ' wrapper prefix is put in front, so imageprefix+S becomes wrapperprefix+S. Replace
            ' removes every occurrence of the prefix, not only the leading one.
            Dim bImageOrButten As Boolean = e.StartsWith(StringTable.GetString("", 58975))

            If bImageOrButten Then
                Dim tWrapId As String = StringTable.GetString("", 63259) & e.Replace(StringTable.GetString("", 58975), String.Empty)
                Dim oElementMain As HtmlElement = MainBrowser.Document.GetElementById(tWrapId)

                ' A missing wrapper stops before any toggle or record.
                If oElementMain Is Nothing Then
                    Exit Sub
                End If

                Dim sStyleBeforeChange As String = oElementMain.OuterHtml
                ' Image before-state: the wrapper's outer HTML under the wrapper id.
                ApplyStyle(StringTable.GetString("", 60195), HistoryState.ChangeKind.ImageStyle, sStyleBeforeChange, False, tWrapId, Nothing, "", "", False, Nothing, 0)
            ElseIf e.StartsWith(StringTable.GetString("", 60363)) Then
                ' Button ids are looked up as they are, with no mapping.
                Dim oElementButton As HtmlElement = MainBrowser.Document.GetElementById(e)
                If oElementButton Is Nothing Then
                    Exit Sub
                End If

                Dim sStyleBeforeChange As String = oElementButton.OuterHtml
                ' Button before-state: the button's outer HTML under its own id.
                ApplyStyle(StringTable.GetString("", 62773), HistoryState.ChangeKind.Button, sStyleBeforeChange, False, e, Nothing, "", "", False, Nothing, 0)

            End If

            ' Stays False when e matches neither prefix, which ends in ClearPending.
            Dim bOK As Boolean = False

            If e.StartsWith(StringTable.GetString("", 58975)) Then
                bOK = Document.ToggleImageStyle(e)

            ElseIf e.StartsWith(StringTable.GetString("", 60363)) Then

                bOK = Document.ToggleButtonStyle(e)
            End If

            If bOK Then
                ' DoEvents lets queued messages run before the element's outer HTML is read back.
                System.Windows.Forms.Application.DoEvents()
                ' The style dropdown follows the toggled element; the command state is then reset.
                Document.UpdateStyleSelection(e)
                Document.ResetCommandState()

                If e.StartsWith(StringTable.GetString("", 58975)) Then
                    ' The same wrapper mapping as above gives the element to record after the
                    ' toggle.
                    Dim tId As String = StringTable.GetString("", 63259) & e.Replace(StringTable.GetString("", 58975), String.Empty)
                    Dim oElement As HtmlElement = MainBrowser.Document.GetElementById(tId)
                    If oElement Is Nothing Then
                        Exit Sub
                    End If

                    ' Image after-state: the wrapper's new outer HTML with True.
                    ApplyStyle(StringTable.GetString("", 60195), HistoryState.ChangeKind.ImageStyle, oElement.OuterHtml, True, tId, Nothing, "", "", False, Nothing, 0)
                ElseIf e.StartsWith(StringTable.GetString("", 60363)) Then
                    Dim oElement As HtmlElement = MainBrowser.Document.GetElementById(e)
                    If oElement Is Nothing Then
                        Exit Sub
                    End If
                    ' Button after-state: the button's new outer HTML with True.
                    ApplyStyle(StringTable.GetString("", 62773), HistoryState.ChangeKind.Button, oElement.OuterHtml, True, e, Nothing, "", "", False, Nothing, 0)
                End If


            Else
                ' Failed or unknown toggle: the before-state recorded above is dropped.
                UndoRedo.ClearPending()
            End If

        Catch oException As Exception
            UndoRedo.ClearPending()
            ' Errors are logged after dropping pending undo state, like the other helpers.
            AppUtilities.LogError(oException, StringTable.GetString("", 60642), "", False)
        End Try
    End Sub


    '''********************************************************************************************************************
    ''' <summary>Handles preview window key up event.</summary>
    ''' 
    ''' <param name="e">The Keys event.</param> 
    ''' <param name="m">The integer provided by the base control.</param> 
    ''' <param name="o">ALT</param> 
    ''' <param name="x">CTRL</param> 
    ''' <param name="y">SHIFT</param>  
    ''' <param name="af">Output:  pass True if we handled the shortcut here, pass False so bubble-up processing will occur</param> 
    Private Sub HandleDragMoveKey(ByVal e As Keys, ByVal m As Integer, ByVal o As Boolean, ByVal x As Boolean, ByVal y As Boolean, ByRef af As Boolean)

        Try
            ' During a drag-move, releasing CTRL undoes the switch to copy made in
            ' HandleShortcutKey and ends handling of this key.
            If m_bDragMoveFormShown Then

                Select Case e
                    Case Keys.ControlKey, Keys.LControlKey, Keys.RControlKey
                        'SWITCHING CONTROL BACK TO MOVE
                        BlockDragHandler.Effect = DragHandleForm.DragEffect.Move
                        BlockDragHandler.UpdateDragFeedback()
                        Document.SetDragKind(StyleModel.DragKind.DragMove)
                        Exit Sub
                End Select

            End If

            ' Runs only while this form is active, a document exists, the browser has focus and
            ' ALT or CTRL is held.
            If Form.ActiveForm Is Me AndAlso Document IsNot Nothing AndAlso ActiveControl Is MainBrowser AndAlso (o OrElse x) Then
                ' While TextEditTimer is enabled the range and command state are left alone.
                If Not TextEditTimer.Enabled Then
                    Document.EnsureRangeSelected() 'makes sure that a proper range is selected
                    Document.ResetCommandState() 'disable as tab or return would exec and key down would too, causing a double exec 
                End If
            End If
        Catch oException As Exception
            AppUtilities.LogError(oException, StringTable.GetString("", 57735), "", False)
        End Try
    End Sub

    ' The form previews the keys (KeyPreview): its key down and key up events hand them to the two handlers above.
    Private Sub OnPreviewKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' KeyValue goes in as m. e.Handled is a property passed ByRef, so VB copies af back into
        ' it when the call returns.
        HandleShortcutKey(e.KeyCode, e.KeyValue, e.Alt, e.Control, e.Shift, e.Handled)
    End Sub

    Private Sub OnPreviewKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        ' Key up goes to the same parameter list, and af is written back into e.Handled in the
        ' same way.
        HandleDragMoveKey(e.KeyCode, e.KeyValue, e.Alt, e.Control, e.Shift, e.Handled)
    End Sub

End Class
