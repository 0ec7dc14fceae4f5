Imports System.Xml, System.Data, System.Data.SqlClient, System.Text, System.Data.SqlTypes
Imports System.Drawing.Drawing2D, System.Runtime.InteropServices, msplugin.clsMsPlugin, HtmlAgilityPack, System.Threading
Imports System.Security.Permissions

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' When set, AddLibraryBlock reads the tick count on entry and, for factory blocks only,
    ''' appends the elapsed time (and the block's own load time when it is above zero) to the window
    ''' title.
    ''' </summary>
    Private IsTimingEnabled As Boolean
    ''' <summary>
    ''' Set to False by PrepareAsyncSave; while AddLibraryBlock waits for the job, a True value ends
    ''' the wait with an exception, so the catch rolls the undo state back.
    ''' </summary>
    Private m_bAbortAsyncWait As Boolean
    ''' <summary>
    ''' The pending job that PrepareAsyncSave starts and AddLibraryBlock waits on; each new
    ''' preparation disposes the previous one first, and AddLibraryBlock disposes it in its Finally,
    ''' so one job serves one add.
    ''' </summary>
    Private m_oAsyncSave As AsyncSaveJob

    ''' <summary>
    ''' Rebuilds the layout entries of preview list 1 from the block table rows matching the
    ''' selected combo item, gives each entry its bounds, and scrolls to the row whose id is p_iId.
    ''' </summary>
    Private Sub FilterLibraryPreview(ByVal p_iId As Integer)
        Try
            ' The previous entries are dropped first, so every early return below leaves an empty
            ' list rather than stale bounds.
            m_atContinouosScrollPreviewData(1).LibraryData = Nothing
            m_atContinouosScrollPreviewData(1).VisibleData = Nothing
            m_atContinouosScrollPreviewData(1).HasLibraryData = False
            m_atContinouosScrollPreviewData(1).HasVisibleData = False
            m_bLibraryScrollingTo = False
            If glb_BlockData.Tables(0).Rows.Count = 0 Then Return
            If BlocksComboBox.SelectedItem Is Nothing Then Return
            Dim imdefMenuItem As StyleItem = TryCast(BlocksComboBox.SelectedItem, StyleItem)
            If imdefMenuItem Is Nothing Then Return

            Dim filter As String = String.Empty
            ' Every view uses this sort except custom categories, which replace it below.
            Dim sort As String = StringTable.GetString("", 58038)
            If imdefMenuItem.ShowsAll Then
                filter = StringTable.GetString("", 62860)
            ElseIf imdefMenuItem.IsCustom Then
                ' The custom and the other filter differ only in the piece joined before the bound
                ' 1000000, the same bound PrepareAsyncSave uses to tell factory ids (below it)
                ' from custom ones.
                filter = StringTable.GetString("", 60927) & StringFormatter.EscapeFilterValue(imdefMenuItem.Category) & StringTable.GetString("", 60323) & CStr(imdefMenuItem.CategoryKind) & StringTable.GetString("", 63446) & CStr(1000000)
                sort = StringTable.GetString("", 61146)
            Else
                filter = StringTable.GetString("", 60927) & StringFormatter.EscapeFilterValue(imdefMenuItem.Category) & StringTable.GetString("", 60323) & CStr(imdefMenuItem.CategoryKind) & StringTable.GetString("", 59278) & CStr(1000000)
            End If
            ' No matching rows returns with the list left empty, as cleared above.
            Dim rds() As DataRow = glb_BlockData.Tables(0).Select(filter, sort)
            If rds.Length = 0 Then Return

            'hence there is data in the library
            ReDim m_atContinouosScrollPreviewData(1).LibraryData(rds.Length - 1)

            '2. right pane
            '2.1 work out the width of the list
            BlocksItemsPanel.Width = BlocksLayout.Width - BlocksScrollPanel.Margin.Left - BlocksScrollPanel.Margin.Right + DpiScaler.Scale(SystemInformation.VerticalScrollBarWidth)
            ' The list hugs the reading side: right for right-to-left locales, left otherwise.
            If LocaleSettings.IsRightToLeft Then BlocksItemsPanel.Dock = DockStyle.Right Else BlocksItemsPanel.Dock = DockStyle.Left
            Dim iSpeh As Integer = m_iPreviewListOffset
            ' Cell width is the panel width less the scroll bar and the offset on both sides; e.g.
            ' panel 240, bar 17, offset 5 gives 240 - 17 - 10 = 213.
            Dim iItemCellWidth As Integer = BlocksItemsPanel.Width - DpiScaler.Scale(SystemInformation.VerticalScrollBarWidth) - m_iPreviewListOffset * 2
            Dim iMinImageHeight As Integer = DpiScaler.Scale(20)

            Dim szInfoIcon As New Size
            ' The info icon is rendered only to learn its size, which places the icon's hit area
            ' on each preview; the bitmap is disposed at once.
            Using bmp2 As Image = AppUtilities.RenderMenuIcon(My.Resources.iga, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                szInfoIcon = bmp2.Size
            End Using

            ' Static, so it stays True only until the first run of this method finishes; only that
            ' run may preselect the item of one category when all items show and no id is
            ' requested.
            Static factoryAddPending As Boolean = True
            Dim iNewSelection As Integer = 0
            Dim iBorder As Integer = DpiScaler.Scale(4)
            ' The array was sized to every row, so a row skipped for a missing folder or preview
            ' file keeps a default entry at its index.
            For i As Integer = 0 To rds.Length - 1
                Dim rdCurrent As DataRow = rds(i)

                'get the folder containing the block stuff
                Dim sFile As String = IO.Path.Combine(AppUtilities.LibraryFolder, CStr(rdCurrent(StringTable.GetString("", 60941))))
                If Not IO.Directory.Exists(sFile) Then Continue For

                'get the preview file
                Dim sPreviewFile As String = IO.Path.Combine(sFile, StringTable.GetString("", 62810))
                Dim sTooltipFile As String = IO.Path.Combine(sFile, StringTable.GetString("", 63299))
                If Not IO.File.Exists(sPreviewFile) Then Continue For

                'get the preview image
                Dim szPreview As Size = GetImageSize(sPreviewFile, False)
                If Not szPreview.IsEmpty Then
                    'e.g. our pane width is 200, the bmp is 500x500 (at aspect 1) so the new image will be 200x200
                    Dim iHeight As Integer = szPreview.Height * iItemCellWidth / szPreview.Width

                    'if the image is not tall enough, extend the height but keep the image in the center
                    Dim iPadding As Integer = 0
                    ' Keeps the drawn image height apart from the cell height; e.g. a 213 by 12
                    ' result with a 20 minimum gives padding (20 - 12) / 2 = 4 and a 20 high cell,
                    ' with the image drawn 4 below the cell's top.
                    Dim iImageHeight As Integer = iHeight
                    If iHeight < iMinImageHeight Then
                        iPadding = (iMinImageHeight - iHeight) / 2
                        iHeight = iMinImageHeight
                    End If
                    Dim imageBounds As New Drawing.Rectangle(m_iPreviewListOffset, iSpeh, iItemCellWidth, iHeight)
                    Dim imageBoundsOffset As New Drawing.Rectangle(m_iPreviewListOffset, imageBounds.Top + iPadding, iItemCellWidth, iImageHeight)

                    ' Puts the icon in the cell's bottom right corner, two borders from the right
                    ' and one from the bottom; e.g. border 4, icon 16 by 16, cell right 218 and
                    ' bottom 110 place it at (194, 90).
                    Dim iconArea As New Drawing.Rectangle(imageBounds.Right - szInfoIcon.Width - iBorder * 2, imageBounds.Bottom - szInfoIcon.Height - iBorder, szInfoIcon.Width, szInfoIcon.Height)
                    Dim iconLocation As Drawing.Point = iconArea.Location
                    ' Only the hit area grows by one border each side, e.g. (194, 90, 16, 16)
                    ' becomes (190, 86, 24, 24); the icon is still drawn at the location taken
                    ' before.
                    iconArea.Inflate(iBorder, iBorder)
                    With m_atContinouosScrollPreviewData(1).LibraryData(i)
                        .Category = rdCurrent(StringTable.GetString("", 58856))
                        .Id = rdCurrent(StringTable.GetString("", 57912))
                        ' Ids below 1000000 are factory blocks, whose description goes through
                        ' FormatListItems; custom descriptions are shown as stored.
                        If .Id < 1000000 Then
                            .Description = FormatListItems(rdCurrent(StringTable.GetString("", 59317)))
                        Else
                            .Description = rdCurrent(StringTable.GetString("", 59317))
                        End If

                        .ImageBounds = imageBoundsOffset
                        .PreviewBounds = imageBounds
                        .PreviewFile = sPreviewFile
                        .TooltipFile = sTooltipFile
                        .InfoIconArea = iconArea
                        .InfoIconLocation = iconLocation
                        'e.g. a mylBlock
                        If Not rdCurrent.IsNull(StringTable.GetString("", 57722)) Then .BlockPluginId = rdCurrent(StringTable.GetString("", 57722))
                        If Not rdCurrent.IsNull(StringTable.GetString("", 61099)) Then .BlockPluginTag = Val(rdCurrent(StringTable.GetString("", 61099)))
                        ' The scroll offset of the matching row is its top less the leading
                        ' offset, so the first row gives 0.
                        If rdCurrent(StringTable.GetString("", 57912)) = p_iId Then iNewSelection = iSpeh - m_iPreviewListOffset

                        ' The check for iNewSelection = 0 lets only the first matching row set the
                        ' selection, and the added 1 keeps the value nonzero even for the first
                        ' row, so later rows cannot replace it.
                        If factoryAddPending AndAlso imdefMenuItem.ShowsAll AndAlso p_iId = 0 AndAlso iNewSelection = 0 AndAlso rdCurrent(StringTable.GetString("", 58856)) = StringTable.GetString("", 61062) Then
                            iNewSelection = iSpeh - m_iPreviewListOffset + 1
                        End If
                        m_atContinouosScrollPreviewData(1).HasLibraryData = True
                        ' The next row starts below this cell plus one gap; e.g. top 5, cell
                        ' height 100 and offset 5 put the next row at 110.
                        iSpeh += imageBounds.Height + m_iPreviewListOffset
                    End With
                End If
            Next
            ' Cleared after the first full run, so later refilters never force the preselection.
            factoryAddPending = False

            '3. set the pane height
            BlocksItemsPanel.AutoScrollMinSize = New Size(0, iSpeh)

            'enable the scroll buttons when the list overflows
            Dim bScrollerEnabled As Boolean = False
            ' The arrows are enabled only when the summed row heights exceed the visible panel
            ' height.
            If iSpeh > BlocksScrollPanel.Height Then bScrollerEnabled = True
            BlocksUpArrow.Enabled = bScrollerEnabled : BlocksDownArrow.Enabled = bScrollerEnabled

            'show current selection
            If bScrollerEnabled AndAlso iNewSelection >= BlocksItemsPanel.VerticalScroll.Minimum AndAlso iNewSelection <= BlocksItemsPanel.VerticalScroll.Maximum Then
                BlocksItemsPanel.VerticalScroll.Value = iNewSelection
                BlocksItemsPanel.PerformLayout()
            End If

            BlocksItemsPanel.Refresh()

        Catch ex As Exception
            'just in case
            LogError(ex, StringTable.GetString("", 63038), "", False)
            ' In silent mode the error is only logged.
            If Not AppUtilities.SilentMode Then ShowMessageBox(ex.Message, MessageSeverity.Critical, True)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the background job that AddLibraryBlock later waits on, choosing the job from the
    ''' kind of drag: a block from the library, a move of the page contents, or a drag source made
    ''' from an id or a page element.
    ''' </summary>
    Private Sub PrepareAsyncSave(ByVal p_etType As LibraryOperation, ByVal p_iId As Integer, ByVal p_hteItem As HtmlElement)
        Try
            Dim hElem As HtmlElement
            ' Any job left over from an earlier drag is disposed before a new one is made.
            AppUtilities.SafeDispose(m_oAsyncSave)

            Me.m_bAbortAsyncWait = False

            Select Case p_etType
                Case LibraryOperation.BlockLibrary
                    ' Ids below 1000000 come from the factory library, the rest from the user's
                    ' custom blocks.
                    If p_iId < 1000000 Then   'factory block
                        m_oAsyncSave = New AsyncSaveJob(AsyncSaveJob.JobType.FactoryBlockAdd, Document.GetFactoryBlock(p_iId))
                    Else
                        m_oAsyncSave = New AsyncSaveJob(AsyncSaveJob.JobType.CustomBlockAdd, Document.GetCustomBlock(p_iId))
                    End If
                Case LibraryOperation.BlockMove
                    m_oAsyncSave = New AsyncSaveJob(AsyncSaveJob.JobType.Contents, Document.Contents)
                Case LibraryOperation.BlockColor, LibraryOperation.BlockTextColor, LibraryOperation.BlockLink, LibraryOperation.Image
                    m_oAsyncSave = New AsyncSaveJob(AsyncSaveJob.JobType.LibraryDrag, Document.CreateDragSource(p_iId, String.Empty, p_etType))
                ' None starts no new job.
                Case LibraryOperation.None
                Case Else
                    ' The element is looked up by the id of the element handed in, and both ids go
                    ' into the drag source.
                    hElem = Document.FindElement(p_hteItem.Id)
                    m_oAsyncSave = New AsyncSaveJob(AsyncSaveJob.JobType.LibraryDrag, Document.CreateDragSource(p_hteItem.Id, hElem.Id, p_etType))
            End Select
        Catch ex As Exception
            LogError(ex, StringTable.GetString("", 60049), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the library block p_iBlockId to the document once the job prepared by PrepareAsyncSave
    ''' has finished, asking first whether the newsletter should adapt, and records the change for
    ''' undo; returns Nothing when the id matches no single row.
    ''' </summary>
    Private Function AddLibraryBlock(ByVal p_iBlockId As Integer, ByVal p_sInstanceId As String, ByVal p_sNextBlockId As String) As HtmlBlock
        Dim elBlock As HtmlBlock = Nothing
        Dim i64Timer As ULong = 0
        If IsTimingEnabled Then i64Timer = AppUtilities.GetTickCount()

        Dim abCustomBlock() As Byte = Nothing

        Try
            ' Exactly one row must match the id; none or several skip the add and Nothing is
            ' returned.
            Dim drs() As DataRow = glb_BlockData.Tables(0).Select(StringTable.GetString("", 62559) & p_iBlockId)
            If drs.Length = 1 Then
                Dim sCategory As String = drs(0)(StringTable.GetString("", 61411))

                ' Without a prepared job nothing is added.
                If Not m_oAsyncSave Is Nothing Then

                    'hence it is only async when we are dragging or pasting (from external media)
                    CommitPendingTextEdit()
                    ' With neither position given, the block goes before the current block or,
                    ' failing that, the block at the last index.
                    If p_sInstanceId = String.Empty AndAlso p_sNextBlockId = String.Empty Then
                        Dim nextBlock As HtmlBlock = Document.CurrentBlock
                        If nextBlock Is Nothing AndAlso Document.Blocks.Count Then nextBlock = Document.Blocks.Item(Document.Blocks.Count)
                        If Not nextBlock Is Nothing Then p_sNextBlockId = nextBlock.Id
                    End If

                    ' Polls every 100 ms, pumping messages so the window stays responsive; the
                    ' loop relies on every status below Finished meaning the job is still running.
                    While m_oAsyncSave.Status < AsyncSaveJob.JobStatus.Finished
                        My.Application.DoEvents()
                        ' An abort request or a failed job throws, so the catch rolls the undo
                        ' state back and reports the message.
                        If Me.m_bAbortAsyncWait OrElse m_oAsyncSave.Status = AsyncSaveJob.JobStatus.Error Then Throw New Exception(StringFormatter.Format(StringTable.GetString("", 57739)))
                        Thread.Sleep(100)
                    End While

                    ' The model version before the add; it is compared later to decide whether the
                    ' other blocks' previews must be redrawn, and passed with the snapshot taken
                    ' before the change.
                    Dim iOldInstanceCuont As Integer = Document.ModelVersion

                    Dim laContinouosScrollAdaptLayer As List(Of String) = Nothing
                    Dim laContinouosScrollAdaptLayerImage As New List(Of StyleModel.BlockImage)
                    Select Case m_oAsyncSave.Kind
                        Case AsyncSaveJob.JobType.CustomBlockAdd
                            elBlock = m_oAsyncSave.CustomBlock.Block
                        Case AsyncSaveJob.JobType.FactoryBlockAdd
                            elBlock = Document.CreateBlock(m_oAsyncSave.FactoryBlock)
                    End Select

                    Dim abPayload() As Byte = Nothing
                    ' ConfirmBlockAdd chooses the outcome and may fill the list with the ids of
                    ' images to adapt.
                    Dim eOutcome As BlockAddOutcome = ConfirmBlockAdd(elBlock, laContinouosScrollAdaptLayer)
                    Select Case eOutcome
                        Case BlockAddOutcome.Cancel
                            ' Cancel skips straight to the end; the Finally still disposes the job
                            ' and hides the lightbox, and the block built above is still returned
                            ' without being added.
                            GoTo cancel
                        Case BlockAddOutcome.AdaptNewsletterAndImages 'save and adapt newsletter
                            m_iLoadingProgressCurrent = 0
                            m_iLoadingProgressTotal = 0
                            LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 62758))
                            LoadingIndicator.Visible = True
                            LoadingIndicator.Refresh()

                            ' A snapshot of the document before the add, later passed to
                            ' ApplyStyle ahead of the state after the change.
                            abPayload = DocumentBytes

                            If Not laContinouosScrollAdaptLayer Is Nothing AndAlso laContinouosScrollAdaptLayer.Count > 0 Then
                                ' One step per image read, one per image saved and the two fixed
                                ' steps below; e.g. 3 images give 3 * 2 + 2 = 8.
                                m_iLoadingProgressTotal = laContinouosScrollAdaptLayer.Count * 2 + 2
                                LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 60413))
                                LoadingIndicator.Visible = True
                                LoadingIndicator.Refresh()
                                For Each sImageId As String In laContinouosScrollAdaptLayer
                                    m_iLoadingProgressCurrent += 1
                                    LoadingIndicator.Refresh()
                                    Dim ni As StyleModel.BlockImage = Document.GetImage(sImageId)
                                    ' Only images that hold data are kept for saving after the
                                    ' newsletter adapts.
                                    If ni.IsFilled Then laContinouosScrollAdaptLayerImage.Add(ni)
                                Next
                            End If
                        Case BlockAddOutcome.AdaptNewsletterOnly 'save and adapt newsletter only
                            m_iLoadingProgressCurrent = 0
                            ' The two fixed steps that follow, before and after the previews.
                            m_iLoadingProgressTotal = 2
                            LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 62758))
                            LoadingIndicator.Visible = True
                            LoadingIndicator.Refresh()
                            abPayload = DocumentBytes
                    End Select

                    m_iLoadingProgressCurrent += 1
                    LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 62077))
                    LoadingIndicator.Refresh()

                    Document.Blocks.Add(elBlock, p_sInstanceId, p_sNextBlockId)
                    ' Only custom blocks carry composite data; applying it needs the block already
                    ' in the document's list.
                    If m_oAsyncSave.Kind = AsyncSaveJob.JobType.CustomBlockAdd AndAlso m_oAsyncSave.CustomBlock.HasComposite Then
                        SetLightboxVisible(True, True, 0UI)
                        LoadingIndicator.Visible = True
                        LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 57853))
                        LoadingIndicator.Refresh()

                        Dim crc As New CompositeInfo
                        crc.Data = m_oAsyncSave.CustomBlock.CompositeData
                        elBlock.ApplyComposite(crc, Document.Composits)
                    End If

                    'the new way will have the cart before the horse
                    'to resolve that the graph will init itself when it needs layers. to preview without a layer aim for the top
                    Document.RefreshLayers(True)

                    'also store a library object for preview renderring
                    Document.StorePreviewBlock(elBlock)

                    Select Case m_oAsyncSave.Kind
                        Case AsyncSaveJob.JobType.CustomBlockAdd
                            ' A custom block saved under another model version than the document's
                            ' is updated with conversion, and the layers are refreshed again once
                            ' it has been rendered.
                            If elBlock.ModelVersion <> Document.ModelVersion Then
                                SetLightboxVisible(True, True, 1000UI)
                                LoadingIndicator.Visible = True
                                LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 62454))
                                LoadingIndicator.Refresh()
                            End If

                            Document.UpdateBlock(elBlock.Id, elBlock.ModelVersion <> Document.ModelVersion)
                            Document.RenderPreview(elBlock)
                            If elBlock.ModelVersion <> Document.ModelVersion Then Document.RefreshLayers(True)
                    End Select


                    Dim bAdaptNewsletter As Boolean = False
                    Select Case eOutcome
                        Case BlockAddOutcome.AdaptNewsletterOnly
                            Document.AdaptContents(-1)
                        Case BlockAddOutcome.AdaptNewsletterAndImages
                            ' Images are saved only when at least one collected image held data.
                            bAdaptNewsletter = laContinouosScrollAdaptLayerImage.Count > 0
                            Document.AdaptContents(-1)
                    End Select

                    If bAdaptNewsletter Then
                        LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 57431))
                        LoadingIndicator.Refresh()
                        For Each newImage As StyleModel.BlockImage In laContinouosScrollAdaptLayerImage
                            m_iLoadingProgressCurrent += 1
                            LoadingIndicator.Refresh()
                            Document.SaveImage(newImage)
                        Next
                    End If

                    ' A changed model version makes the previews of the other blocks stale, so
                    ' each is redrawn; the new block was rendered above.
                    If iOldInstanceCuont <> Document.ModelVersion Then
                        'do allow layer previews
                        For Each oBlock As HtmlBlock In Document.Blocks
                            If oBlock.Id <> elBlock.Id Then Document.RenderPreview(oBlock)
                        Next
                    End If

                    If Not laContinouosScrollAdaptLayerImage Is Nothing Then laContinouosScrollAdaptLayerImage.Clear()
                    If Not laContinouosScrollAdaptLayer Is Nothing Then laContinouosScrollAdaptLayer.Clear()

                    ' The new block becomes the next tab selection.
                    m_sNextTabSelection = elBlock.Id
                    RunRegistrationCheck(True)

                    m_iLoadingProgressCurrent += 1
                    LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 62758))
                    LoadingIndicator.Refresh()

                    If m_oAsyncSave.Kind = AsyncSaveJob.JobType.FactoryBlockAdd Then Document.LoadImages(m_oAsyncSave.FactoryBlock.ImageIds)      'im not sure but the poster script loads images via the image manager, didnt want to tamper with it

                    ' With a snapshot, the change is recorded as whole document states, before
                    ' then after; otherwise as a block add by id and markup.
                    If Not abPayload Is Nothing AndAlso abPayload.Length > 0 Then
                        ApplyStyle(StringTable.GetString("", 61878), HistoryState.ChangeKind.ContentsChange, abPayload, False, "", Nothing, "", "", False, Nothing, iOldInstanceCuont)
                        'newsletter
                        abPayload = Nothing
                        ApplyStyle(StringTable.GetString("", 61878), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                    Else
                        Dim bNeedsCurrentLayerData As Boolean = False
                        Select Case m_oAsyncSave.Kind 'populate abCustomBlock from where we did the save
                            Case AsyncSaveJob.JobType.CustomBlockAdd
                                ' A custom block with a composite brings its own block data; other
                                ' adds need the current composite data, so abNewsletter stays
                                ' Nothing for them.
                                If m_oAsyncSave.CustomBlock.HasComposite Then abCustomBlock = m_oAsyncSave.CustomBlock.BlockData Else bNeedsCurrentLayerData = True
                            Case AsyncSaveJob.JobType.FactoryBlockAdd
                                bNeedsCurrentLayerData = True
                        End Select
                        Dim abNewsletter() As Byte = Nothing
                        If Not bNeedsCurrentLayerData Then abNewsletter = Document.Composits.Data

                        ApplyStyle(StringTable.GetString("", 61878), HistoryState.ChangeKind.BlockAdd, elBlock.Id, False, "", abCustomBlock, "", "", False, Nothing, 0)
                        ' The id of the block at the index before the new one; it stays empty when
                        ' the new block sits at index 1 or is not found.
                        Dim previousInstanceIndex As Integer = Document.Blocks.FindIndex(elBlock.Id)
                        Dim isNextBlockId As String = String.Empty
                        If previousInstanceIndex > 1 Then isNextBlockId = Document.Blocks.Item(previousInstanceIndex - 1).Id
                        ApplyStyle(StringTable.GetString("", 61878), HistoryState.ChangeKind.BlockAdd, elBlock.Markup, True, isNextBlockId, abNewsletter, "", "", False, Nothing, 0)
                    End If

                    RestartLibraryTimer()

                    If IsTimingEnabled Then
                        ' Only factory block jobs carry a load time, so only they are timed.
                        If m_oAsyncSave.Kind = AsyncSaveJob.JobType.FactoryBlockAdd Then 'only for factory blocks im afraid
                            i64Timer = AppUtilities.GetTickCount() - i64Timer
                            Dim sTimer As String = StringTable.GetString("", 63556) & CSng(i64Timer / 1000).ToString(StringTable.GetString("", 58545)) & StringTable.GetString("", 62661)

                            If m_oAsyncSave.FactoryBlock.LoadTime > 0 Then
                                sTimer &= StringTable.GetString("", 63555) & CSng(m_oAsyncSave.FactoryBlock.LoadTime / 1000).ToString(StringTable.GetString("", 58545)) & StringTable.GetString("", 62661)
                            End If

                            SetWindowTitle(CurrentFile)
                            DirectCast(Me, Form).Text &= sTimer
                        End If
                    End If
                End If
            End If
' Target of the cancel jump; the Finally still runs.
cancel:
        Catch ex As Exception
            ' Any failure after the wait rolls the undo state back before it is logged.
            UndoRedo.Rollback()
            LogError(ex, StringTable.GetString("", 60113), "", False)
            If Not AppUtilities.SilentMode Then ShowMessageBox(ex.Message, MessageSeverity.Critical, True)
        Finally
            ' The job is disposed and the lightbox hidden on every path: success, cancel or
            ' failure.
            AppUtilities.SafeDispose(m_oAsyncSave)
            SetLightboxVisible(False, True, 0UI)
        End Try
        Return elBlock
    End Function


    ''' <summary>
    ''' The size of the image in sFile, read from the file (Size.Empty where it cannot be read);
    ''' bScaled gives it at the screen's scale.
    ''' </summary>
    Private Function GetImageSize(ByVal sFile As String, ByVal bScaled As Boolean) As Size
        ' Any failure to open or decode the file gives Size.Empty, which FilterLibraryPreview
        ' takes as a reason to skip the item.
        Try
            Using oImage As Image = Image.FromFile(sFile)
                ' Scaling goes through AppUtilities.ScaleDpi on each side, rounded to integers.
                If bScaled Then Return New Size(CInt(AppUtilities.ScaleDpi(oImage.Width)), CInt(AppUtilities.ScaleDpi(oImage.Height)))
                Return oImage.Size
            End Using
        Catch ex As Exception
            Return Size.Empty
        End Try
    End Function
End Class
