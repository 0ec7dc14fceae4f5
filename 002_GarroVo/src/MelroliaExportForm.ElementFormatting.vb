Imports System.Runtime.InteropServices

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    Private m_bLoaded As Boolean

    ''' <summary>
    ''' Maps an element to its partner element by id. The id must start with the prefix from
    ''' StringTable.htk key 58231; that prefix is removed, the prefix from key 61956 is put in
    ''' front, and the page is searched for the result. With prefixes P and Q, an id P12 becomes
    ''' Q12. The result is Nothing when the element or its id is Nothing, the prefix does not match,
    ''' no element has the new id, or an exception occurs (which is logged).
    ''' </summary>
    Friend Function GetTargetElement(ByVal element As HtmlElement) As HtmlElement
        Dim target As HtmlElement = Nothing
        Try
            If element Is Nothing Then Return target
            If element.Id Is Nothing Then Return target
            ' The prefix test uses ElementHelper.GetElementId, while the replacement below works
            ' on element.Id directly.
            If Not ElementHelper.GetElementId(element).StartsWith(StringTable.htk("", 58231)) Then Return target

            ' Replace removes every occurrence of the prefix, not only the leading one.
            Dim baseId As String = element.Id.Replace(StringTable.htk("", 58231), String.Empty)
            Dim targetId As String = StringTable.htk("", 61956) & baseId
            ' Document.All.Item gives Nothing when no element has this id, and that Nothing
            ' becomes the result.
            target = MainBrowser.Document.All.Item(targetId)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 62047), "", False)
        End Try
        Return target
    End Function

    ''' <summary>
    ''' Sets the alignment of an image element as one undo step. ElementContent is built from the
    ''' element and from the two style elements that FindStyleElement returns for True and for
    ''' False. The page element that holds the markup is found by an id made of the prefix from key
    ''' 63259 plus content.Id without the prefix from key 58975. That element's OuterHtml is the
    ''' before state. When Document.ApplyImageContent accepts the change, content.OuterHtml replaces
    ''' it and becomes the after state.
    ''' </summary>
    Private Sub ApplyImageStyle(ByVal element As HtmlElement, ByVal alignment As StyleModel.Alignment)
        Try
            Dim topElement As HtmlElement = FindStyleElement(element, True)
            Dim bottomElement As HtmlElement = FindStyleElement(element, False)
            Dim content As New ElementContent(element, topElement, bottomElement, Document.DocumentGuid)
            If content Is Nothing Then Exit Sub
            With content
                .ImageAlignment = alignment
            End With
            Dim styleId As String = StringTable.htk("", 63259) & content.Id.Replace(StringTable.htk("", 58975), String.Empty)
            Dim styleElement As HtmlElement = MainBrowser.Document.GetElementById(styleId)
            ' Nothing has been recorded yet at this point, so leaving here needs no undo cleanup.
            If styleElement Is Nothing Then Exit Sub
            ' ApplyStyle with False receives the markup before the change, and the paired call
            ' with True receives the markup after it. UndoRedo.DropPendingStep discards the opened
            ' step when the change is rejected or throws.
            ApplyStyle(StringTable.htk("", 63172), HistoryState.ChangeKind.ImageStyle, styleElement.OuterHtml, False, styleId, Nothing, "", "", False, Nothing, 0)
            If Document.ApplyImageContent(element, content, False) = True Then
                Dim newHtml As String = content.OuterHtml
                ' ToolbarTimer is off while Document.UpdateSelection runs and is switched on again
                ' right after. The same bracket appears in each edit in this file.
                styleElement.OuterHtml = newHtml : ToolbarTimer.Enabled = False : Document.UpdateSelection()
                ToolbarTimer.Enabled = True
                ApplyStyle(StringTable.htk("", 63172), HistoryState.ChangeKind.ImageStyle, newHtml, True, styleId, Nothing, "", "", False, Nothing, 0)
                UpdateSelectedElementControls()
            Else
                UndoRedo.DropPendingStep()
            End If

        Catch ex As Exception
            ' On any error the timer is switched back on and the open history step is dropped
            ' before logging, so a failed edit leaves neither behind.
            ToolbarTimer.Enabled = True : UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 62286), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as ApplyImageStyle, but the element itself holds the markup.
    ''' ContentTransform carries the new HorizontalAlignment, Document.ApplySocialTransform decides
    ''' whether it applies, and transform.OuterHtml replaces the element. Here the after state is
    ''' recorded before the element's markup is swapped, and RefreshToolbarState updates the
    ''' controls afterwards.
    ''' </summary>
    Private Sub ApplySocialWidget(ByVal element As HtmlElement, ByVal alignment As StyleModel.Alignment)
        Try
            Dim transform As New ContentTransform(element)
            If transform Is Nothing Then Exit Sub
            With transform
                .HorizontalAlignment = alignment
            End With
            ' The element's own id keys both history calls, because the element itself is the one
            ' replaced.
            ApplyStyle(StringTable.htk("", 60568), HistoryState.ChangeKind.Social, element.OuterHtml, False, element.Id, Nothing, "", "", False, Nothing, 0)
            If Document.ApplySocialTransform(element, transform) = True Then
                Dim newHtml As String = transform.OuterHtml
                ApplyStyle(StringTable.htk("", 60568), HistoryState.ChangeKind.Social, newHtml, True, element.Id, Nothing, "", "", False, Nothing, 0)
                element.OuterHtml = newHtml : ToolbarTimer.Enabled = False : Document.UpdateSelection()
                ToolbarTimer.Enabled = True
                RefreshToolbarState()
            Else
                UndoRedo.DropPendingStep()
            End If

        Catch ex As Exception
            ToolbarTimer.Enabled = True : UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 61315), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Locks or unlocks one element as one undo step, using the same holder lookup and markup swap
    ''' as ApplyImageStyle. If Ctrl is held at the moment of the call, the work goes to
    ''' SetAllElementsLocked instead. That method changes every matching element on the page and
    ''' brings its own prompt and progress display.
    ''' </summary>
    Private Sub SetElementLocked(ByVal element As HtmlElement, ByVal locked As Boolean)
        Try
            Dim ctrlIsDown As Boolean = My.Computer.Keyboard.CtrlKeyDown
            If ctrlIsDown Then
                SetAllElementsLocked(locked, False) : Exit Sub
            End If

            Dim topElement As HtmlElement = FindStyleElement(element, True)
            Dim bottomElement As HtmlElement = FindStyleElement(element, False)
            Dim content As New ElementContent(element, topElement, bottomElement, Document.DocumentGuid)
            If content Is Nothing Then Exit Sub
            content.Locked = locked
            Dim styleId As String = StringTable.htk("", 63259) & content.Id.Replace(StringTable.htk("", 58975), String.Empty)
            Dim styleElement As HtmlElement = MainBrowser.Document.GetElementById(styleId)
            If styleElement Is Nothing Then Exit Sub
            ApplyStyle(StringTable.htk("", 62727), HistoryState.ChangeKind.ImageStyle, styleElement.OuterHtml, False, styleId, Nothing, "", "", False, Nothing, 0)
            If Document.ApplyImageContent(element, content, False) = True Then
                Dim newHtml As String = content.OuterHtml
                styleElement.OuterHtml = newHtml : ToolbarTimer.Enabled = False : Document.UpdateSelection()
                ToolbarTimer.Enabled = True
                ApplyStyle(StringTable.htk("", 62727), HistoryState.ChangeKind.ImageStyle, newHtml, True, styleId, Nothing, "", "", False, Nothing, 0)
                UpdateSelectedElementControls()
            Else
                UndoRedo.DropPendingStep()
            End If

        Catch ex As Exception
            ToolbarTimer.Enabled = False : UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 58138), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Sets Locked on every element with the tag from key 57770 whose id starts with the prefix
    ''' from key 58975. With silent False it may ask for confirmation, shows progress through
    ''' LoadingIndicator, and records one history entry whose before value is Not locked and whose
    ''' after value is locked. With silent True it asks nothing, records nothing, and reports
    ''' progress through DrawUndoRedoProgress. Every path, including a caught error, ends at
    ''' SkipDoingAll, which hides the lightbox.
    ''' </summary>
    Private Sub SetAllElementsLocked(ByVal locked As Boolean, ByVal silent As Boolean)
        Try
            If Document Is Nothing Then GoTo SkipDoingAll
            Dim elementIds As New List(Of String)
            ' Ids are gathered first; the loop below fetches each element again by id instead of
            ' keeping these references.
            For Each element As HtmlElement In MainBrowser.Document.GetElementsByTagName(StringTable.htk("", 57770))
                Dim elementId As String = ElementHelper.GetElementId(element)
                If elementId.StartsWith(StringTable.htk("", 58975)) Then elementIds.Add(elementId)
            Next
            ' When no element matches there is nothing to do, but the lightbox is still hidden at
            ' the label.
            If elementIds.Count = 0 Then GoTo SkipDoingAll

            If silent = False Then
                ' The prompt appears only for two or more elements, and only until dontAskAgain
                ' comes back True once; that saves setting key 59681.
                If elementIds.Count > 1 Then
                    If AppUtilities.GetSetting(StringTable.htk("", 59681), False) = False Then
                        Dim messageKey As String = StringTable.htk("", 59031)
                        Dim title As String = StringFormatter.Format(StringTable.htk("", 60558))
                        Dim dontAskAgain As Boolean = False
                        SetLightboxVisible(True, True, 0UI)
                        Dim answer As MsgBoxResult = AppUtilities.ShowMessage(Me, StringFormatter.Format(messageKey), CType(MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation, AppUtilities.MessageSeverity), title, dontAskAgain)
                        If dontAskAgain = True Then AppUtilities.SaveSetting(StringTable.htk("", 59681), True)
                        ' Cancel leaves before any history entry is opened, so no DropPendingStep
                        ' is needed.
                        If answer = MsgBoxResult.Cancel Then
                            SetLightboxVisible(False, True, 0UI) : GoTo SkipDoingAll
                        End If
                    End If
                End If
            End If

            ' The progress total is the element count, and m_iLoadingProgressCurrent rises by one
            ' per element in the loop. For 5 elements it runs from 1 to 5.
            If elementIds.Count > 1 AndAlso silent = False Then
                LoadingIndicator.Text = StringFormatter.Format(StringTable.htk("", 60585)) : m_iLoadingProgressTotal = elementIds.Count : m_iLoadingProgressCurrent = 0 : LoadingIndicator.Visible = True : SetLightboxVisible(True, True, 0UI)
            End If

            If silent = False Then ApplyStyle(StringTable.htk("", 62727), HistoryState.ChangeKind.ImageAllLock, Not locked, False, "", Nothing, "", "", False, Nothing, 0)

            Dim lockValue As String = String.Empty
            ' Chosen once from locked, then written to the attribute of key 58878 on every element
            ' in the loop.
            If locked = True Then lockValue = StringTable.htk("", 62646) Else lockValue = StringTable.htk("", 58604)
            Dim progressIndex As Integer = 1
            For Each elementId As String In elementIds
                If silent = True Then
                    ' Silent runs count progressIndex from 1, so the first call reports 1 of N.
                    DrawUndoRedoProgress(progressIndex, elementIds.Count) : progressIndex = progressIndex + 1
                Else
                    m_iLoadingProgressCurrent += 1 : LoadingIndicator.Refresh()
                End If

                Dim element As HtmlElement = MainBrowser.Document.GetElementById(elementId)

                Dim topElement As HtmlElement = FindStyleElement(element, True)
                Dim bottomElement As HtmlElement = FindStyleElement(element, False)
                Dim content As New ElementContent(element, topElement, bottomElement, Document.DocumentGuid)
                If content Is Nothing Then GoTo SkipDoingAll
                content.Locked = locked
                Document.ApplyImageContent(element, content, False)
                element.SetAttribute(StringTable.htk("", 58878), lockValue)
            Next

            If silent = False Then ApplyStyle(StringTable.htk("", 62727), HistoryState.ChangeKind.ImageAllLock, locked, True, "", Nothing, "", "", False, Nothing, 0)
            ' One selection update runs after all elements, not one per element.
            ToolbarTimer.Enabled = False : Document.UpdateSelection() : ToolbarTimer.Enabled = True
        Catch ex As Exception
            ToolbarTimer.Enabled = True
            If silent = False Then UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 58881), "", False)
        End Try
