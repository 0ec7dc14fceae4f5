Option Explicit On
Option Infer Off

Imports System.Windows.Forms
Imports System.IO
Imports msplugin
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Back color shared by every item and separator in the library context menu, so the menu
    ''' matches the dark panel.
    ''' </summary>
    Private ReadOnly tbContext As Color = AppUtilities.GlobalDarkPanelBackColor
    Private ReadOnly LabelForeColor As Color = AppUtilities.SPECIAL_GREY
    ''' <summary>
    ''' When True, failures in the edit, delete and menu handlers are only logged and no message box
    ''' is shown.
    ''' </summary>
    Private SuppressErrorMessages As Boolean
    ''' <summary>
    ''' Item ids below 1000000 are handled as built-in items; the context menu is offered for them
    ''' only while this flag is True.
    ''' </summary>
    Private AllowEditBuiltInItems As Boolean
    ''' <summary>
    ''' User preference for the large map, stored with SaveSetting whenever it is flipped;
    ''' UpdateMapLayout uses the large map width only when this is True and the window is wide
    ''' enough.
    ''' </summary>
    Private m_bMapShowWhenLarge As Boolean
    ''' <summary>
    ''' Recomputed on every UpdateMapLayout call; it is True only when the available width fits both
    ''' the large map and the wide library column.
    ''' </summary>
    Private m_bMapCanEnlarge As Boolean
    ''' <summary>
    ''' Rectangle and alpha drawn around a library item on ContentPanel4 while it is being edited or
    ''' deleted; the Finally blocks reset it to an empty rectangle with alpha 0.
    ''' </summary>
    Private m_oSocialHighLight As HighlightState
    ''' <summary>
    ''' Current map/style view, read by UpdateMapLayout to pick the next mode and by
    ''' OnLabelMouseLeave to keep label colors while both are shown.
    ''' </summary>
    Private m_eMapStyleView As MapStyleView
    ''' <summary>
    ''' Normal and hot icons for StylesHeaderPicture, swapped by the MouseEnter and MouseLeave
    ''' handlers.
    ''' </summary>
    Private m_oMapCloseMenuIconNormal As Image
    Private m_oMapCloseMenuIconHot As Image

#Region "context menus"

    ''' <summary>
    ''' Builds and shows the edit/delete/delete-category menu for a library picture. A left press
    ''' only changes the cursor to an open hand, and ContentPicture4 never gets a menu. The
    ''' picture's Tag is read with Val, so a missing or non-numeric tag gives 0, which counts as
    ''' built-in and is blocked unless AllowEditBuiltInItems is set.
    ''' </summary>
    Private Sub ShowItemContextMenu2(ByVal e As Object, ByVal m As MouseEventArgs)

        Try
            Dim pic As PictureBox = TryCast(e, PictureBox)
            If pic Is Nothing Then Exit Sub

            ' Only the left button is handled here; right and other buttons fall through to the
            ' menu code.
            Select Case m.Button
                Case Windows.Forms.MouseButtons.Left
                    pic.Cursor = CursorHelper.CreateOpenHandCursor(Me.Cursor)
                    Exit Sub
            End Select

            If pic Is ContentPicture4 Then
                Exit Sub
            End If

            ' For example, a Tag of "1000005" gives id 1000005, which passes the built-in check
            ' below.
            Dim itemId As Integer = CInt(Val(pic.Tag))

            If Not AllowEditBuiltInItems AndAlso itemId < 1000000 Then
                Exit Sub
            End If

            'show menu
            PageContextMenu.Items.Clear()
            ' Items are cleared first so each right-click rebuilds a fresh menu. Each item's Tag
            ' (1 edit, 2 delete, 3 delete category) is the action code that the shared
            ' OnContextMenuItemClick5 handler switches on.
            Dim editItem As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(String.Concat(StringFormatter.Format(StringTable.MsgText("", 58859), New String() {}), StringTable.MsgText("", 59775))), ToolStripMenuItem)
            editItem.Image = AppUtilities.RenderMenuIcon(My.Resources.ibm, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
            editItem.Tag = 1
            editItem.BackColor = tbContext
            editItem.ForeColor = Color.White
            AddHandler editItem.Click, AddressOf OnContextMenuItemClick5
            ' The DirectCast requires the added item to be a ToolStripSeparator; any other item
            ' type throws, and the catch below only logs it.
            Dim sepMenuOne As ToolStripSeparator = DirectCast(PageContextMenu.Items.Add(StringTable.MsgText("", 61008)), ToolStripSeparator)
            sepMenuOne.BackColor = tbContext
            Dim deleteItem As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(String.Concat(StringFormatter.Format(StringTable.MsgText("", 60671), New String() {}), StringTable.MsgText("", 59775))), ToolStripMenuItem)
            deleteItem.Image = AppUtilities.RenderMenuIcon(My.Resources.ilh, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
            deleteItem.Tag = 2
            deleteItem.BackColor = tbContext
            deleteItem.ForeColor = Color.White
            AddHandler deleteItem.Click, AddressOf OnContextMenuItemClick5
            ' The category item's text is formatted with the category currently shown in
            ' ContentComboBox4.
            Dim deleteCategoryItem As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.MsgText("", 63739), New String() {DirectCast(ContentComboBox4, ComboBox).Text})), ToolStripMenuItem)
            deleteCategoryItem.Image = AppUtilities.RenderMenuIcon(My.Resources.ieq, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
            deleteCategoryItem.Tag = 3
            deleteCategoryItem.BackColor = tbContext
            deleteCategoryItem.ForeColor = Color.White
            AddHandler deleteCategoryItem.Click, AddressOf OnContextMenuItemClick5

            ' The menu's own Tag carries the item id to the click handler, because each menu
            ' item's Tag already holds its action code.
            PageContextMenu.Tag = itemId

            ' m.Location is relative to the picture, so the menu opens at the cursor.
            PageContextMenu.Show(pic, m.Location)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.MsgText("", 58610), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the item id from PageContextMenu.Tag and looks up its bounds and category in the
    ''' visible preview data at index 5, then runs the action from the clicked item's Tag.
    ''' </summary>
    Private Sub OnContextMenuItemClick5(ByVal e As Object, ByVal m As System.EventArgs)
        Try
            Dim menuItem As ToolStripMenuItem = TryCast(e, ToolStripMenuItem)
            If menuItem Is Nothing Then Exit Sub

            Dim itemId As Integer = 0
            Dim tagId As Integer = CInt(Val(PageContextMenu.Tag))
            Dim itemBounds As Rectangle = Rectangle.Empty
            Dim category As String = String.Empty

            ' The first visible preview whose Id matches supplies the bounds used for the
            ' highlight and the category used by action 3.
            For Each previewItem As PreviewItem In m_atContinouosScrollPreviewData(5).VisibleData
                If previewItem.Id = tagId Then
                    itemId = tagId
                    itemBounds = previewItem.PreviewBounds
                    category = previewItem.Category
                    Exit For
                End If
            Next

            ' Action 3 runs before the built-in id check, so it deletes the category whatever the
            ' id. If the item was not found among the visible previews, category is still the
            ' empty string.
            If Val(menuItem.Tag) = 3 Then
                DeleteLibraryItems(MelroliaLibraryViewEnum.Socials, category)
                Exit Sub
            ElseIf tagId < 1000000 Then
                Exit Sub
            End If

            ' itemId stays 0 when no visible preview matched, so edit and delete need the item to
            ' be in VisibleData.
            If itemId = 0 Then Exit Sub

            Select Case Val(menuItem.Tag)
                Case 1 'edit
                    EditSocialItem(itemId, itemBounds)
                Case 2 'remove
                    ' True makes DeleteSocialItem ask for confirmation first.
                    DeleteSocialItem(itemId, itemBounds, True)
            End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.MsgText("", 60383), "", False)
            If Not SuppressErrorMessages Then ShowMessageBox(ex.Message, MessageSeverity.Critical, True)
        End Try

    End Sub

    ''' <summary>
    ''' Any mouse button released over a library picture opens the edit dialog; EditSocialItem
    ''' itself ignores built-in ids.
    ''' </summary>
    Private Sub OnItemMouseUp(ByVal e As Object, ByVal m As MouseEventArgs)

        Dim pic As PictureBox = TryCast(e, PictureBox)
        If pic Is Nothing Then Exit Sub
        EditSocialItemFromPicture(pic)

    End Sub

    ''' <summary>
    ''' A left press arms a drag by clearing the escape flag, setting the drag-init flag,
    ''' remembering the picture and switching to a grab cursor. DirectCast throws if the sender is
    ''' not a PictureBox, and that is logged.
    ''' </summary>
    Private Sub OnItemMouseDown(ByVal e As Object, ByVal m As MouseEventArgs)
        Try
            Select Case m.Button
                Case Windows.Forms.MouseButtons.Left
                    m_bEscapePressed = False
                    m_bSocialDragInit = True
                    Dim pic As PictureBox = DirectCast(e, PictureBox)
                    m_picLastDragItemClicked = pic
                    pic.Cursor = CursorHelper.CreateGrabCursor(Me.Cursor)
            End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.MsgText("", 63727), "", False)
        End Try

    End Sub

