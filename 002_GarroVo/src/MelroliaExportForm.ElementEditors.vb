Imports System.Text.RegularExpressions 'Regex
Imports System.Runtime.InteropServices

Imports Microsoft.Win32

Imports msplugin.clsMsPlugin

Imports System.Security.Permissions

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Passed into ImageOptionsForm and read back from its ViewUrl after every close, OK or Cancel,
    ''' so the choice carries over to the next social edit.
    ''' </summary>
    Private m_bSocialFormViewURL As Boolean
    ''' <summary>
    ''' Makes the browser window subclassing in OnDocumentNavigated happen once. It is set only
    ''' after the subclass is in place, so a failure is retried on the next navigation.
    ''' </summary>
    Private m_bMailHTMLViewerHooked As Boolean
    ''' <summary>
    ''' When non-empty, it becomes Document.NextEditId on every click. Its prefix can also route a
    ''' click to ApplyEditTarget instead of a selection update. This handler never clears it.
    ''' </summary>
    Private m_sNextTabSelection As String = String.Empty
    ''' <summary>
    ''' Id prefixes that decide which editor accepts an element. bgimg is the prefix the image and
    ''' table-cell editors check, hop is for the button and hop-over cell editors, and bar is for
    ''' the social editors.
    ''' </summary>
    Private Const CS_ELEMENT_ID_BACKGROUND As String = "mle_bg_"
    Private Const CS_ELEMENT_ID_BACKGROUND_IMAGE As String = "mle_bgimg_"
    Private Const CS_ELEMENT_ID_FOR_HOP As String = "mle_hop_"
    Private Const CS_ELEMENT_ID_SOCIAL As String = "bar"
    ''' <summary>
    ''' Tooltip texts chosen in EditImageElement: the first when the element's ST250 attribute is
    ''' empty or missing, the second otherwise.
    ''' </summary>
    Private Const CS_REVERSE_LOOKUP_BACKGROUND As String = "Background"
    Private Const CS_REVERSE_LOOKUP_BACKGROUND_IMAGE As String = "Background image"
    Private Const CS_DEFAULT_UNDO_CAPTION_BUTTON As String = "Button"

    ''' <summary>
    ''' Maps the clicked area kind to an action. Block, Image, Button and Social areas go to
    ''' ApplyEditTarget when the pending tab id has the matching prefix. Otherwise they update the
    ''' selection for that kind and pass along whether Shift is held. A deselect click clears the
    ''' selection.
    ''' </summary>
    Private Sub HandleElementAction(ByVal e As Object, ByVal m As StyleLibraryControl.AreaEventArgs) Handles jai.ButtonClick
        Try
            'do we need to change the current tab selection on the next screen?
            If m_sNextTabSelection <> String.Empty Then
                Document.NextEditId = m_sNextTabSelection
            End If

            Select Case m.Area
                Case StyleLibraryControl.ElementKind.Block
                    If m_sNextTabSelection.StartsWith(CS_ELEMENT_ID_BACKGROUND) Then
                        ApplyEditTarget(False)
                    Else
                        Document.UpdateSelection(StyleModel.ElementKind.Block, My.Computer.Keyboard.ShiftKeyDown)
                    End If
                Case StyleLibraryControl.ElementKind.Cell
                    Document.UpdateSelection(StyleModel.ElementKind.Cell, My.Computer.Keyboard.ShiftKeyDown)
                Case StyleLibraryControl.ElementKind.Image
                    'did we just choose a background image? if so, set the tab as background image
                    If m_sNextTabSelection.StartsWith(CS_ELEMENT_ID_BACKGROUND_IMAGE) Then
                        ApplyEditTarget(False)
                    Else
                        Document.UpdateSelection(StyleModel.ElementKind.Image, My.Computer.Keyboard.ShiftKeyDown)
                    End If

                Case StyleLibraryControl.ElementKind.Button
                    ' button that causes a hop-over
                    If m_sNextTabSelection.StartsWith(CS_ELEMENT_ID_FOR_HOP) Then
                        ApplyEditTarget(False)
                    Else
                        Document.UpdateSelection(StyleModel.ElementKind.Button, My.Computer.Keyboard.ShiftKeyDown)
                    End If

                Case StyleLibraryControl.ElementKind.Social
                    ' Social takes its prefix from the string table rather than from
                    ' CS_ELEMENT_ID_SOCIAL.
                    If m_sNextTabSelection.StartsWith(StringTable.htk("", 59781)) Then
                        ApplyEditTarget(False)
                    Else
                        Document.UpdateSelection(StyleModel.ElementKind.Social, My.Computer.Keyboard.ShiftKeyDown)
                    End If

                Case StyleLibraryControl.ElementKind.SelectorDeselect
                    'no content selected
                    Document.ClearSelection()
                    ' Tells the caller through the event args to reset its cursor.
                    m.ResetCursor = True

                Case Else
                    'do nothing
            End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, "MouseEvent", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the cell that holds the element, by its id. It returns Nothing if the lookup
    ''' throws, and the error is logged.
    ''' </summary>
    Friend Function ResolveElement(ByVal e As HtmlElement) As HtmlElement
        Dim m_ResultElement As HtmlElement = Nothing

        Try
            m_ResultElement = Document.GetElementCell(ElementHelper.GetElementId(e))

        Catch ex As Exception
            AppUtilities.LogError(ex, "GetHTMLElement", "", False)
        End Try

        Return m_ResultElement

    End Function

    ''' <summary>
    ''' Edits a background-image element, identified by the bgimg id prefix, in frmImages. The
    ''' composites snapshot is taken before the dialog, and the before-state undo step is recorded.
    ''' The new content is applied and the original element's outer HTML is replaced. Then the
    ''' after-state undo step is recorded and the panels are refreshed. The Do While runs at most
    ''' once; every path leaves it through Exit Do or Exit Sub, so those exits skip to the lightbox
    ''' cleanup.
    ''' </summary>
    Private Sub EditImageElement(ByVal e As HtmlElement, ByVal m As Boolean)
        Dim sOldImageHTML As String

        Try
            If e Is Nothing Then Return

            Dim bMoveableImageEditMode As Boolean = ElementHelper.GetElementId(e).StartsWith(CS_ELEMENT_ID_BACKGROUND_IMAGE)

            Do While bMoveableImageEditMode
                Dim oStyleElement As HtmlElement = FindStyleElement(e, True)
                Dim oFirstElement As HtmlElement = FindStyleElement(e, False)

                Dim oImage = New ElementContent(e, oStyleElement, oFirstElement, Document.DocumentGuid)

                Dim bg_Color As Color = Document.GetBackgroundColor(e)                                         'get the colour of a parent style item. If null then white is approritate
                ' Snapshot taken before the dialog. It is compared with one taken afterwards to
                ' decide which snapshots the undo steps carry.
                Dim sGUID() As Byte = Document.Composits.SnapshotData

                'this can be a MOVEABLE TABLE, a Layer or an Image. Check.
                Dim sElementId As String = StringTable.htk("", 63259) & oImage.Id.Replace(CS_ELEMENT_ID_BACKGROUND_IMAGE, String.Empty)
                Dim HTMLOriginalElement As HtmlElement = MainBrowser.Document.GetElementById(sElementId)
                If HTMLOriginalElement Is Nothing Then
                    ' Exit Sub here still passes through Finally, which hides the lightbox.
                    Exit Sub
                End If

                sOldImageHTML = HTMLOriginalElement.OuterHtml

                'long running - thus wait cursor
                SetLightboxVisible(True, True, 0)
                m_iLoadingProgressTotal = 0
                'switch to "working message"
                LoadingIndicator.Text = StringFormatter.Format("Opening Movable Table Editor...", New String() {})
                LoadingIndicator.Visible = True
                LoadingIndicator.Refresh()

                Dim newLayerImageData As ElementContent = Nothing

                Dim frm As frmImages = Nothing
                ' A positive VideoImageSource selects the constructor without the m flag;
                ' otherwise m is passed on.
                If oImage.VideoImageSource > 0 Then
                    frm = New frmImages(e, oImage, Document.DefaultStyleImage, bg_Color, Document.Composits, Document.DocumentGuid)
                Else
                    frm = New GarroVo.frmImages(e, oImage, Document.DefaultStyleImage, bg_Color, Document.Composits, m, Document.DocumentGuid)
                End If
                Dim sError As String = String.Empty
                If frm.ShowModal(Me) = DialogResult.OK Then

                    'switch to "working message"
                    LoadingIndicator.Text = StringFormatter.Format("Formatting movable table...", New String() {})
                    LoadingIndicator.Visible = True
                    LoadingIndicator.Refresh()

                    Application.DoEvents()
                    'get the new image values
                    newLayerImageData = frm.ResultContent
                    sError = frm.ErrorMessage
                    AppUtilities.AddJournalEntry(AppUtilities.CommandKind.Edit, "MoveableTable")
                End If
                frm.Dispose()

                ' A non-empty error is thrown, and the Catch logs it, drops any pending undo step
                ' and shows it unless in silent mode. A cancelled dialog leaves newLayerImageData
                ' as Nothing and exits without recording anything.
                If sError.Length <> 0 Then
                    Throw New Exception(StringFormatter.Format("Action not completed successfully", New String() {}) & ", no error information was given: " & sError)
                ElseIf newLayerImageData Is Nothing Then
                    Exit Do
                End If

                Dim sMoveableTableDetectionGUID() As Byte = Document.Composits.SnapshotData
                ' If the dialog did not change the composites, both undo steps carry Nothing.
                ' Otherwise the before step carries the pre-dialog snapshot and the after step the
                ' post-dialog one.
                Dim bManualRichMediaDetection As Boolean = AppUtilities.SnapshotsEqual(sGUID, sMoveableTableDetectionGUID)
                If bManualRichMediaDetection Then
                    ' ApplyStyle with False records the before state of a pending undo step, and
                    ' ApplyStyle with True records the after state. Every editor below keeps this
                    ' pairing and calls DropPendingStep when the change is not applied.
                    ApplyStyle("Dropped image", HistoryState.ChangeKind.ImageEdit, sOldImageHTML, False, sElementId, Nothing, "", "", False, Nothing, 0)
                Else
                    ApplyStyle("Dropped image", HistoryState.ChangeKind.ImageEdit, sOldImageHTML, False, sElementId, sGUID, "", "", False, Nothing, 0)
                End If

                ' Percent-width images captured before the change. AddBlocksWithWidthCheck
                ' receives them once the change succeeds.
                Dim OldUndoState As List(Of StyleModel.BlockImage) = Document.GetPercentWidthImagesOfClass(ElementHelper.GetElementId(e))

                sOldImageHTML = String.Empty
                sGUID = Nothing
                Dim sInnerHtml_Bookmark As String
                If Document.ApplyImageContent(e, newLayerImageData, False) Then

                    'set the image and keep the new properties
                    sInnerHtml_Bookmark = newLayerImageData.OuterHtml
                    HTMLOriginalElement.OuterHtml = sInnerHtml_Bookmark
                    'we want the DOM to be updated IMMEDIATELY not at idle
                    ToolbarTimer.Enabled = False
                    Document.UpdateSelection()      'get it to refresh the table's properties panel
                    ToolbarTimer.Enabled = True
                    If bManualRichMediaDetection Then
                        ApplyStyle("Dropped image", HistoryState.ChangeKind.ImageEdit, sInnerHtml_Bookmark, True, sElementId, Nothing, "", "", False, Nothing, 0)
                    Else
                        ApplyStyle("Dropped image", HistoryState.ChangeKind.ImageEdit, sInnerHtml_Bookmark, True, sElementId, sMoveableTableDetectionGUID, "", "", False, Nothing, 0)
                    End If
                    sInnerHtml_Bookmark = String.Empty
                    sMoveableTableDetectionGUID = Nothing

                    UpdateSelectedElementControls()
                    AddBlocksWithWidthCheck(OldUndoState)
                Else
                    'we cancel the image change
                    UndoRedo.DropPendingStep()
                End If

                'do it again
                e = MainBrowser.Document.All.Item(oImage.Id)

                If e Is Nothing Then
                    Exit Do
                End If

                ' Concatenating with String.Empty turns a missing attribute into "", so the length
                ' test also covers Nothing.
                Dim sActualMT As String = String.Empty & e.GetAttribute("ST250")
                Dim sTooltip As String = String.Empty

                If sActualMT.Length = 0 Then
                    sTooltip = CS_REVERSE_LOOKUP_BACKGROUND
                Else
                    sTooltip = CS_REVERSE_LOOKUP_BACKGROUND_IMAGE
                End If

                'show it at a mouse over too
                SelectionStatusLabel.ToolTipText = StringFormatter.Format(sTooltip, New String() {})
                Exit Do
            Loop

            SetLightboxVisible(False, True, 0)
            LoadingIndicator.Visible = False

        Catch ex As Exception
            ToolbarTimer.Enabled = True
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, "cmdEditImage_Click", "", False)
            LoadingIndicator.Visible = False
            If AppUtilities.SilentMode = False Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            'do we show a cog?
            SetLightboxVisible(False, True, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Edits the cell that holds a bgimg element. The cell's inner HTML before and after the commit
    ''' becomes the undo pair. Composite snapshots are attached only when the element has an ST250
    ''' value. The loop body runs at most once.
    ''' </summary>
    Private Sub EditTableCellElement(ByVal e As HtmlElement)
        Try
            Dim e2 As HtmlElement

            Do While Not e Is Nothing
                'e is an element - either a spacer or the TABLE containing it
                If ElementHelper.GetElementId(e) = String.Empty OrElse ElementHelper.GetElementId(e).StartsWith(CS_ELEMENT_ID_BACKGROUND_IMAGE) = False Then
                    Exit Do
                End If

                e2 = Document.GetElementCell(e.Id)
                If e2 Is Nothing Then
                    Exit Do
                End If

                ' The & operator binds tighter than <>, so the attribute text, with Nothing
                ' counted as "", is what gets compared with empty.
                Dim bIsImageLink As Boolean = String.Empty & e.GetAttribute("ST250") <> String.Empty
                Dim sGUID() As Byte = Nothing
                If bIsImageLink Then
                    sGUID = Document.Composits.SnapshotData
                End If

                ApplyStyle("Dropped image", HistoryState.ChangeKind.CellEdit, e2.InnerHtml, False, e2.Id, sGUID, "", "", False, Nothing, 0)

                ' After a successful commit, the cell's inner HTML is rebuilt from the model
                ' rather than taken from the browser DOM.
                If Document.CommitImageCellEdit(e, True, String.Empty) Then
                    e2.InnerHtml = Document.GetCellModelHtml(e2.Id)  'generate the current innerHTML

                    Dim sGUID2() As Byte = Nothing
                    If bIsImageLink Then
                        sGUID2 = Document.Composits.SnapshotData
                    End If
                    ApplyStyle("Dropped image", HistoryState.ChangeKind.CellEdit, e2.InnerHtml, True, e2.Id, sGUID2, "", "", False, Nothing, 0)
                    Document.ClearSelection()
                Else
                    'stop the editing of this instance immedately
                    UndoRedo.DropPendingStep()
                End If
                'done, nothing more to do. exit stage left
                Exit Do
            Loop

        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, "cmdEditCell_Click", "", False)
            If AppUtilities.SilentMode = False Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same undo-paired cell edit as above, for hop-prefixed elements, committed through
    ''' CommitHopOverCellEdit with no snapshots.
    ''' </summary>
    Private Sub EditSelectorCellElement(ByVal e As HtmlElement)
        Try
            Dim e2 As HtmlElement

            Do While Not e Is Nothing
                If ElementHelper.GetElementId(e) = String.Empty OrElse e.Id.StartsWith(CS_ELEMENT_ID_FOR_HOP) = False Then
                    Exit Do
                End If

                e2 = Document.GetElementCell(e.Id)
                If e2 Is Nothing Then
                    Exit Do
                End If

                ApplyStyle("Hop-over editor", HistoryState.ChangeKind.CellEdit, e2.InnerHtml, False, e2.Id, Nothing, "", "", False, Nothing, 0)

                If Document.CommitHopOverCellEdit(e) Then
                    e2.InnerHtml = Document.GetCellModelHtml(e2.Id)

                    ApplyStyle("Hop-over editor", HistoryState.ChangeKind.CellEdit, e2.InnerHtml, True, e2.Id, Nothing, "", "", False, Nothing, 0)
                    Document.ClearSelection()
                Else
                    UndoRedo.DropPendingStep()
                End If

                Exit Do
            Loop

        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, "cmdEditHopper_Click", "", False)
            If AppUtilities.SilentMode = False Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Edits a hop-prefixed element as a button in StyleEditorForm. On OK, the live element is
    ''' found again by id, its outer HTML is recorded as the undo before state, the edited button is
    ''' applied, and the element's HTML is replaced and recorded as the after state. Both loops run
    ''' at most once.
    ''' </summary>
    Private Sub EditButtonElement(ByVal e As HtmlElement)

        Try
            'validation
            If e Is Nothing Then Return
            Dim bDefinedDefaultBG As Boolean = ElementHelper.GetElementId(e).StartsWith(CS_ELEMENT_ID_FOR_HOP)

            Do While bDefinedDefaultBG

                Dim oParent = New ButtonElement(e)

                Dim bg_Color As Color = Document.GetBackgroundColor(e)           'get the colour of a parent style item. If null then white is approritate

                Using frm As New StyleEditorForm(oParent, Document.DefaultStyleButton, bg_Color)
                    Dim bCanDisplayImage As Boolean = True
                    Dim bInsertMode As Boolean = True
                    Dim iOpenTab As Integer = 0
                    ' The lightbox is shown before the modal dialog. It is hidden after the
                    ' dialog, and again in Finally if an exception skips that.
                    SetLightboxVisible(bCanDisplayImage, bInsertMode, CUInt(iOpenTab))
                    Dim dr As DialogResult = frm.ShowDialog(Me)
                    'r would be nothing if the dialog was closed
                    If dr = DialogResult.OK Then

                        ' The element is looked up again by the edited button's id. If it is
                        ' missing, nothing is recorded.
                        Dim x As HtmlElement = MainBrowser.Document.GetElementById(oParent.Id)
                        Do While Not x Is Nothing

                            ApplyStyle(CS_DEFAULT_UNDO_CAPTION_BUTTON, HistoryState.ChangeKind.Button, x.OuterHtml, False, ElementHelper.GetElementId(x), Nothing, "", "", False, Nothing, 0)

                            Dim OldUndoState As List(Of StyleModel.BlockImage) = Document.GetPercentWidthImagesOfClass(String.Empty)

                            ' The edited button is read only after OK, and after the before state
                            ' has been recorded.
                            Dim oFinalProperties As ButtonElement = frm.GetEditedButton(False)      'back the OK'd properties
                            If Document.ApplyButtonElement(e, oFinalProperties, False) Then
                                'they said OK
                                Application.DoEvents()

                                'get its NEW html
                                Dim sHTML As String = oFinalProperties.Html

                                ' In this editor the browser HTML is replaced before the after
                                ' state is recorded. The social editor records first and replaces
                                ' afterwards.
                                x.OuterHtml = sHTML

                                ApplyStyle(CS_DEFAULT_UNDO_CAPTION_BUTTON, HistoryState.ChangeKind.Button, sHTML, True, ElementHelper.GetElementId(x), Nothing, "", "", False, Nothing, 0)

                                'we want the DOM to be updated IMMEDIATELY not at idle
                                ToolbarTimer.Enabled = False
                                Document.UpdateSelection()      'get it to refresh the table's properties panel
                                ToolbarTimer.Enabled = True
                                AddBlocksWithWidthCheck(OldUndoState)
                                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.Edit, "Button")
                            Else
                                UndoRedo.DropPendingStep()
                            End If
                            Exit Do
                        Loop
                    End If
                    SetLightboxVisible(False, True, 0)
                End Using

                Exit Do
            Loop


        Catch ex As Exception
            UndoRedo.DropPendingStep()
            ToolbarTimer.Enabled = True
            AppUtilities.LogError(ex, "CreateButtonLink", "", False)
            If AppUtilities.SilentMode = False Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            SetLightboxVisible(False, True, 0)
        End Try

    End Sub

