Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Id of the image element involved in the last image resize. ProcessPendingResize looks it up
    ''' again when the resize ends.
    ''' </summary>
    Private m_sLastResizedImage As String = String.Empty
    ''' <summary>
    ''' Id used to find the column block through GetContainingBlock when a column resize is applied
    ''' or ended.
    ''' </summary>
    Private m_sLastResizedColumn As String = String.Empty
    ''' <summary>
    ''' Holds an image-rectangle edit in progress: element id, start position, background offset,
    ''' start flag and paths to temporary background and mask files. FinishImageRectEdit reads it
    ''' and then clears every part of it.
    ''' </summary>
    Private m_tImageRectInfo As StyleModel.ImageRectState
    ''' <summary>
    ''' Decides what ProcessPendingResize records for a column resize: cell widths only, a block
    ''' snapshot, or a snapshot plus composite data.
    ''' </summary>
    Private m_eLastResizedImageType As StyleModel.CompositeMode

    ''' <summary>
    ''' Shows the notice only when the event reports at least one step and the stored setting has
    ''' not been turned on. When the user cancels the message, that setting is saved as True, and
    ''' the notice is not shown again.
    ''' </summary>
    Private Sub ShowProgressMessage(sender As Object, m As StyleModel.ProgressEventArgs)
        Static bMessageShown As Boolean = False
        Try
            If m.TotalSteps > 0 AndAlso AppUtilities.GetSetting(StringTable.htk("", 57927), False) = False Then
                m_iLoadingProgressCurrent = 0
                m_iLoadingProgressTotal = 0
                LoadingIndicator.Refresh()
                Dim sText As String = String.Empty
                ' The text depends on the count: one step uses its own string, and larger counts
                ' pass TotalSteps into the format string.
                If m.TotalSteps = 1 Then
                    sText = StringFormatter.Format(StringTable.htk("", 62555)) & StringTable.htk("", 63510)
                Else
                    sText = StringFormatter.Format(StringTable.htk("", 63604), m.TotalSteps) & StringTable.htk("", 63510)
                End If
                sText &= StringFormatter.Format(StringTable.htk("", 59086)) & StringTable.htk("", 63510)
                Dim sTitle As String = StringFormatter.Format(StringTable.htk("", 60558))
                Dim bCancel As Boolean = False
                SetLightboxVisible(True, True, 0UI)
                bMessageShown = True
                AppUtilities.ShowMessage(Me, sText, AppUtilities.MessageSeverity.Exclamation, sTitle, bCancel)
                bMessageShown = False
                If bCancel Then
                    AppUtilities.SaveSetting(StringTable.htk("", 57927), True)
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 60689), "", False)
        End Try
        ' After the Try, the lightbox is left up if the flag is still set or if the form is in
        ' newsletter style. In any other case it is hidden.
        If bMessageShown Then Return
        If m_bIsNewsletterStyle Then Return
        SetLightboxVisible(False, True, 0UI)
    End Sub

    ''' <summary>
    ''' Return statements inside the Try still run the Finally block. So the drag cursor reset, the
    ''' clearing of m_tImageRectInfo, the deletion of temporary files and DropPendingStep happen on
    ''' every exit, including when no edit was in progress.
    ''' </summary>
    Private Sub FinishImageRectEdit(sender As Object, e As EventArgs) Handles Document.ImageRectMouseUp
        Try
            If m_tImageRectInfo.sImageRectId = String.Empty Then
                Return
            End If
            Dim oElem As HtmlElement = MainBrowser.Document.All(m_tImageRectInfo.sImageRectId)
            If oElem Is Nothing Then
                Return
            End If
            ' Only elements whose id starts with the image prefix end the rectangle edit. Other
            ' elements skip straight to the reselection below.
            If oElem.Id IsNot Nothing AndAlso ElementHelper.GetElementId(oElem).StartsWith(StringTable.htk("", 58975)) Then
                ' Found!
                Dim tColumn As ElementContent = Document.EndImageRect(oElem)
                If tColumn IsNot Nothing Then
                    ' The target id is built from a different prefix plus the edited element's id
                    ' with its image prefix removed.
                    Dim sImageRectElementId As String = StringTable.htk("", 63259) & m_tImageRectInfo.sImageRectId.Replace(StringTable.htk("", 58975), String.Empty)
                    Dim tImageRect As HtmlElement = MainBrowser.Document.GetElementById(sImageRectElementId)
                    If tImageRect Is Nothing Then
                        Return
                    End If
                    '
                    Dim sOuterHtml As String = tColumn.OuterHtml
                    ' The rendered column markup replaces the target element in the page before
                    ' the change is recorded as an ImageEdit step.
                    tImageRect.OuterHtml = sOuterHtml
                    '
                    Dim composits() As Byte = Nothing
                    ' Concatenating with String.Empty turns a missing attribute into an empty
                    ' string. Composite snapshot data is attached only when the attribute has a
                    ' value.
                    If String.Empty & oElem.GetAttribute(StringTable.htk("", 63012)) <> String.Empty Then
                        composits = Document.Composits.SnapshotData
                    End If
                    '
                    ApplyStyle(StringTable.htk("", 57375), HistoryState.ChangeKind.ImageEdit, sOuterHtml, True, sImageRectElementId, composits, "", "", False, Nothing, 0)
                End If
            End If
            ' The element is looked up again by id because the OuterHtml replacement above may
            ' have swapped the element objects in the page.
            Document.ClearSelection()
            Document.SelectElement(MainBrowser.Document.All(m_tImageRectInfo.sImageRectId), False, False)
        Finally
            Document.SetDragCursor(StyleModel.DragKind.Auto)

            With m_tImageRectInfo
                .tImageRectInitPosition = Nothing
                .sImageRectId = String.Empty
                If FileIO.FileSystem.FileExists(.sBackgroundFile) Then IO.File.Delete(.sBackgroundFile)
                .sBackgroundFile = String.Empty
                .tBackgroundOffset = Nothing
                .bStartOk = False
                ' Length is used as the condition, so the mask file is checked and deleted only
                ' when a path is set.
                If .sMaskFile.Length Then
                    If FileIO.FileSystem.FileExists(.sMaskFile) Then IO.File.Delete(.sMaskFile)
                End If
                .sMaskFile = String.Empty
            End With
            UndoRedo.DropPendingStep()
        End Try
    End Sub

    ''' <summary>
    ''' The static flag blocks re-entry, so a call that arrives while a resize is being finished
    ''' returns at once. The flag is cleared after the outer Catch, which handles every exception,
    ''' so it is always reset.
    ''' </summary>
    Private Sub ProcessPendingResize()
        Static bResizeUpdate As Boolean = False
        If bResizeUpdate Then Return
        bResizeUpdate = True
        Try
            If Document.IsPagePartResizing Then
                ' A column resize still in progress is first recorded with the fourth argument
                ' False. EndPagePartResize then records the finished state with True, giving a
                ' before-and-after pair for the same column id.
                Select Case Document.ApplyPagePartResize()
                    Case StyleModel.ResizePart.Column
                        Dim tColumn As HtmlBlock = Document.GetContainingBlock(m_sLastResizedColumn)
                        Select Case m_eLastResizedImageType
                            Case StyleModel.CompositeMode.None
                                ApplyStyle(StringTable.htk("", 63589), HistoryState.ChangeKind.ResizeColumn, tColumn.CellWidths, False, tColumn.Id, Nothing, "", "", False, Nothing, 0)
                            Case StyleModel.CompositeMode.PlainImagesOnly
                                ApplyStyle(StringTable.htk("", 63589), HistoryState.ChangeKind.ResizeColumn, tColumn.Snapshot, False, tColumn.Id, Nothing, "", "", False, Nothing, 0)
                            Case StyleModel.CompositeMode.IncludeComposits
                                ApplyStyle(StringTable.htk("", 63589), HistoryState.ChangeKind.ResizeColumn, tColumn.Snapshot, False, tColumn.Id, Document.Composits.SnapshotData, "", "", False, Nothing, 0)
                        End Select
                End Select
                Select Case Document.EndPagePartResize()
                    ' If no page part was really resized, the pending undo step is dropped instead
                    ' of being recorded.
                    Case StyleModel.ResizePart.None
                        UndoRedo.DropPendingStep()

                    Case StyleModel.ResizePart.Column
                        Dim tColumn As HtmlBlock = Document.GetContainingBlock(m_sLastResizedColumn)
                        Select Case m_eLastResizedImageType
                            Case StyleModel.CompositeMode.None
                                ApplyStyle(StringTable.htk("", 63589), HistoryState.ChangeKind.ResizeColumn, tColumn.CellWidths, True, tColumn.Id, Nothing, "", "", False, Nothing, 0)
                            Case StyleModel.CompositeMode.PlainImagesOnly
                                ApplyStyle(StringTable.htk("", 63589), HistoryState.ChangeKind.ResizeColumn, tColumn.Snapshot, True, tColumn.Id, Nothing, "", "", False, Nothing, 0)
                            Case StyleModel.CompositeMode.IncludeComposits
                                ApplyStyle(StringTable.htk("", 59819), HistoryState.ChangeKind.ResizeColumn, tColumn.Snapshot, True, tColumn.Id, Document.Composits.SnapshotData, "", "", False, Nothing, 0)
                        End Select
                    Case StyleModel.ResizePart.TopMargin
                        ApplyStyle(StringTable.htk("", 63509), HistoryState.ChangeKind.ResizeTop, Document.ResizedTopMargin, True, "", Nothing, "", "", False, Nothing, 0)
                    Case StyleModel.ResizePart.Row
                        ' Row height is read from the element's inline style. Val reads the
                        ' leading number, so "120px" gives 120.
                        Dim tStyle As mshtml.IHTMLElement = TryCast(MainBrowser.Document.GetElementById(m_sLastResizedRow).DomElement, mshtml.IHTMLElement)
                        ApplyStyle(StringTable.htk("", 61991), HistoryState.ChangeKind.ResizeRow, CInt(Val(tStyle.style.height)), True, m_sLastResizedRow, Nothing, "", "", False, Nothing, 0)
                End Select
            ElseIf Document.IsImageResizing Then
                ' The wait cursor and busy state are set for the image resize and restored in the
                ' inner Finally, even when EndImageResize throws.
                Document.SetDragCursor(StyleModel.DragKind.Wait)
                CursorHelper.SetBusy(MainBrowser, False)
                Try
                    If Document.EndImageResize() Then
                        Dim oImageElement As HtmlElement = MainBrowser.Document.All(m_sLastResizedImage)
                        Dim tImage As HtmlBlock = Document.GetContainingBlock(m_sLastResizedImage)
                        ' As in FinishImageRectEdit, composite snapshot data is attached only when
                        ' the image element has the attribute set.
                        If String.Empty & oImageElement.GetAttribute(StringTable.htk("", 63012)) = String.Empty Then
                            ApplyStyle(StringTable.htk("", 62907), HistoryState.ChangeKind.ResizeImage, tImage.Snapshot, True, tImage.Id, Nothing, "", "", False, Nothing, 0)
                        Else
                            ApplyStyle(StringTable.htk("", 62907), HistoryState.ChangeKind.ResizeImage, tImage.Snapshot, True, tImage.Id, Document.Composits.SnapshotData, "", "", False, Nothing, 0)
                        End If
                        Document.RebuildContainingBlock(tImage.Id)
                    End If
                Catch ex As Exception
                    AppUtilities.LogError(ex, StringTable.htk("", 58973), "", False)
                Finally
                    Document.SetDragCursor(StyleModel.DragKind.Auto)
                    CursorHelper.SetBusy(MainBrowser, True)
                End Try
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 63689), "", False)
        End Try
        bResizeUpdate = False
        ' Any undo step still pending is dropped on every path, after the resize has been recorded
        ' or skipped.
        UndoRedo.DropPendingStep()
    End Sub