#End Region

#Region "highlight boxes"

    ''' <summary>
    ''' Picture Bounds are relative to the picture's parent, and these coordinates become the
    ''' highlight rectangle.
    ''' </summary>
    Private Sub EditSocialItemFromPicture(ByVal e As PictureBox)
        EditSocialItem(CInt(Val(e.Tag)), e.Bounds)
    End Sub

    ''' <summary>
    ''' Highlights item e at rectangle m, then opens the property dialog. OK reloads the category
    ''' combo with the new image name selected, switches to the social view, refreshes the data and
    ''' flashes the highlight. Abort deletes the item without asking.
    ''' </summary>
    Private Sub EditSocialItem(ByVal e As Integer, ByVal m As Rectangle)
        Try

            ' Built-in ids are ignored; the Finally block still runs after this Exit Sub.
            If e < 1000000 Then
                Exit Sub
            End If

            m_oSocialHighLight.Rect = m
            ' Rectangle.Inflate moves every edge outward, so the outline surrounds the item. For
            ' example, with a pen size of 2 and no scaling, (10,10,100,50) becomes (8,8,104,54),
            ' and the next two lines make it 105x55.
            m_oSocialHighLight.Rect.Inflate(DpiScaler.Scale(m_iHighlightPenSize), DpiScaler.Scale(m_iHighlightPenSize))

            m_oSocialHighLight.Alpha = 255
            m_oSocialHighLight.Rect.Width += DpiScaler.Scale(1)
            m_oSocialHighLight.Rect.Height += DpiScaler.Scale(1)
            ' Refresh repaints at once, so the highlight is visible before the modal dialog blocks
            ' the UI thread.
            ContentPanel4.Refresh()

            Dim bImageDataChanged As Boolean = False

            Using oAddNewSocialImage As New BlockPropertiesForm(e, LibraryOperation.Social)
                ' The lightbox stays up for as long as the dialog is open and is hidden once it
                ' returns, whatever the result.
                SetLightboxVisible(True, True, 0UI)
                Dim answer As Windows.Forms.DialogResult = oAddNewSocialImage.ShowDialog(Me)
                If answer = Windows.Forms.DialogResult.OK Then
                    Dim fname As String = oAddNewSocialImage.NewImageName2
                    PopulateLibraryCombo(glb_SocialData, ContentComboBox4, fname, False)
                    SetLibraryView(MelroliaLibraryViewEnum.Socials)
                    ' The edited id is passed here, while the delete and layout paths pass 0.
                    RefreshOnDataChange(glb_SocialData, e, True)
                    bImageDataChanged = True
                ElseIf answer = Windows.Forms.DialogResult.Abort Then
                    ' False skips the confirmation prompt.
                    DeleteSocialItem(e, m, False)
                End If
                SetLightboxVisible(False, True, 0UI)
            End Using

            If bImageDataChanged Then
                ' Flashes only after an OK, once the dialog is closed and the data refreshed.
                FlashHighlight(e, ContentPanel4, m_oSocialHighLight, StringTable.MsgText("", 60451))
            End If
            Exit Sub

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.MsgText("", 62146), "", False)
            If Not SuppressErrorMessages Then ShowMessageBox(ex.Message, MessageSeverity.Critical, True)
        Finally

            ' Clears the highlight on every path, including the early exit and exceptions.
            m_oSocialHighLight.Rect = Rectangle.Empty
            m_oSocialHighLight.Alpha = 0
            ContentPanel4.Refresh()

        End Try

    End Sub

    ''' <summary>
    ''' Forwards the picture's Tag id and its parent-relative bounds; m decides whether the user is
    ''' asked to confirm.
    ''' </summary>
    Private Sub DeleteSocialItemFromPicture(ByVal e As PictureBox, ByVal m As Boolean)
        DeleteSocialItem(CInt(Val(e.Tag)), e.Bounds, m)
    End Sub

    ''' <summary>
    ''' Deletes social item e. It highlights the item, optionally asks for confirmation, removes the
    ''' first matching row, saves the library, deletes the item's folder and reloads the combo and
    ''' previews. o True shows the OK/Cancel prompt.
    ''' </summary>
    Private Sub DeleteSocialItem(ByVal e As Integer, ByVal m As Rectangle, ByVal o As Boolean)
        'remove a social icon
        Try
            If e < 1000000 Then
                Exit Sub
            End If

            m_oSocialHighLight.Rect = m
            m_oSocialHighLight.Rect.Inflate(DpiScaler.Scale(m_iHighlightPenSize), DpiScaler.Scale(m_iHighlightPenSize))

            m_oSocialHighLight.Alpha = 255
            ContentPanel4.Refresh()

            If o Then
                'lets be sure 
                Dim prompt As String = StringFormatter.Format(StringTable.MsgText("", 59705), New String() {})
                ' Choosing Cancel leaves the data untouched; the Finally block still clears the
                ' highlight.
                Dim answer As MsgBoxResult = ShowMessageBox(prompt, CType(MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, MessageSeverity), True)
                If answer = MsgBoxResult.Cancel Then Exit Sub

            End If

            ' Captured before the row is removed so the combo can be reloaded on the same
            ' category. A Nothing SelectedItem throws, and the error is logged and reported.
            Dim selectedCategory As String = ContentComboBox4.SelectedItem.ToString
            Dim templateBaseName As String = String.Empty

            'remove the item from the data table
            For rowIndex As Integer = glb_SocialData.Tables(0).Rows.Count - 1 To 0 Step -1
                ' The loop runs from the last row to the first, so RemoveAt never shifts rows not
                ' yet visited; Exit For stops after the first match. The name read from the row is
                ' the item's folder name.
                Dim row As DataRow = glb_SocialData.Tables(0).Rows(rowIndex)

                If row(StringTable.MsgText("", 57912)) = e Then
                    templateBaseName = CStr(row(StringTable.MsgText("", 60941)))
                    'remove it
                    glb_SocialData.Tables(0).Rows.RemoveAt(rowIndex)
                    Exit For
                End If
            Next

            ' The library is saved even when no row matched.
            SaveLibraryData(glb_SocialData, LibraryOperation.Social)

            Dim route As String = Path.Combine(AppUtilities.LibraryFolder, templateBaseName)

            ' The empty-name check keeps the whole library folder from being removed when no row
            ' matched. Errors from the recursive delete are swallowed, so the combo and preview
            ' refresh still run.
            If Not String.IsNullOrEmpty(templateBaseName) AndAlso Directory.Exists(route) Then
                Try
                    Directory.Delete(route, True)
                Catch
                End Try
            End If

            PopulateLibraryCombo(glb_SocialData, ContentComboBox4, selectedCategory, False)
            RefreshOnDataChange(glb_SocialData, 0, True)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.MsgText("", 60090), "", False)
            If Not SuppressErrorMessages Then ShowMessageBox(ex.Message, MessageSeverity.Critical, True)

        Finally
            m_oSocialHighLight.Rect = Rectangle.Empty
            m_oSocialHighLight.Alpha = 0
            ContentPanel4.Refresh()
        End Try

    End Sub