#Region "SOCIAL LOGIC"

    ''' <summary>
    ''' Edits a bar-prefixed element in ImageOptionsForm. Unlike the button editor, the before HTML
    ''' is captured before the dialog opens. The undo before step is recorded only after OK, so a
    ''' cancelled dialog leaves no pending step.
    ''' </summary>
    Private Sub EditSocialElement(ByVal e As HtmlElement)
        Try
            'validation
            If e Is Nothing Then Return
            Dim bDefinedDefaultBG As Boolean = ElementHelper.GetElementId(e).StartsWith(CS_ELEMENT_ID_SOCIAL)

            Do While bDefinedDefaultBG

                Dim oImage As New ContentTransform(e)
                If oImage Is Nothing Then Exit Do
                Dim bg_Color As Color = Document.GetBackgroundColor(e)           'get the colour of a parent style item. If null then white is approritate
                ' Captured before the dialog, because the element may change once it is applied.
                Dim sOldImageHTML As String = e.OuterHtml

                Using frmLS As New ImageOptionsForm(oImage, bg_Color, m_bSocialFormViewURL)
                    Dim bCanDisplayImage As Boolean = True
                    Dim bInsertMode As Boolean = True
                    Dim iOpenTab As Integer = 0
                    SetLightboxVisible(bCanDisplayImage, bInsertMode, CUInt(iOpenTab))
                    Dim dr As DialogResult = frmLS.ShowDialog(Me)
                    'r would be nothing if the dialog was closed
                    If dr = DialogResult.OK Then

                        'do an EDIT
                        ApplyStyle("Social Icons", HistoryState.ChangeKind.Social, sOldImageHTML, False, e.Id, Nothing, "", "", False, Nothing, 0)

                        Dim OldUndoState As List(Of StyleModel.BlockImage) = Document.GetPercentWidthImagesOfClass(String.Empty)

                        If Document.ApplySocialTransform(e, oImage) = True Then
                            'get the new HTML
                            Application.DoEvents()
                            Dim sHTML As String = oImage.OuterHtml

                            ApplyStyle("Social Icons", HistoryState.ChangeKind.Social, sHTML, True, e.Id, Nothing, "", "", False, Nothing, 0)
                            e.OuterHtml = sHTML
                            'we want the DOM to be updated IMMEDIATELY not at idle
                            ToolbarTimer.Enabled = False
                            Document.UpdateSelection()      'get it to refresh the table's properties panel
                            ToolbarTimer.Enabled = True
                            AddBlocksWithWidthCheck(OldUndoState)
                            AppUtilities.AddJournalEntry(AppUtilities.CommandKind.Edit, "Social links")
                        Else
                            UndoRedo.DropPendingStep()
                        End If

                    End If

                    ' Saved after every close, including Cancel.
                    m_bSocialFormViewURL = frmLS.ViewUrl   'the amended from
                    SetLightboxVisible(False, True, 0)
                End Using

                Exit Do
            Loop
        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, "cmdEditSocial_Click", "", False)
            If AppUtilities.SilentMode = False Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            SetLightboxVisible(False, True, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, this handles bar-prefixed cells and commits them through
    ''' CommitSocialLinksCellEdit. The undo pairing on the cell's inner HTML is the same as in the
    ''' other cell editors.
    ''' </summary>
    Private Sub EditTextCellElement(ByVal e As HtmlElement)
        Try
            Dim e2 As HtmlElement

            Do While Not e Is Nothing
                If ElementHelper.GetElementId(e) = String.Empty OrElse e.Id.StartsWith(CS_ELEMENT_ID_SOCIAL) = False Then Exit Do

                e2 = Document.GetElementCell(e.Id)
                If e2 Is Nothing Then
                    Exit Do
                End If

                ApplyStyle("Social links editor", HistoryState.ChangeKind.CellEdit, e2.InnerHtml, False, e2.Id, Nothing, "", "", False, Nothing, 0)

                If Document.CommitSocialLinksCellEdit(e) = True Then
                    e2.InnerHtml = Document.GetCellModelHtml(e2.Id)
                    ApplyStyle("Social links editor", HistoryState.ChangeKind.CellEdit, e2.InnerHtml, True, e2.Id, Nothing, "", "", False, Nothing, 0)
                    Document.ClearSelection()
                Else
                    'undo the container object
                    UndoRedo.DropPendingStep()
                End If

                Exit Do
            Loop

        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, "cmdEditSocial_Click", "", False)
            If AppUtilities.SilentMode = False Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try
    End Sub
#End Region

#Region "MAIN FORM"

    ''' <summary>
    ''' Wrapper that subclasses a native window handle. In this code it is attached to the browser's
    ''' innermost child window.
    ''' </summary>
    Private WithEvents WebBrowserSubClass As CharacterPickerDialog.WindowSubclass
    Private WithEvents TooltipSubClass As CharacterPickerDialog.WindowSubclass

    'hook the browser window so we can tweak its tooltips
    Private Sub OnDocumentNavigated(ByVal e As Object, ByVal m As WebBrowserNavigatedEventArgs) Handles MainBrowser.Navigated

        'do this once
        If m_bMailHTMLViewerHooked = False Then
            Try
                ' Hooks the innermost child window of the browser control. That window may not
                ' exist until a document has loaded, which is why the hook is installed here.
                WebBrowserSubClass = New CharacterPickerDialog.WindowSubclass(AppUtilities.GetInnermostChildWindow(MainBrowser.Handle))
                WebBrowserSubClass.Subclassed = True

                m_bMailHTMLViewerHooked = True

            Catch ex As Exception
                AppUtilities.LogError(ex, "CreateTooltip", "", False)
            End Try
        End If

    End Sub

#End Region

End Class
