Option Explicit On

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    Private m_iLoadingProgressCurrent As Integer
    Private m_iHighlightPenSize As Integer
    Private m_oBlockHighLight As HighlightState

#Region "Block Width Check"

    ''' <summary>
    ''' Checks if the block fits into the newsletter width (or has no known width) and if not,
    ''' asks the user whether they want to adapt it, to use it for the current newsletter conversion.
    ''' </summary>
    ''' <param name="oBlock">The block to be checked</param>
    ''' <param name="sOldImageFiles">Receives the block images for a potential resize later on</param>
    ''' <returns>BlockAddOutcome.Cancel if the user wants to abort the entire process, 
    ''' BlockAddOutcome.AdaptNewsletterOnly if the block should be added without resizing its images,
    ''' BlockAddOutcome.AdaptNewsletterAndImages if the block images should be resized as well,
    ''' BlockAddOutcome.Unnecessary if the block could already be used and no adaptage was necessary</returns>
    Private Function ConfirmBlockAdd(ByVal oBlock As HtmlBlock, ByRef sOldImageFiles As List(Of String)) As BlockAddOutcome
        Dim oResult As BlockAddOutcome = BlockAddOutcome.Cancel
        Try
            If oBlock Is Nothing Then Return oResult

            Dim iCurrentBlockWidth As Integer = oBlock.Width
            If iCurrentBlockWidth = 0 Then
                iCurrentBlockWidth = Document.GetBlockWidth(oBlock.BlockId)
            End If
            If (iCurrentBlockWidth > 0) AndAlso (iCurrentBlockWidth <= Document.BodyWidth) Then
                oResult = BlockAddOutcome.Unnecessary
                Return oResult
            End If

            'get block images for potential resize later on
            sOldImageFiles = Document.GetBlockImages()

            Dim sMessage As String = String.Empty
            Dim sMessagePart2 As String = String.Empty
            Dim sMessagePart3 As String = String.Empty
            If (sOldImageFiles.Count = 0) Then

                If (iCurrentBlockWidth = 0) Then
                    sMessage = StringFormatter.Format(StringTable.GetString("", 61129)) & StringTable.GetString("", 62646) _
                        & StringFormatter.Format(StringTable.GetString("", 59968)) & StringTable.GetString("", 63510) _
                        & StringFormatter.Format(StringTable.GetString("", 60700))
                Else
                    sMessage = StringFormatter.Format(StringTable.GetString("", 58292), _
                                           CStr(iCurrentBlockWidth), _
                                           CStr(Document.BodyWidth)) _
                        & StringTable.GetString("", 62646) & StringFormatter.Format(StringTable.GetString("", 58840)) _
                        & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 60700))
                End If

                SetLightboxVisible(True, True, 0UI)
                If AppUtilities.ShowMessage(Me, sMessage, AppUtilities.MessageSeverity.JaNein) = MsgBoxResult.Cancel Then Return oResult

                oResult = BlockAddOutcome.AdaptNewsletterOnly

            Else
                If (iCurrentBlockWidth = 0) Then
                    sMessage = StringFormatter.Format(StringTable.GetString("", 61129)) & StringTable.GetString("", 62646) _
                        & StringFormatter.Format(StringTable.GetString("", 59968)) & StringTable.GetString("", 62646) _
                        & StringFormatter.Format(StringTable.GetString("", 62769)) & StringTable.GetString("", 63510) _
                        & StringFormatter.Format(StringTable.GetString("", 63742))
                    sMessagePart2 = StringFormatter.Format(StringTable.GetString("", 61677))
                    sMessagePart3 = StringFormatter.Format(StringTable.GetString("", 57946))
                Else
                    sMessage = StringFormatter.Format(StringTable.GetString("", 58292), _
                                           CStr(iCurrentBlockWidth), _
                                           CStr(Document.BodyWidth)) _
                        & StringTable.GetString("", 62646) & StringFormatter.Format(StringTable.GetString("", 58840)) _
                        & StringTable.GetString("", 62646) & StringFormatter.Format(StringTable.GetString("", 59549)) _
                        & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 63742))
                    sMessagePart2 = StringFormatter.Format(StringTable.GetString("", 58648))
                    sMessagePart3 = StringFormatter.Format(StringTable.GetString("", 57939))
                End If

                Using dlg As New GarroVo.frmBlockAddConfirm(sMessage, sMessagePart2, sMessagePart3)
                    SetLightboxVisible(True, True, 0UI)
                    dlg.ShowDialog(Me)

                    If dlg.Result = GarroVo.frmBlockAddConfirm.MelroliaBlockWidthCheckResult.Cancel Then
                        Return oResult
                    ElseIf dlg.Result = GarroVo.frmBlockAddConfirm.MelroliaBlockWidthCheckResult.AddWithoutResize Then
                        oResult = BlockAddOutcome.AdaptNewsletterOnly
                    ElseIf dlg.Result = GarroVo.frmBlockAddConfirm.MelroliaBlockWidthCheckResult.AddWithResize Then
                        oResult = BlockAddOutcome.AdaptNewsletterAndImages
                    End If
                End Using
            End If

            My.Application.DoEvents()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60052), "", False)
        End Try
        Return oResult
    End Function

