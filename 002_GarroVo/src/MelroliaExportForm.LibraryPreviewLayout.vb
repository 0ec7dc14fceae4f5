Imports System.IO
Imports System.IO.Path

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Root folder of the image library; each row's "id_folder_name" is joined onto it to find that
    ''' item's preview, thumbnail and tooltip files.
    ''' </summary>
    Private glb_sImageGalleryPath As String = String.Empty
    Private glb_sButtonGalleryPath As String = String.Empty
    Private glb_sTextGalleryPath As String = String.Empty
    Private glb_sSocialGalleryPath As String = String.Empty
    ''' <summary>
    ''' Image gallery table read when the Images purpose is a gallery; its rows supply "width",
    ''' "height", "layer_name", "id" and a locale-specific category column instead of files on disk.
    ''' </summary>
    Private glb_ImageGalleryData As DataSet
    ''' <summary>
    ''' Back colour given to every item of the right-click menu built in ShowItemContextMenu3.
    ''' </summary>
    Private glb_bgbLemonTint As Color = Color.LemonChiffon
    ''' <summary>
    ''' Gap in pixels used as the left margin of each preview, as the first item's top, and as the
    ''' vertical space between items; the image area width loses it on both sides.
    ''' </summary>
    Private m_iPreviewListOffset As Integer

    ''' <summary>
    ''' Computes the scroll-list geometry for one library: each matching row becomes a PreviewItem
    ''' with its box, image, icon and overlay rectangles stacked top to bottom. It then sizes the
    ''' scroll area, enables the arrow buttons and scrolls to the row whose id equals nSelectedId.
    ''' </summary>
    Private Sub LayoutLibraryPreviews(ByVal oDataSet As DataSet, ByVal nSelectedId As Integer)
        Try
            Dim oPanel As Panel = Nothing
            Dim oContainerPanel As Panel = Nothing
            Dim sColumnPath As String = String.Empty
            Dim eView As MelroliaLibraryViewEnum = Nothing
            Dim pnlPreview As FocusScrollTableLayoutPanel = Nothing
            Dim btnDelete As ScrollArrowButton = Nothing
            Dim btnEdit As ScrollArrowButton = Nothing
            Dim cmbPurpose As ComboBox = Nothing
            ' The dataset is matched by reference, not by content, to pick its panels, gallery
            ' path, arrow buttons and purpose combo; any other dataset leaves without resetting
            ' anything.
            If oDataSet Is glb_ImageData Then
                eView = MelroliaLibraryViewEnum.Images
                oPanel = ContentItemsPanel3
                oContainerPanel = ContentScrollPanel3
                sColumnPath = glb_sImageGalleryPath
                pnlPreview = ContentLayout3
                ' The up and down arrow buttons are held as btnDelete and btnEdit; below they are
                ' only enabled or disabled, depending on whether the list overflows.
                btnDelete = ContentUpArrow3
                btnEdit = ContentDownArrow3
                cmbPurpose = ContentComboBox3
            ElseIf oDataSet Is glb_ButtonData Then
                eView = MelroliaLibraryViewEnum.Buttons
                oPanel = ContentItemsPanel2
                oContainerPanel = ContentScrollPanel2
                sColumnPath = glb_sButtonGalleryPath
                pnlPreview = ContentLayout2
                btnDelete = ContentUpArrow2
                btnEdit = ContentDownArrow2
                cmbPurpose = ContentComboBox2
            ElseIf oDataSet Is glb_TextData Then
                eView = MelroliaLibraryViewEnum.Texts
                oPanel = ContentItemsPanel1
                oContainerPanel = ContentScrollPanel1
                sColumnPath = glb_sTextGalleryPath
                pnlPreview = ContentLayout1
                btnDelete = ContentUpArrow1
                btnEdit = ContentDownArrow1
                cmbPurpose = ContentComboBox1
            ElseIf oDataSet Is glb_SocialData Then
                eView = MelroliaLibraryViewEnum.Socials
                oPanel = ContentItemsPanel4
                oContainerPanel = ContentScrollPanel4
                sColumnPath = glb_sSocialGalleryPath
                pnlPreview = ContentLayout4
                btnDelete = ContentUpArrow4
                btnEdit = ContentDownArrow4
                cmbPurpose = ContentComboBox4
            Else
                Exit Sub
            End If

            '--reset
            m_atContinouosScrollPreviewData(eView).LibraryData = Nothing
            m_atContinouosScrollPreviewData(eView).VisibleData = Nothing
            m_atContinouosScrollPreviewData(eView).HasLibraryData = False
            m_atContinouosScrollPreviewData(eView).HasVisibleData = False

            m_bLibraryScrollingTo = False

            ' Only the first table of the dataset is used; with no rows at all nothing is laid
            ' out.
            Dim nRowsLibrary As Integer = oDataSet.Tables(0).Rows.Count
            If nRowsLibrary = 0 Then
                Exit Sub
            End If

            If cmbPurpose.SelectedItem Is Nothing Then Exit Sub

            ' The combo must hold a StyleItem; any other item type leaves the view empty.
            Dim oSelectedPurpose As StyleItem = TryCast(cmbPurpose.SelectedItem, StyleItem)
            If oSelectedPurpose Is Nothing Then
                Exit Sub
            End If

            Dim sSelectString As String = String.Empty
            If oSelectedPurpose.IsAllPurposes Then
                ' The all-purposes choice shows every row whose disabled column is 0.
                sSelectString = "disabled=0"
            Else
                ' Purposes are stored as a comma-wrapped list, so a stored value of
                ' ",hero,footer," matches the purpose hero while "hero2" does not; the purpose is
                ' escaped before it goes into the filter expression.
                sSelectString = "purpose LIKE '%," & StringFormatter.EscapeFilterValue(oSelectedPurpose.Purpose) & ",%'"
            End If

            ' The panel is sized from LibrariesElements minus the container's side margins, plus
            ' one DPI-scaled scroll bar width.
            oPanel.Width = LibrariesElements.Width - oContainerPanel.Margin.Left - oContainerPanel.Margin.Right + DpiScaler.Scale(SystemInformation.VerticalScrollBarWidth)

            Dim nItemTop As Integer = m_iPreviewListOffset
            ' Usable image width: container width less a scroll bar and the offset on both sides;
            ' e.g. 260 - 17 - 2×6 = 231 pixels.
            Dim nImageAreaWidth As Integer = oContainerPanel.Width - DpiScaler.Scale(SystemInformation.VerticalScrollBarWidth) - m_iPreviewListOffset * 2

            ' Previews shorter than this are padded to it, with the image centred vertically
            ' inside the taller box.
            Dim nMinImageHeight As Integer = DpiScaler.Scale(20)
            Dim nResultOffset As Integer = 0
            Dim nBorderAroundItem As Integer = DpiScaler.Scale(4)
            Dim szInfoIconOverlayLayer As New Size

            ' The info icon is rendered once only to read its size for placing the icon areas;
            ' Using disposes the temporary image.
            Using oTemp As Image = AppUtilities.RenderMenuIcon(My.Resources.iga, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                szInfoIconOverlayLayer = oTemp.Size
            End Using


            ' The list is docked to the side that matches the right-hand interface setting.
            If LocaleSettings.glb_bRightHandInterface Then
                oPanel.Dock = DockStyle.Right
            Else
                oPanel.Dock = DockStyle.Left
            End If

            ' Side of the square circle overlay that is centred on each Images preview.
            Dim nItemCircleSize As Integer = DpiScaler.Scale(80)

            'START LIBRARY IMAGES
            If Not oSelectedPurpose.IsImageGallery Then
                ' Rows are ordered by category, then id, which sets the top-to-bottom order of the
                ' list.
                Dim aDataRows() As DataRow = oDataSet.Tables(0).Select(sSelectString, "category, id")
                If aDataRows.Length <> 0 Then

                    ' One slot per matching row; rows skipped below for a missing folder or image
                    ' keep a default entry, so slot nRow always belongs to aDataRows(nRow).
                    ReDim m_atContinouosScrollPreviewData(eView).LibraryData(aDataRows.Length - 1)

                    For nRow As Integer = 0 To aDataRows.Length - 1
                        Dim oDataRow As DataRow = aDataRows(nRow)
                        Dim sImgFolder As String = Combine(sColumnPath, CStr(oDataRow("id_folder_name")))
                        ' A row with no folder on disk is skipped without advancing nItemTop, so
                        ' no gap appears in the list.
                        If Directory.Exists(sImgFolder) Then
                            Dim sTooltipDir As String = Combine(sImgFolder, "tooltip.html")
                            ' preview.jpg is preferred; thumb.jpg is used only when the preview
                            ' file is missing.
                            Dim sImagePath As String = Combine(sImgFolder, "preview.jpg")

                            'fall back to the thumbnail when there is no preview
                            If Not File.Exists(sImagePath) Then
                                sImagePath = Combine(sImgFolder, "thumb.jpg")
                            End If

                            If File.Exists(sImagePath) Then
                                ' An empty size from GetImageSize also skips the row, like a
                                ' missing file.
                                Dim oImageSize As Size = GetImageSize(sImagePath, False)
                                If (Not oImageSize.IsEmpty) Then

                                    Dim nItemHeight As Integer = 0
                                    Dim nItemWidth As Integer = 0
                                    Dim nVerticalbandWidth As Integer = 0
                                    Dim nImageActualHeight As Integer = 0

                                    Select Case eView
                                        ' Buttons, texts and socials are only ever shrunk, never
                                        ' enlarged; smaller images keep their size and are centred
                                        ' horizontally.
                                        Case MelroliaLibraryViewEnum.Buttons, MelroliaLibraryViewEnum.Texts, MelroliaLibraryViewEnum.Socials
                                            'Proportional resize buttons/text/social images, downsize only, restricted by the image area width
                                            If oImageSize.Width > nImageAreaWidth Then
                                                'resize down
                                                nItemWidth = nImageAreaWidth
                                                ' Height keeps the aspect ratio; e.g. a 400×100
                                                ' image in a 200-pixel area becomes 200×50.
                                                nItemHeight = CInt((oImageSize.Height * nItemWidth) / oImageSize.Width)
                                            Else
                                                nItemWidth = oImageSize.Width
                                                nItemHeight = oImageSize.Height
                                                ' Width of the empty band on each side; CInt rounds
                                                ' half to even, so (201 - 100) / 2 = 50.5 gives 50.
                                                nVerticalbandWidth = CInt((nImageAreaWidth - nItemWidth) / 2)
                                            End If
                                        ' Images are always scaled to the full area width,
                                        ' enlarging small ones too; e.g. 100×50 in a 200-pixel
                                        ' area becomes 200×100.
                                        Case Else
                                            'Then for images, always just resize images proportionately to fit image box width. 
                                            nItemHeight = CInt((oImageSize.Height * nImageAreaWidth) / oImageSize.Width)
                                            nItemWidth = nImageAreaWidth
                                    End Select

                                    ' The drawn image keeps its computed height even when the box
                                    ' is padded to the minimum height.
                                    nImageActualHeight = nItemHeight
                                    Dim nImageActualTop As Integer = 0
                                    If nItemHeight < nMinImageHeight Then
                                        ' Vertical centring inside the minimum box; e.g. a
                                        ' 10-pixel image in a 20-pixel box starts 5 pixels down.
                                        nImageActualTop = CInt((nMinImageHeight - nItemHeight) / 2)
                                        nItemHeight = nMinImageHeight

                                    End If

                                    'dims of entire bordered white box
                                    Dim rcWhiteBox As New Rectangle(m_iPreviewListOffset, nItemTop, nImageAreaWidth, nItemHeight)
                                    'dims of the image enclosing box
                                    Dim rcImageBounds As New Rectangle(
                                                m_iPreviewListOffset + nVerticalbandWidth,
                                                rcWhiteBox.Top + nImageActualTop, nItemWidth, nImageActualHeight)

                                    'videoiconLocation
                                    Dim ptVideoIconLocation As New Point(rcImageBounds.Left + (nBorderAroundItem * 2) + szInfoIconOverlayLayer.Width + nBorderAroundItem, rcWhiteBox.Bottom - szInfoIconOverlayLayer.Height - nBorderAroundItem)

                                    'plCircleLocation Bounds

                                    Dim ptPointCircleOverlayLocation As New Point(rcWhiteBox.Left + ((rcWhiteBox.Width - nItemCircleSize) / 2), rcWhiteBox.Top + ((rcWhiteBox.Height - nItemCircleSize) / 2))
                                    ' Info icon sits in the box's bottom-right corner, two borders
                                    ' in from the right edge and one up from the bottom.
                                    Dim rcInfoAreaSize As New Rectangle(rcWhiteBox.Right - szInfoIconOverlayLayer.Width - nBorderAroundItem * 2, rcWhiteBox.Bottom - szInfoIconOverlayLayer.Height - nBorderAroundItem, szInfoIconOverlayLayer.Width, szInfoIconOverlayLayer.Height)
                                    Dim ptInfoIconLocation As Point = rcInfoAreaSize.Location
                                    ' The location is taken before inflating, so the icon is drawn
                                    ' at its own size while the area grows by one border on every
                                    ' side.
                                    rcInfoAreaSize.Inflate(nBorderAroundItem, nBorderAroundItem)

                                    With m_atContinouosScrollPreviewData(eView).LibraryData(nRow)
                                        .Category = CStr(oDataRow("category"))
                                        .Description = CStr(oDataRow("description"))
                                        .Id = CInt(oDataRow("id"))
                                        .ImageBounds = rcImageBounds
                                        .VideoIconLocation = ptVideoIconLocation
                                        .PreviewBounds = rcWhiteBox
                                        .PreviewFile = sImagePath
                                        .TooltipFile = sTooltipDir
                                        .InfoIconArea = rcInfoAreaSize
                                        .InfoIconLocation = ptInfoIconLocation
                                        ' Video, multi-frame and GIF overlay data are filled only
                                        ' in the Images view; other views keep the defaults.
                                        If eView = MelroliaLibraryViewEnum.Images Then
                                            .IsVideo = ContentSerializer.GetRowBoolean(oDataRow, "hasVideo")
                                            .IsMultiFrame = ContentSerializer.GetRowBoolean(oDataRow, "multiFrame")
                                            .GifOverlayLocation = ptPointCircleOverlayLocation

                                        End If

                                        ' Offset of the selected item from the list top; the first
                                        ' item gives 0. If no row matches, the offset stays 0.
                                        If oDataRow("id") = nSelectedId Then
                                            nResultOffset = nItemTop - m_iPreviewListOffset
                                        End If
                                    End With
                                    ' Set only when at least one row produced a preview, so an
                                    ' all-skipped table reports no library data.
                                    m_atContinouosScrollPreviewData(eView).HasLibraryData = True
                                    ' The next item starts one gap below this box.
                                    nItemTop += rcWhiteBox.Height + m_iPreviewListOffset

                                End If
                            End If
                        End If
                    Next
                End If
            End If
            'END LIBRARY IMAGES

            'START IMAGE GALLERY ADDiTION
            'image gallery
            If eView = MelroliaLibraryViewEnum.Images Then
                ' The gallery rows follow any library entries; after the reset above the array is
                ' normally empty here, so the counter starts at 0.
                If oSelectedPurpose.IsImageGallery = True Then

                    Dim nCurrentLibraryDataRows As Integer = 0
                    Dim nTotalOldLibraryDataRows As Integer = 0


                    If Not m_atContinouosScrollPreviewData(eView).LibraryData Is Nothing Then
                        nCurrentLibraryDataRows = m_atContinouosScrollPreviewData(eView).LibraryData.Length
                        nTotalOldLibraryDataRows = m_atContinouosScrollPreviewData(eView).LibraryData.Length
                    End If

                    'make room for the gallery images
                    nTotalOldLibraryDataRows = nTotalOldLibraryDataRows + (glb_ImageGalleryData.Tables(0).Rows.Count - 1)
                    ' Grows the array by the full gallery row count while keeping existing
                    ' entries; e.g. 0 library slots and 12 gallery rows give upper bound 11. When
                    ' the filter matches fewer rows, the remaining slots keep their default
                    ' values.
                    ReDim Preserve m_atContinouosScrollPreviewData(eView).LibraryData(nTotalOldLibraryDataRows)

                    ' Category column name is "images" plus the suffix for the installed locale,
                    ' so each language reads its own column.
                    Dim sSelectedImageGalleryCategory As String = "images" & LocaleSettings.GetColumnSuffix(LocaleSettings.InstallFolder)


                    ' The same purpose filter is applied to the gallery table, ordered by
                    ' category_value.
                    Dim aDataRows() As DataRow = glb_ImageGalleryData.Tables(0).Select(sSelectString, "category_value ASC")

                    For Each oDataRow As DataRow In aDataRows

                        Dim nItemHeight As Integer = 0
                        Dim nItemWidth As Integer = 0
                        Dim nVerticalbandWidth As Integer = 0
                        Dim nImageActualHeight As Integer = 0

                        'resize images to fit image area
                        If CInt(oDataRow("width")) > nImageAreaWidth Then
                            nItemWidth = nImageAreaWidth
                            nItemHeight = CInt((CInt(oDataRow("height")) * nItemWidth) / CInt(oDataRow("width")))
                        Else
                            nItemWidth = CInt(oDataRow("width"))
                            nItemHeight = CInt(oDataRow("height"))
                            nVerticalbandWidth = CInt((nImageAreaWidth - nItemWidth) / 2)
                        End If

                        nImageActualHeight = nItemHeight
                        Dim nImageActualTop As Integer = 0
                        If nItemHeight < nMinImageHeight Then
                            ' Same minimum-height padding as for library rows, so both kinds of
                            ' preview line up.
                            nImageActualTop = CInt((nMinImageHeight - nItemHeight) / 2)
                            nItemHeight = nMinImageHeight

                        End If


                        'dims of entire bordered white box
                        Dim rcWhiteBox As New Rectangle(m_iPreviewListOffset, nItemTop, nImageAreaWidth, nItemHeight)
                        'dims of the image enclosing box
                        Dim rcImageBounds As New Rectangle(
                                            m_iPreviewListOffset + nVerticalbandWidth,
                                            rcWhiteBox.Top + nImageActualTop, nItemWidth, nImageActualHeight)

                        'videoiconLocation
                        Dim ptVideoIconLocation As New Point(rcImageBounds.Left + (nBorderAroundItem * 2) + szInfoIconOverlayLayer.Width + nBorderAroundItem, rcWhiteBox.Bottom - szInfoIconOverlayLayer.Height - nBorderAroundItem)

                        ' Unlike library rows, the info area's top is taken from the video icon's
                        ' Y, which is computed with the same bottom-minus-icon-minus-border
                        ' formula.
                        Dim rcInfoAreaSize As New Rectangle(rcWhiteBox.Right - szInfoIconOverlayLayer.Width - nBorderAroundItem * 2, ptVideoIconLocation.Y, szInfoIconOverlayLayer.Width, szInfoIconOverlayLayer.Height)
                        Dim ptInfoIconLocation As Point = rcInfoAreaSize.Location
                        rcInfoAreaSize.Inflate(nBorderAroundItem, nBorderAroundItem)

                        ' Gallery entries are written in sequence after the existing ones, using
                        ' their own counter rather than the row index.
                        With m_atContinouosScrollPreviewData(eView).LibraryData(nCurrentLibraryDataRows)
                            .Category = CStr(oDataRow(sSelectedImageGalleryCategory))
                            ' Description reads as the layer name followed by the size, e.g. "Logo
                            ' | WxH: 300 x 200".
                            .Description = CStr(oDataRow("layer_name") & " | WxH: " & oDataRow("width") & " x " & oDataRow("height"))
                            .Id = CInt(oDataRow("id"))
                            .ImageBounds = rcImageBounds
                            .VideoIconLocation = ptVideoIconLocation
                            .PreviewBounds = rcWhiteBox
                            .InfoIconArea = rcInfoAreaSize
                            .InfoIconLocation = ptInfoIconLocation
                            ' Marks the entry as a gallery image; no preview or tooltip file is
                            ' set, and ShowItemContextMenu3 shows no menu for such entries.
                            .IsImageGallery = True

                            If oDataRow("id") = nSelectedId Then
                                nResultOffset = nItemTop - m_iPreviewListOffset
                            End If
                        End With
                        m_atContinouosScrollPreviewData(eView).HasLibraryData = True
                        nItemTop += rcWhiteBox.Height + m_iPreviewListOffset
                        nCurrentLibraryDataRows += 1
                    Next
                End If
            End If

            ' Scrollable height is the total stacked height left in nItemTop after the last item.
            oPanel.AutoScrollMinSize = New System.Drawing.Size(0, nItemTop)

            Dim bCategoryVisibility As Boolean = False
            ' Arrow buttons are enabled only when the stacked items are taller than the visible
            ' container.
            If Not nItemTop > oContainerPanel.Height Then
                'set false
                bCategoryVisibility = False
            Else
                bCategoryVisibility = True
            End If

            btnDelete.Enabled = (bCategoryVisibility)
            btnEdit.Enabled = (bCategoryVisibility)

            If bCategoryVisibility Then
                ' The scroll position is set only when the selected offset lies within the scroll
                ' bar's range; otherwise it is left where it was.
                If nResultOffset >= oPanel.VerticalScroll.Minimum AndAlso nResultOffset <= oPanel.VerticalScroll.Maximum Then
                    oPanel.VerticalScroll.Value = nResultOffset
                    oPanel.PerformLayout()
                End If
            End If

            ' Refreshing the layout panel repaints the item panels, whose Paint handler draws from
            ' the data built here.
            pnlPreview.Refresh()
        Catch oEx As Exception
            ' Errors are logged and swallowed, so a failing layout leaves the view empty rather
            ' than stopping the form.
            AppUtilities.LogError(oEx, "Handling Preview Library, create view for drag drops", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Paint handler shared by the blocks panel and the four content panels: it draws the previews
    ''' first, then the highlight on top of them.
    ''' </summary>
    Private Sub PaintHighlight2(ByVal sender As Object, ByVal e As PaintEventArgs) Handles BlocksItemsPanel.Paint, ContentItemsPanel1.Paint, ContentItemsPanel2.Paint, ContentItemsPanel3.Paint, ContentItemsPanel4.Paint

        Try
            ' Nothing is painted, not even the previews, until a document is loaded.
            If Document Is Nothing Then
                Exit Sub
            End If

            Dim oShapeToHighlight As HighlightState = Nothing
            Dim eView As MelroliaLibraryViewEnum = Nothing
            ' Each panel is paired with its own highlight state and view by reference.
            If sender Is BlocksItemsPanel Then
                oShapeToHighlight = m_oBlockHighLight
                eView = MelroliaLibraryViewEnum.Blocks
            ElseIf sender Is ContentItemsPanel1 Then
                oShapeToHighlight = m_oTextHighLight
                eView = MelroliaLibraryViewEnum.Texts
            ElseIf sender Is ContentItemsPanel3 Then
                oShapeToHighlight = m_oImageHighLight
                eView = MelroliaLibraryViewEnum.Images
            ElseIf sender Is ContentItemsPanel2 Then
                oShapeToHighlight = m_oButtonHighLight
                eView = MelroliaLibraryViewEnum.Buttons
            ElseIf sender Is ContentItemsPanel4 Then
                oShapeToHighlight = m_oSocialHighLight
                eView = MelroliaLibraryViewEnum.Socials
            End If
            ' Without a highlight state the panel draws neither previews nor highlight.
            If oShapeToHighlight Is Nothing Then
                Exit Sub
            End If

            DrawLibraryPreview(CType(sender, Panel), eView, e.Graphics)
            DrawHighlight(oShapeToHighlight, eView, e.Graphics)
        Catch oEx As Exception
            AppUtilities.LogError(oEx, "Starting drag", "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Starts a library drag on left mouse down by finding the visible preview under the cursor and
    ''' storing its id.
    ''' </summary>
    Private Sub BeginLibraryDrag(ByVal sender As Object, ByVal e As MouseEventArgs) Handles BlocksItemsPanel.MouseDown, ContentItemsPanel1.MouseDown, ContentItemsPanel2.MouseDown, ContentItemsPanel3.MouseDown, ContentItemsPanel4.MouseDown
        Try
            If e.Button <> MouseButtons.Left Then Exit Sub

            Dim eView As MelroliaLibraryViewEnum = Nothing
            If sender Is BlocksItemsPanel Then
                eView = MelroliaLibraryViewEnum.Blocks
            ElseIf sender Is ContentItemsPanel3 Then
                eView = MelroliaLibraryViewEnum.Images
            ElseIf sender Is ContentItemsPanel2 Then
                eView = MelroliaLibraryViewEnum.Buttons
            ElseIf sender Is ContentItemsPanel4 Then
                eView = MelroliaLibraryViewEnum.Socials
            ElseIf sender Is ContentItemsPanel1 Then
                eView = MelroliaLibraryViewEnum.Texts
            End If

            ' A sender not matched above leaves eView at its default, which ends the handler here.
            If eView = Nothing Then Exit Sub
            ' Hit testing uses VisibleData, not LibraryData; LayoutLibraryPreviews only clears
            ' VisibleData.
            If Not m_atContinouosScrollPreviewData(eView).HasVisibleData Then Exit Sub

            Dim nPreviewId As Integer = 0

            For Each oParmObject As PreviewItem In m_atContinouosScrollPreviewData(eView).VisibleData

                ' The first preview box containing the point wins; an id of 0 means the click hit
                ' no preview.
                If oParmObject.PreviewBounds.Contains(e.Location) Then
                    nPreviewId = oParmObject.Id
                    Exit For
                End If
            Next
            If nPreviewId = 0 Then Exit Sub
            ' The escape flag is cleared so a new drag is not cancelled by an earlier Escape key
            ' press.
            m_bEscapePressed = False
            ' The stored id marks a pending drag; the hand cursor shows it until the button is
            ' released.
            m_iLibraryDragInit = nPreviewId
            sender.Cursor = CursorHelper.GetHandCursor(Me.Cursor)

        Catch oEx As Exception
            AppUtilities.LogError(oEx, """""", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Mouse-up handler: a left release restores the default cursor set by BeginLibraryDrag; any
    ''' other button builds and shows the item menu for the preview under the cursor.
    ''' </summary>
    Private Sub ShowItemContextMenu3(ByVal sender As Object, ByVal e As MouseEventArgs) Handles BlocksItemsPanel.MouseUp, ContentItemsPanel1.MouseUp, ContentItemsPanel2.MouseUp, ContentItemsPanel3.MouseUp, ContentItemsPanel4.MouseUp
        Try
            Select Case e.Button
                Case MouseButtons.Left
                    sender.Cursor = CursorHelper.GetDefaultCursor(Me.Cursor)
                Case Else
                    Dim sThumbTitle As String = String.Empty
                    Dim sInfoTitle As String = String.Empty
                    Dim sImageCategoryProperty As String = String.Empty
                    Dim eView As MelroliaLibraryViewEnum = Nothing

                    ' Each panel picks its view and the localized titles for the thumbnail and
                    ' info items; ChrW(10) appends a line feed to each title.
                    If sender Is BlocksItemsPanel Then
                        eView = MelroliaLibraryViewEnum.Blocks
                        sThumbTitle = StringFormatter.Format("BlocksContextMenuThumb", New String() {}) & ChrW(10)
                        sInfoTitle = StringFormatter.Format("BlocksContextMenuInfo", New String() {}) & ChrW(10)
                    ElseIf sender Is ContentItemsPanel3 Then
                        eView = MelroliaLibraryViewEnum.Images
                        sThumbTitle = StringFormatter.Format("ImagesContextMenuThumb", New String() {}) & ChrW(10)
                        sInfoTitle = StringFormatter.Format("ImagesContextMenuInfo", New String() {}) & ChrW(10)
                    ElseIf sender Is ContentItemsPanel2 Then
                        eView = MelroliaLibraryViewEnum.Buttons
                        sThumbTitle = StringFormatter.Format("ButtonsContextMenuThumb", New String() {}) & ChrW(10)
                        sInfoTitle = StringFormatter.Format("ButtonsContextMenuInfo", New String() {}) & ChrW(10)
                    ElseIf sender Is ContentItemsPanel4 Then
                        eView = MelroliaLibraryViewEnum.Socials
                        sThumbTitle = StringFormatter.Format("SocialsContextMenuThumb", New String() {}) & ChrW(10)
                        sInfoTitle = StringFormatter.Format("SocialsContextMenuInfo", New String() {}) & ChrW(10)
                    ElseIf sender Is ContentItemsPanel1 Then
                        eView = MelroliaLibraryViewEnum.Texts
                        sThumbTitle = StringFormatter.Format("TextsContextMenuThumb", New String() {}) & ChrW(10)
                        sInfoTitle = StringFormatter.Format("TextsContextMenuInfo", New String() {}) & ChrW(10)
                    End If
                    If eView = Nothing Then Exit Sub
                    If Not m_atContinouosScrollPreviewData(eView).HasVisibleData Then Exit Sub

                    Dim nPreviewId As Integer = 0
                    Dim bIsImageGalleryImage As Boolean = False
                    ' Same hit test as the drag handler; it also records whether the hit is a
                    ' gallery image and builds the third item's label with the item's category
                    ' passed in for %1.
                    For Each oParmObject As PreviewItem In m_atContinouosScrollPreviewData(eView).VisibleData
                        If oParmObject.PreviewBounds.Contains(e.Location) Then
                            nPreviewId = oParmObject.Id
                            bIsImageGalleryImage = oParmObject.IsImageGallery
                            sImageCategoryProperty = StringFormatter.Format("Replace All ""%1""", New String() {oParmObject.Category})
                            Exit For
                        End If
                    Next

                    ' The menu appears only for ids of 1000000 or more that are not gallery
                    ' images; a click on empty space leaves the id at 0 and also exits here.
                    If nPreviewId < 1000000 OrElse bIsImageGalleryImage Then Exit Sub

                    ' Items are cleared and recreated each time, so handlers are attached only to
                    ' the new items and none pile up on old ones.
                    PageContextMenu.Items.Clear()
                    Dim idThumb As ToolStripMenuItem = CType(PageContextMenu.Items.Add(sThumbTitle), ToolStripMenuItem)
                    ' Icons are rendered at the menu's ImageScalingSize so they match its item
                    ' height.
                    idThumb.Image = AppUtilities.RenderMenuIcon(My.Resources.ibm, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
                    ' The Tag values 1, 2 and 3 tell the shared click handler which action was
                    ' chosen.
                    idThumb.Tag = 1
                    idThumb.BackColor = glb_bgbLemonTint
                    idThumb.ForeColor = Drawing.Color.White
                    Dim sep1 As ToolStripSeparator = CType(PageContextMenu.Items.Add("-"), ToolStripSeparator)
                    sep1.BackColor = glb_bgbLemonTint
                    Dim idInfo As ToolStripMenuItem = CType(PageContextMenu.Items.Add(sInfoTitle), ToolStripMenuItem)
                    idInfo.Image = AppUtilities.RenderMenuIcon(My.Resources.ilh, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
                    idInfo.Tag = 2
                    idInfo.BackColor = glb_bgbLemonTint
                    idInfo.ForeColor = Drawing.Color.White
                    Dim idUpdate As ToolStripMenuItem = CType(PageContextMenu.Items.Add(sImageCategoryProperty), ToolStripMenuItem)
                    idUpdate.Image = AppUtilities.RenderMenuIcon(My.Resources.ieq, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
                    idUpdate.Tag = 3
                    idUpdate.BackColor = glb_bgbLemonTint
                    idUpdate.ForeColor = Drawing.Color.White

                    'add handlers
                    Select Case eView
                        ' Each view sends all three items to its own handler, which reads the
                        ' item's Tag and the menu's Tag.
                        Case MelroliaLibraryViewEnum.Blocks
                            AddHandler idThumb.Click, AddressOf OnLibraryMenuItemClicked
                            AddHandler idInfo.Click, AddressOf OnLibraryMenuItemClicked
                            AddHandler idUpdate.Click, AddressOf OnLibraryMenuItemClicked
                        Case MelroliaLibraryViewEnum.Images
                            AddHandler idThumb.Click, AddressOf OnClickContextMenuImage
                            AddHandler idInfo.Click, AddressOf OnClickContextMenuImage
                            AddHandler idUpdate.Click, AddressOf OnClickContextMenuImage
                        Case MelroliaLibraryViewEnum.Buttons
                            AddHandler idThumb.Click, AddressOf OnContextMenuItemClick4
                            AddHandler idInfo.Click, AddressOf OnContextMenuItemClick4
                            AddHandler idUpdate.Click, AddressOf OnContextMenuItemClick4
                        Case MelroliaLibraryViewEnum.Texts
                            AddHandler idThumb.Click, AddressOf OnContextMenuItemClick3
                            AddHandler idInfo.Click, AddressOf OnContextMenuItemClick3
                            AddHandler idUpdate.Click, AddressOf OnContextMenuItemClick3
                        Case MelroliaLibraryViewEnum.Socials
                            AddHandler idThumb.Click, AddressOf OnContextMenuItemClick5
                            AddHandler idInfo.Click, AddressOf OnContextMenuItemClick5
                            AddHandler idUpdate.Click, AddressOf OnContextMenuItemClick5
                    End Select


                    ' The menu's Tag carries the clicked preview's id to the click handler.
                    PageContextMenu.Tag = nPreviewId

                    ' The menu opens at the mouse point, relative to the panel that was clicked.
                    PageContextMenu.Show(CType(sender, Control), e.Location)
            End Select
        Catch oEx As Exception
            AppUtilities.LogError(oEx, """""", "", False)
        End Try
    End Sub


    ''' <summary>
    ''' The image library's item menu: 1 edits the image, 2 deletes it, 3 deletes its category.
    ''' </summary>
    Private Sub OnClickContextMenuImage(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim mi As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            ' Nothing runs unless the sender is a menu item and the Images view has visible
            ' previews.
            If mi Is Nothing OrElse Not m_atContinouosScrollPreviewData(MelroliaLibraryViewEnum.Images).HasVisibleData Then Exit Sub
            ' Val turns the menu's Tag into the preview id that ShowItemContextMenu3 stored there.
            Dim iID As Integer = CInt(Val(PageContextMenu.Tag))
            For Each oItem As PreviewItem In m_atContinouosScrollPreviewData(MelroliaLibraryViewEnum.Images).VisibleData
                ' Only the visible preview with that id is acted on; if it is no longer visible,
                ' the click does nothing.
                If oItem.Id <> iID Then Continue For
                Select Case Val(mi.Tag)
                    Case 1
                        ShowImageOptions(oItem.Id, oItem.PreviewBounds)
                    Case 2
                        DeleteImageById(oItem.Id, oItem.PreviewBounds, True)
                    Case 3
                        ' The category-wide delete uses the clicked item's Category, the same
                        ' value shown in the third item's label.
                        DeleteLibraryItems(MelroliaLibraryViewEnum.Images, oItem.Category)
                End Select
                Exit For
            Next
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub
End Class