#End Region

#Region "picture pan and scan"

    ''' <summary>
    ''' One-shot timer that delays layout work until the window stops resizing.
    ''' </summary>
    Private WithEvents PanelFitTimer As System.Windows.Forms.Timer

#End Region

#Region "main form -- tbl layout -- dynamic resize"

    ''' <summary>
    ''' Each size change stops and restarts the timer, which resets its interval, so a burst of
    ''' resize events leads to a single layout pass.
    ''' </summary>
    Private Sub RestartPanelFitTimer(ByVal e As Object, ByVal m As System.EventArgs) Handles Me.ClientSizeChanged
        Try
            PanelFitTimer.Stop()
            PanelFitTimer.Start()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.MsgText("", 57950), "", False)
        End Try

    End Sub

    Private Sub OnPanelFitTimerTick(ByVal e As Object, ByVal m As System.EventArgs) Handles PanelFitTimer.Tick
        Try
            ' Stopping first makes each tick run only once per restart.
            PanelFitTimer.Stop()
            UpdateMapLayout(True)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.MsgText("", 61746), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Picks library and map column widths from the client width and rebuilds the panels. e True
    ''' also reloads all four libraries and shows the panels again. Returns True only when the
    ''' library column width changed. For example, with unscaled values, width 900 and a scroll-bar
    ''' term of 20 leaves 800 ≥ 416+320, so library 320, map enlargeable; at 600 ≥ 208+320 it is
    ''' library 320 and map 208; below 528 both stay 208.
    ''' </summary>
    Private Function UpdateMapLayout(ByVal e As Boolean) As Boolean
        'return true if the library column width has changed
        Dim result As Boolean = False
        Try

            ' Without a document nothing is measured and False is returned.
            If Document Is Nothing Then Exit Function

            Dim availableWidth As Integer = CInt(ClientSize.Width - (Document.VScrollBarWidth / 100 * Document.VScrollBarPercentWidthOfClientArea) - DpiScaler.Scale(80))

            Dim libraryWidth As Integer = DpiScaler.Scale(208)
            Dim mapWidth As Integer = DpiScaler.Scale(208)
            Dim largeMapWidth As Integer = DpiScaler.Scale(416)
            Dim wideLibraryWidth As Integer = DpiScaler.Scale(320)

            ' Reset on every call; only the first case below sets it again.
            m_bMapCanEnlarge = False

            ' Select Case True takes the first true case, so the stricter large-map test must come
            ' first.
            Select Case True
                Case availableWidth >= largeMapWidth + wideLibraryWidth
                    libraryWidth = wideLibraryWidth
                    If m_bMapShowWhenLarge Then mapWidth = largeMapWidth
                    m_bMapCanEnlarge = True
                Case availableWidth >= mapWidth + wideLibraryWidth
                    libraryWidth = wideLibraryWidth

            End Select

            ' The costly rebuild runs only when the library column width actually changes.
            If Not tlpMain.ColumnStyles(0).Width = libraryWidth Then
                Me.Cursor = Windows.Forms.Cursors.WaitCursor
                'first hide everything
                StylesHeaderLabel.Visible = False
                StylesTitleLabel.Visible = False
                pnlStyles.Visible = False
                MapPanel.Visible = False
                LibraryBlendPanel.Visible = True

                ' Panels are hidden before the column is resized so they do not repaint at
                ' intermediate sizes.
                tlpMain.ColumnStyles(0).Width = libraryWidth

                'refresh all controls
                System.Windows.Forms.Application.DoEvents()
                BlocksPanel.Refresh()
                BlocksComboBox.Refresh()
                BlocksButton.Refresh()

                'update the size of these icons so that they dont take up silly amounts of space.
                Dim imageWidth As Integer = libraryWidth - DpiScaler.Scale(20)

                ' View button images are rendered at the column width minus 20 scaled pixels, for
                ' example 320 gives 300.
                ContentPicture3.Image = CreateViewButtonImage(False, MelroliaLibraryViewEnum.Images, imageWidth)
                ContentPicture3.Refresh()
                ImagesLabel.Refresh()

                ContentPicture2.Image = CreateViewButtonImage(False, MelroliaLibraryViewEnum.Buttons, imageWidth)
                ContentPicture2.Refresh()
                ContentLabel2.Refresh()
                TextsCategoryButton.Refresh()
                ContentPicture1.Image = CreateViewButtonImage(False, MelroliaLibraryViewEnum.Texts, imageWidth)
                ContentPicture1.Refresh()
                ContentComboBox4.Refresh()
                ContentPicture4.Image = CreateViewButtonImage(False, MelroliaLibraryViewEnum.Socials, imageWidth)
                ContentPicture4.Refresh()

                result = True

                ' When e is False, the style header labels, style panel and map panel stay hidden
                ' after this block.
                If e Then
                    ' update library metric as row height uses the image - save laying out.
                    'first display scope
                    HandleWindowRefresh(0, True)
                    'now update
                    RefreshOnDataChange(glb_TextData, 0, True)
                    RefreshOnDataChange(glb_ImageData, 0, True)
                    RefreshOnDataChange(glb_ButtonData, 0, True)
                    RefreshOnDataChange(glb_SocialData, 0, True)
                    PositionStylePanel()
                    StylesHeaderLabel.Visible = True
                    StylesTitleLabel.Visible = True
                    pnlStyles.Visible = True
                    MapPanel.Visible = True
                    LibraryBlendPanel.Visible = True
                    Me.Cursor = Windows.Forms.Cursors.Default
                End If

            End If

            'fix the map column width
            If Not tlpMain.ColumnStyles(2).Width = mapWidth Then
                ' A large map shows both map and styles; at normal width, None or Both falls back
                ' to Style and any other mode to Map.
                Me.Cursor = Windows.Forms.Cursors.WaitCursor
                tlpMain.ColumnStyles(2).Width = mapWidth
                If mapWidth = largeMapWidth Then
                    ApplyViewMode(MapStyleView.Both)
                Else
                    Select Case m_eMapStyleView
                        Case MapStyleView.None, MapStyleView.Both
                            ApplyViewMode(MapStyleView.Style)
                        Case Else
                            ApplyViewMode(MapStyleView.Map)
                    End Select
                End If
                Me.Cursor = Windows.Forms.Cursors.Default
            ElseIf (Not m_eMapStyleView = MapStyleView.Both) AndAlso (mapWidth = largeMapWidth) Then
                ApplyViewMode(MapStyleView.Both)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.MsgText("", 62106), "", False)
        End Try

        ' False is also returned after an exception.
        Return result
    End Function

    ''' <summary>
    ''' Flips and stores the large-map preference and lays out again. It then always applies Style,
    ''' which overrides the Both mode that UpdateMapLayout may have set.
    ''' </summary>
    Private Sub ToggleMapShowWhenLarge(ByVal e As Object, ByVal m As System.EventArgs) Handles StylesHeaderPicture.Click
        Try
            'show map on new line
            m_bMapShowWhenLarge = Not m_bMapShowWhenLarge
            AppUtilities.SaveSetting(StringTable.MsgText("", 58727), m_bMapShowWhenLarge)
            UpdateMapLayout(True)
            ApplyViewMode(MapStyleView.Style)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.MsgText("", 60595), "", False)
        End Try

    End Sub

    Private Sub OnMapCloseMenuEnter(ByVal e As Object, ByVal m As System.EventArgs) Handles StylesHeaderPicture.MouseEnter
        StylesHeaderPicture.Image = m_oMapCloseMenuIconHot
    End Sub

    Private Sub OnMapCloseMenuLeave(ByVal e As Object, ByVal m As System.EventArgs) Handles StylesHeaderPicture.MouseLeave
        StylesHeaderPicture.Image = m_oMapCloseMenuIconNormal
    End Sub

    ''' <summary>
    ''' Labels with the default cursor do nothing. The Tag holds the view's numeric value plus one.
    ''' Only None and Map are acted on; other views fall through.
    ''' </summary>
    Private Sub OnMapStyleLabelClick(ByVal e As Object, ByVal m As System.EventArgs) Handles StylesTitleLabel.Click, StylesHeaderLabel.Click
        Try
            Dim lbl As Label = TryCast(e, Label)
            If lbl Is Nothing Then Exit Sub
            If lbl.Cursor = Cursors.Default Then Exit Sub


            Dim view As MapStyleView = CType(CInt(Val(lbl.Tag) - 1), MapStyleView)
            Select Case view
                Case MapStyleView.None
                    ApplyViewMode(view)
                Case MapStyleView.Map
                    'show map on new line
                    m_bMapShowWhenLarge = Not m_bMapShowWhenLarge
                    AppUtilities.SaveSetting(StringTable.MsgText("", 58727), m_bMapShowWhenLarge)
                    UpdateMapLayout(True)
                    If m_bMapCanEnlarge AndAlso m_bMapShowWhenLarge Then
                        ApplyViewMode(MapStyleView.Both)
                    ElseIf m_bMapCanEnlarge AndAlso Not m_bMapShowWhenLarge Then
                        ApplyViewMode(MapStyleView.Style)
                    Else
                        ApplyViewMode(view)
                    End If
            End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.MsgText("", 59276), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Only labels with a non-default cursor, which is how clickable labels are marked here, get
    ''' the white hover color.
    ''' </summary>
    Private Sub OnLabelMouseEnter(ByVal e As Object, ByVal m As System.EventArgs) Handles StylesTitleLabel.MouseEnter, StylesHeaderLabel.MouseEnter

        Try
            Dim lbl As Label = TryCast(e, Label)
            If lbl Is Nothing Then Exit Sub
            If lbl.Cursor = Cursors.Default Then Exit Sub

            lbl.ForeColor = Color.White
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.MsgText("", 62617), "", False)
        End Try

    End Sub

    Private Sub OnLabelMouseLeave(ByVal e As Object, ByVal m As System.EventArgs) Handles StylesTitleLabel.MouseLeave, StylesHeaderLabel.MouseLeave

        Try
            Dim lbl As Label = TryCast(e, Label)
            If lbl Is Nothing Then Exit Sub
            If lbl.Cursor = Cursors.Default Then Exit Sub

            ' While both map and styles are shown, the labels keep their current color.
            If m_eMapStyleView = MapStyleView.Both Then Exit Sub
            lbl.ForeColor = LabelForeColor

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.MsgText("", 62407), "", False)
        End Try

    End Sub

#End Region

End Class