#Region "Events"

    Private Sub RefreshToolbarState(sender As Object, e As EventArgs) Handles ToolbarTimer.Tick
        RefreshFormatControls()
        ' ixv is enabled only while IsEditorModified is true, and is refreshed on each timer tick.
        ixv.Enabled = IsEditorModified
    End Sub

    Private Sub HandleDocumentClick(sender As Object, e As HtmlElementEventArgs)
        Try
            ' The element is found by hit-testing the click position, not by taking the event's
            ' source element. Clicks on elements with a missing or empty id are ignored.
            Dim t_Element As HtmlElement = MainBrowser.Document.GetElementFromPoint(e.ClientMousePosition)
            If t_Element Is Nothing Then
                Return
            End If
            Dim t_sElementId As String = t_Element.Id
            If t_sElementId Is Nothing Then
                Return
            End If
            If t_Element.Id = String.Empty Then
                Return
            End If

            ' unhighlight last element if necessary.
            Dim bFound As Boolean = True
            ' Select Case True on bFound runs the first Case whose StartsWith test is true. If
            ' prefixes overlap, the order of the cases decides which editor opens.
            Select Case bFound
                Case ElementHelper.GetElementId(t_Element).StartsWith(StringTable.htk("", 58975))
                    If Document.SelectedElementId <> t_Element.Id Then
                        Document.SelectElement(t_Element, False, False)
                        RefreshFormatControls()
                    End If
                    EditImageElement(t_Element, False)
                Case ElementHelper.GetElementId(t_Element).StartsWith(StringTable.htk("", 58231))
                    If Document.SelectedElementId <> t_Element.Id Then
                        Document.SelectElement(t_Element, False, False)
                        RefreshFormatControls()
                    End If
                    EditButtonElement(t_Element)
                Case ElementHelper.GetElementId(t_Element).StartsWith(StringTable.htk("", 62476)),
                     ElementHelper.GetElementId(t_Element).StartsWith(StringTable.htk("", 59811)),
                     ElementHelper.GetElementId(t_Element).StartsWith(StringTable.htk("", 62262)),
                     ElementHelper.GetElementId(t_Element).StartsWith(StringTable.htk("", 58589)),
                     ElementHelper.GetElementId(t_Element).StartsWith(StringTable.htk("", 59312)),
                     ElementHelper.GetElementId(t_Element).StartsWith(StringTable.htk("", 57834))
                    ' Elements with one of these prefixes are lifted to their enclosing block
                    ' before selection and editing. If there is no such block, nothing is done.
                    Dim tTaElement As HtmlElement = GetBlockElement(t_Element)
                    If tTaElement Is Nothing Then
                        Exit Select
                    End If
                    If Document.SelectedElementId <> tTaElement.Id Then
                        Document.SelectElement(tTaElement, False, False)
                        RefreshFormatControls()
                    End If
                    EditSocialElement(tTaElement)
                Case ElementHelper.GetElementId(t_Element).StartsWith(StringTable.htk("", 61126))
                    ApplyCellStyle(t_Element.Id)
                Case ElementHelper.GetElementId(t_Element).StartsWith(StringTable.htk("", 63641))
                    ' Before applying the cell style, a substring is removed from this element's
                    ' id, so the style is applied to the related cell id.
                    ApplyCellStyle(t_Element.Id.Replace(StringTable.htk("", 62572), String.Empty))
                Case ElementHelper.GetElementId(t_Element).StartsWith(StringTable.htk("", 62322))
                    InsertOrEditLink()
            End Select
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 60087), "", False)
        End Try
    End Sub

    Private Sub SuppressDefaultSelection(sender As Object, e As EventArgs)
        Try
            ' Setting returnValue to False cancels the browser's own text selection. Selection is
            ' allowed only when no page part is being resized and no selection extension is
            ' active.
            CType(MainBrowser.Document.Window.DomWindow, mshtml.IHTMLWindow2).[event].returnValue = Not Document.IsPagePartResizing And Not m_bIsSelectionExtension
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 62376), "", False)
        End Try
    End Sub

    ' <summary>
    ' Prevents dragging of elements on WebBrowser Control.
    ' </summary>
    ' <param name="sender">The sender of the event.</param>
    ' <param name="e">Contains information for the event.</param>
    Private Sub OnDocumentDragOver(sender As Object, e As EventArgs)
        Try
            ' The drop effect is set when the event supports IHTMLEventObj2. returnValue is set to
            ' False in every case, which cancels the page's default drag-over handling.
            Dim tIHTMLWindow2 As mshtml.IHTMLWindow2 = CType(MainBrowser.Document.Window.DomWindow, mshtml.IHTMLWindow2)
            Dim t_IHTMLEventObj2 As mshtml.IHTMLEventObj2 = TryCast(tIHTMLWindow2.[event], mshtml.IHTMLEventObj2)
            If t_IHTMLEventObj2 IsNot Nothing Then
                t_IHTMLEventObj2.dataTransfer.dropEffect = StringTable.htk("", 58858)
            End If
            tIHTMLWindow2.[event].returnValue = False
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 60800), "", False)
        End Try
    End Sub

    ' <summary>
    ' Handles mouse wheel zoom for the WebBrowser Control.
    ' </summary>
    ' <param name="sender">The sender of the event.</param>
    ' <param name="e">Contains information for the event.</param>
    Private Sub HandleMouseWheelZoom(sender As Object, e As EventArgs)
        Try
            ' Zoom applies only while Ctrl is held. Without Ctrl the event is left alone so the
            ' page scrolls as usual.
            If My.Computer.Keyboard.CtrlKeyDown Then
                With CType(MainBrowser.Document.Window.DomWindow, mshtml.IHTMLWindow2)
                    .[event].returnValue = False
                    ' wheelDelta is counted in units of 120, so one notch up gives 1 and two
                    ' notches down (-240) give -2.
                    Dim iMouseInc As Integer = CInt(TryCast(.[event], mshtml.IHTMLEventObj4).wheelDelta / 120)
                    ' Zooming out stops at exactly 25 percent and zooming in at exactly 500
                    ' percent. Any other level is passed to ChangeZoomLevel with a direction and
                    ' the number of notches.
                    If Document.ZoomPercent = 25 And iMouseInc < 0 Then Return
                    If Document.ZoomPercent = 500 And iMouseInc > 0 Then Return
                    ChangeZoomLevel(iMouseInc > 0, Math.Abs(iMouseInc))
                End With
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 61049), "", False)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The editor page is loaded (OnFormLoad waits for it): its mouse, click, selection, drag and
    ''' wheel events go to the form's page handlers, once per page.
    ''' </summary>
    Private Sub OnMainDocumentCompleted(ByVal sender As Object, ByVal e As WebBrowserDocumentCompletedEventArgs) Handles MainBrowser.DocumentCompleted
        ' The completion flag is set before the null check, so it is True even when no page object
        ' is available.
        m_bDocComplete = True
        Dim oPage As HtmlDocument = MainBrowser.Document
        If oPage Is Nothing Then Return
        ' Each handler is removed before it is added. If DocumentCompleted fires again for the
        ' same document object, it still ends up with one handler per event.
        RemoveHandler oPage.MouseDown, AddressOf OnDocumentMouseDown
        RemoveHandler oPage.MouseUp, AddressOf OnDocumentMouseDown2
        RemoveHandler oPage.Click, AddressOf HandleDocumentClick
        AddHandler oPage.MouseDown, AddressOf OnDocumentMouseDown
        AddHandler oPage.MouseUp, AddressOf OnDocumentMouseDown2
        AddHandler oPage.Click, AddressOf HandleDocumentClick
        oPage.DetachEventHandler("onselectstart", AddressOf SuppressDefaultSelection)
        oPage.DetachEventHandler("ondragover", AddressOf OnDocumentDragOver)
        oPage.DetachEventHandler("onmousewheel", AddressOf HandleMouseWheelZoom)
        oPage.AttachEventHandler("onselectstart", AddressOf SuppressDefaultSelection)
        oPage.AttachEventHandler("ondragover", AddressOf OnDocumentDragOver)
        oPage.AttachEventHandler("onmousewheel", AddressOf HandleMouseWheelZoom)
    End Sub

    ''' <summary>A mouse button goes down on the editor page: HandleElementMouseDown with the element under the pointer.</summary>
    Private Sub OnDocumentMouseDown(ByVal sender As Object, ByVal e As HtmlElementEventArgs)
        ' The mouse-down flag is set before handling. No element is passed, and the element is
        ' found from the client position.
        m_bMouseIsDown = True
        HandleElementMouseDown(e.ClientMousePosition, Nothing, e.ShiftKeyPressed, e.MouseButtonsPressed)
    End Sub

End Class