' Reached after success, after cancel, with an empty list, and after a caught error alike.
SkipDoingAll:
        SetLightboxVisible(False, True, 0UI)
    End Sub

    ''' <summary>
    ''' Handles line-height menu items. The item's Tag holds the step as a number, which is read
    ''' with Val and passed to ApplyTextEdit. Val reads the leading number of the tag's text, so a
    ''' tag of "3" gives 3 and a tag with no leading digits gives 0. A sender that is not a
    ''' ToolStripDropDownItem is ignored.
    ''' </summary>
    Private Sub OnDropDownItemClicked(ByVal sender As Object, ByVal e As EventArgs)
        If m_bLoaded = False Then Exit Sub

        Try
            If sender Is Nothing Then Exit Sub

            Dim item As ToolStripDropDownItem = TryCast(sender, ToolStripDropDownItem)
            If item Is Nothing Then Exit Sub

            Dim scale As FontSettings.LineHeightStep = Val(item.Tag)
            ApplyTextEdit(scale)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 61559), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Shared handler for the three justify buttons and TextPanelButton4; the selected element
    ''' decides the path. An id with the prefix from key 58231 goes to ApplyButtonAction. An id with
    ''' the prefix from key 62476 goes to ApplySocialWidget. In both cases the alignment is Left or
    ''' Right for those two buttons and Center for any other sender. Any other id goes to
    ''' ApplyFormatCommand, with an alignment read from the button's Tag.
    ''' </summary>
    Private Sub OnAlignButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles FontJustifyLeftButton.Click, FontJustifyCenterButton.Click, FontJustifyRightButton.Click, TextPanelButton4.Click
        If m_bLoaded = False Then Exit Sub

        Try

            Dim selectedId As String = Document.SelectedElementId
            If selectedId.StartsWith(StringTable.htk("", 58231)) Then
                Dim element As HtmlElement = MainBrowser.Document.All.Item(selectedId)
                If element Is Nothing Then Exit Sub

                Dim alignment As StyleModel.Alignment = StyleModel.Alignment.Center
                If sender Is FontJustifyLeftButton Then
                    alignment = StyleModel.Alignment.Left
                ElseIf sender Is FontJustifyRightButton Then
                    alignment = StyleModel.Alignment.Right
                End If
                ApplyButtonAction(element, alignment)
                Exit Sub
            End If

            If selectedId.StartsWith(StringTable.htk("", 62476)) Then
                Dim socialElement As HtmlElement = MainBrowser.Document.All.Item(selectedId)
                If socialElement Is Nothing Then Exit Sub

                Dim socialAlignment As StyleModel.Alignment = StyleModel.Alignment.Center
                If sender Is FontJustifyLeftButton Then
                    socialAlignment = StyleModel.Alignment.Left
                ElseIf sender Is FontJustifyRightButton Then
                    socialAlignment = StyleModel.Alignment.Right
                End If
                ApplySocialWidget(socialElement, socialAlignment)
                Exit Sub
            End If

            ' DirectCast throws for a sender that is not a ToolStripButton, and Tag.ToString
            ' throws when the tag is missing. Both end in the catch and are logged, with nothing
            ' changed.
            Dim button As ToolStripButton = DirectCast(sender, ToolStripButton)
            Dim buttonAlignment As StyleModel.Alignment = StyleModel.Alignment.Left
            ' The normalized tag is compared with three strings; any other tag keeps the Left
            ' default.
            Select Case StringFormatter.Normalize(button.Tag.ToString)
                Case StringTable.htk("", 63367)
                    buttonAlignment = StyleModel.Alignment.Right
                Case StringTable.htk("", 59997)
                    buttonAlignment = StyleModel.Alignment.Center
                Case StringTable.htk("", 59448)
                    buttonAlignment = StyleModel.Alignment.Full
            End Select
            ApplyFormatCommand(buttonAlignment)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 59075), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Changes the line height of the selected text element as one undo step: record the markup
    ''' before, call Document.ApplyFormat with the step, then record the markup after.
    ''' </summary>
    Private Sub ApplyTextEdit(ByVal scale As FontSettings.LineHeightStep)
        Try

            Dim element As HtmlElement = Document.GetSelectedTextElement()
            If element Is Nothing Then Exit Sub
            ApplyStyle(StringTable.htk("", 62414), HistoryState.ChangeKind.TextEdit, element.OuterHtml, False, ElementHelper.GetElementId(element), Nothing, "", "", False, Nothing, 0)

            If Document.ApplyFormat(StyleModel.ColorMode.LineHeight, scale) = True Then
                ' After CleanupContent and UpdateSelection, the element is looked up again by its
                ' id, and its fresh markup is what the after state records.
                Document.CleanupContent() : Document.UpdateSelection() : element = MainBrowser.Document.GetElementById(ElementHelper.GetElementId(element))
            Else
                UndoRedo.DropPendingStep() : Exit Sub
            End If
            ' If no element has the id any more, throwing sends control to the catch, which drops
            ' the open history step instead of recording an after state.
            If element Is Nothing Then Throw New Exception(StringFormatter.Format(StringTable.htk("", 63549)))
            ApplyStyle(StringTable.htk("", 62414), HistoryState.ChangeKind.TextEdit, element.OuterHtml, True, ElementHelper.GetElementId(element), Nothing, "", "", False, Nothing, 0)
            RefreshFormatControls()

        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 59904), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ApplyTextEdit, but the change is Document.ApplyDocumentPartFont for the given
    ''' part and the history label is key 62925.
    ''' </summary>
    Private Sub ApplyTextEditWithOptions(ByVal part As StyleModel.DocumentPart)
        Try

            Dim element As HtmlElement = Document.GetSelectedTextElement()
            If element Is Nothing Then Exit Sub
            ApplyStyle(StringTable.htk("", 62925), HistoryState.ChangeKind.TextEdit, element.OuterHtml, False, ElementHelper.GetElementId(element), Nothing, "", "", False, Nothing, 0)

            If Document.ApplyDocumentPartFont(part) = True Then
                Document.CleanupContent() : Document.UpdateSelection() : element = MainBrowser.Document.GetElementById(ElementHelper.GetElementId(element))
            Else
                UndoRedo.DropPendingStep() : Exit Sub
            End If
            If element Is Nothing Then Throw New Exception(StringFormatter.Format(StringTable.htk("", 63549)))
            ApplyStyle(StringTable.htk("", 62925), HistoryState.ChangeKind.TextEdit, element.OuterHtml, True, ElementHelper.GetElementId(element), Nothing, "", "", False, Nothing, 0)
            RefreshFormatControls()

        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 57968), "", False)
        End Try
    End Sub

    ''' <summary>Sets the paragraph at the caret back to the font of the document part it lies in (Document.GetCurrentDocumentPart), as one undo step.</summary>
    Private Sub ApplyDocumentPart()
        ApplyTextEditWithOptions(Document.GetCurrentDocumentPart())
    End Sub

    ''' <summary>
    ''' "Decrease paragraph space" (menu item 310) on (bOn) or off for the paragraph at the caret: its
    ''' top and bottom margins go to 0, or back to the style's; one undo step.
    ''' </summary>
    Private Sub ApplyFormatFlag(ByVal bOn As Boolean)
        Try
            Dim element As HtmlElement = Document.GetCurrentTextBlock()
            If element Is Nothing Then Exit Sub
            ' Both history calls here, and in ToggleElementAttribute, pass an empty label.
            ApplyStyle(String.Empty, HistoryState.ChangeKind.TextEdit, element.OuterHtml, False, ElementHelper.GetElementId(element), Nothing, "", "", False, Nothing, 0)
            Dim sMargin As String = If(bOn, "0", String.Empty)
            ' Two nested SetCssValue calls set margin-top and then margin-bottom on the same style
            ' string; with bOn False the value given is empty.
            element.Style = StyleModel.SetCssValue(StyleModel.SetCssValue(element.Style, "margin-top", sMargin), "margin-bottom", sMargin)
            Document.UpdateSelection()
            ApplyStyle(String.Empty, HistoryState.ChangeKind.TextEdit, element.OuterHtml, True, ElementHelper.GetElementId(element), Nothing, "", "", False, Nothing, 0)
            RefreshFormatControls()
        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, String.Empty, "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Success/failure styling (menu item 34) on or off for the paragraph at the caret: the attribute
    ''' StyleModel.ATTR_SUCCESSFAILURE is set to 1 when empty and emptied when set; one undo step.
    ''' </summary>
    Private Sub ToggleElementAttribute()
        Try
            Dim element As HtmlElement = Document.GetCurrentTextBlock()
            If element Is Nothing Then Exit Sub
            ApplyStyle(String.Empty, HistoryState.ChangeKind.TextEdit, element.OuterHtml, False, ElementHelper.GetElementId(element), Nothing, "", "", False, Nothing, 0)
            ' An empty or missing attribute counts as off, so this toggles: empty becomes "1" and
            ' any other value becomes empty.
            element.SetAttribute(StyleModel.ATTR_SUCCESSFAILURE, If(String.IsNullOrEmpty(element.GetAttribute(StyleModel.ATTR_SUCCESSFAILURE)), "1", String.Empty))
            Document.UpdateSelection()
            ApplyStyle(String.Empty, HistoryState.ChangeKind.TextEdit, element.OuterHtml, True, ElementHelper.GetElementId(element), Nothing, "", "", False, Nothing, 0)
            RefreshFormatControls()
        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, String.Empty, "", False)
        End Try
    End Sub

End Class