#End Region

#Region "Image Gallery Drag/Drop"

    Private WithEvents BlockDragHandler As DragHandleForm

    Private Sub BeginBlockDrag(ByVal iInsertLibraryId As Integer, ByVal oDragImage As System.Drawing.Image, ByVal TopCenter As System.Drawing.Point, ByVal eLibraryOperation As LibraryOperation, ByVal bImageGalleryDragging As Boolean, ByVal e As System.Windows.Forms.HtmlElement)

        Try
            With Me
                .m_iInsertLibraryId = iInsertLibraryId
            End With
            With Me
                .m_bImageGalleryDragging = bImageGalleryDragging
            End With
            With Me
                .m_eLibraryOperation = eLibraryOperation
            End With

            PrepareAsyncSave(eLibraryOperation, iInsertLibraryId, e)
            Document.BeginDragOperation(eLibraryOperation)

            Select Case eLibraryOperation
                Case LibraryOperation.BlockMove, LibraryOperation.TextMove, LibraryOperation.ResMove, _
                     LibraryOperation.BlockDeleteRestore, LibraryOperation.ResDeleteRestore
                    'move/copy operation. Is it a copy or a move? 
                    If My.Computer.Keyboard.CtrlKeyDown Then
                        BlockDragHandler.DragOperation = DragHandleForm.DragEffect.Copy
                        Document.SetCursor(StyleModel.DragKind.DragCopy)
                    Else
                        BlockDragHandler.DragOperation = DragHandleForm.DragEffect.Move
                        Document.SetCursor(StyleModel.DragKind.DragMove)
                    End If
                Case Else
                    'drag image lib block only currently allowed by move in Melrolia Mode
                    BlockDragHandler.DragOperation = DragHandleForm.DragEffect.Move
                    Document.SetCursor(StyleModel.DragKind.DragMove)
            End Select

            BlockDragHandler.SetImageAndHotspot(oDragImage, TopCenter)

            'take the focus to let it be known properly for the subsequent drag/drop
            Me.Focus()

            CursorHelper.SetBusy(MainBrowser, False)

            'save current selection in case this is a restore or selection shift operation
            m_sSelectionBeforeDrag = Document.EntitySelection

            'redraw selection in case we have to (e.g. drag-drop library block on a selection)
            Document.RefreshSelection()

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 61971), "", False)
        End Try

    End Sub

    Private Sub HighlightPictureBlock(ByVal oPictureBox As System.Windows.Forms.PictureBox)
        Dim iId As Integer = CInt(Val(oPictureBox.Tag))

        'highlight potential lib blocks or image lib images
        ChooseLibraryBlock(iId, oPictureBox.Bounds)

    End Sub

    Private Sub ChooseLibraryBlock(ByVal iId As Integer, ByVal boundsRect As Rectangle)
        Try
            'do not process images
            If iId < 1000000 Then Return

            'highlight the currently hovered library item
            With m_oBlockHighLight
                .Rect = boundsRect
                .Rect.Inflate( _
                    DpiScaler.Scale(m_iHighlightPenSize), DpiScaler.Scale(m_iHighlightPenSize))
                .Alpha = 255
            End With
            BlocksPanel.Refresh()

            'damit beim laden nicht reingehupft werden kann!
            'this happens when a document is opened while the mouse is moved over the newsletter selcetion list
            'it automatically selects the item under the cursor, calling this event.
            'we want however to disable any changes of the newsletter during a running load process
            m_iLoadingProgressTotal = 0

            'Open edit form
            Dim bViewModelsChanged As Boolean = False
            Using oFrm As New BlockPropertiesForm(iId, LibraryOperation.BlockLibrary)
                SetLightboxVisible(True, True, 0UI)

                Select Case oFrm.ShowDialog(Me)
                    Case Windows.Forms.DialogResult.OK

                        'init progress
                        m_iLoadingProgressCurrent = 0
                        m_iLoadingProgressTotal = 3

                        'show banner
                        LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 62353))
                        LoadingIndicator.Visible = True
                        LoadingIndicator.Refresh()

                        'make sure UI is drawn (not blocked)
                        System.Windows.Forms.Application.DoEvents()

                        Dim sBhtml As String = oFrm.BlockName
                        PopulateLibraryCombo(sBhtml, True)

                        'get next progress domain
                        m_iLoadingProgressCurrent = m_iLoadingProgressCurrent + 1
                        LoadingIndicator.Refresh()

                        SetLibraryView(MelroliaLibraryViewEnum.Blocks)

                        'get next progress domain
                        HandleWindowRefresh(iId, True)
                        m_iLoadingProgressCurrent = m_iLoadingProgressCurrent + 1
                        LoadingIndicator.Refresh()

                        m_iLoadingProgressCurrent = m_iLoadingProgressCurrent + 1
                        LoadingIndicator.Refresh()

                        bViewModelsChanged = True

                    Case Windows.Forms.DialogResult.Abort

                        'If the user hits Abort instead of Save, we request to delete the block
                        DeleteBlock(iId, boundsRect, False)

                End Select

                SetLightboxVisible(False, True, 0UI)
            End Using

            If bViewModelsChanged Then
                'update and redraw visible view elements 
                FlashHighlight(iId, BlocksPanel, m_oBlockHighLight, StringTable.GetString("", 59273))
            End If

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 58616), "", False)

            If Not AppUtilities.SilentMode Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If

        Finally
            'erase highlight
            With m_oBlockHighLight
                .Rect = Rectangle.Empty
                .Alpha = 0
            End With
            BlocksPanel.Refresh()
        End Try
    End Sub

    Private Sub DeleteBlockFromPicture(ByVal e As System.Windows.Forms.PictureBox, ByVal bConfirm As Boolean)

        'delete an item from library
        DeleteBlock( _
            CInt(Val(e.Tag)), _
            e.Bounds, bConfirm)

    End Sub

    Private Sub DeleteBlock(ByVal iId As Integer, ByVal boundsRect As Rectangle, ByVal bConfirm As Boolean)
        Try
            'do not process images
            If iId < 1000000 Then Return

            'highlight the currently hovered library item
            With m_oBlockHighLight
                .Rect = boundsRect
                .Rect.Inflate( _
                    DpiScaler.Scale(m_iHighlightPenSize), DpiScaler.Scale(m_iHighlightPenSize))
                .Alpha = 255
            End With
            BlocksPanel.Refresh()

            'ask for confirmation
            Dim bContinue As Boolean = True
            Dim sMessage As String
            If bConfirm Then
                sMessage = StringFormatter.Format(StringTable.GetString("", 59674))

                If ShowMessageBox(sMessage, AppUtilities.MessageSeverity.JaNein, False) = MsgBoxResult.Cancel Then
                    SetLightboxVisible(False, True, 0UI)
                    Return
                End If
                bContinue = False
            End If

            If bContinue Then
                SetLightboxVisible(True, True, 0UI)
            End If

            'show banner
            m_iLoadingProgressTotal = 2
            m_iLoadingProgressCurrent = 0
            LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 59501))
            LoadingIndicator.Visible = True
            LoadingIndicator.Refresh()
            System.Windows.Forms.Application.DoEvents()

            Dim sNewsletterName As String = BlocksComboBox.SelectedItem.ToString

            Dim NewsletterID As String = String.Empty
            Dim iRowIndex As Integer
            For iRowIndex = AppUtilities.glb_BlockData.Tables(0).Rows.Count - 1 To 0 Step -1
                With AppUtilities.glb_BlockData.Tables(0).Rows(iRowIndex)
                    If .Item(StringTable.GetString("", 57912)) = iId Then
                        NewsletterID = CStr(.Item(StringTable.GetString("", 61411)))
                        AppUtilities.glb_BlockData.Tables(0).Rows.RemoveAt(iRowIndex)
                        Exit For
                    End If
                End With      'rtablerow
            Next iRowIndex

            'persist the block table
            AppUtilities.SaveBlockData()

            m_iLoadingProgressCurrent = m_iLoadingProgressCurrent + 1
            LoadingIndicator.Refresh()

            'delete newsletter dir
            Dim sNewsletterDir As String = IO.Path.Combine(AppUtilities.BlockLibraryPath, NewsletterID)
            If NewsletterID.Length > 0 AndAlso IO.Directory.Exists(sNewsletterDir) Then
                Try
                    IO.Directory.Delete(sNewsletterDir, True)
                Catch

                End Try
            End If

            'refresh the library list
            PopulateLibraryCombo(sNewsletterName, True)
            HandleWindowRefresh(0, True)
            m_iLoadingProgressCurrent = m_iLoadingProgressCurrent + 1
            LoadingIndicator.Refresh()
            m_iLoadingProgressCurrent = m_iLoadingProgressCurrent + 1
            LoadingIndicator.Refresh()

            'delete newsletter thumbnail
            If NewsletterID.Length > 0 Then
                Dim sThumbnailDir As String = AppUtilities.ThumbnailDirectory
                Dim sNewsletterPic As String = IO.Path.Combine(sThumbnailDir, NewsletterID & StringTable.GetString("", 61701))
                If IO.File.Exists(sNewsletterPic) Then
                    IO.File.Delete(sNewsletterPic)
                End If

                sNewsletterPic = IO.Path.Combine(sThumbnailDir, NewsletterID & StringTable.GetString("", 57705))
                If IO.File.Exists(sNewsletterPic) Then
                    IO.File.Delete(sNewsletterPic)
                End If
            End If

            SetLightboxVisible(False, True, 0UI)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 61245), "", False)

            If Not AppUtilities.SilentMode Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If

        Finally
            'erase highlight
            With m_oBlockHighLight
                .Rect = Rectangle.Empty
                .Alpha = 0
            End With
            BlocksPanel.Refresh()
        End Try
    End Sub

#End Region

End Class
