#Region "Imports"

Imports AppUtilities
Imports DpiScaler
Imports StringFormatter
Imports EditorCommands
Imports StringTable
Imports LocaleSettings

Imports System.Runtime.InteropServices

#End Region
Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Preview state per library view, indexed by the view's enum value. LibraryData holds every
    ''' item with bounds in scrolled-content coordinates. VisibleData holds the items
    ''' DrawLibraryPreview last drew, with bounds shifted into panel coordinates.
    ''' </summary>
    Private m_atContinouosScrollPreviewData As PreviewState()
    ''' <summary>
    ''' Image drawn over multi-frame previews at each item's GifOverlayLocation.
    ''' </summary>
    Private m_imgPreviewMultiFrameOverlay As Image
    ''' <summary>
    ''' Alpha, out of 255, for the theme color on a view button that is not highlighted.
    ''' </summary>
    Private Const COLOR_OFF_ALPHA As Byte = 100

    ''' <summary>
    ''' Maps the clicked panel to its library view and hit-tests the click against the bounds drawn
    ''' in the last paint. Routes the first item hit to the handler for that view.
    ''' </summary>
    Private Sub HandlePreviewMouseDown(ByVal e As Object, ByVal m As MouseEventArgs) Handles BlocksPanel.MouseDown, ContentPanel1.MouseDown, ContentPanel2.MouseDown, ContentPanel3.MouseDown, ContentPanel4.MouseDown
        Try

            Dim ip As MelroliaLibraryViewEnum = CType(0, MelroliaLibraryViewEnum)
            Select Case True
                Case e Is BlocksPanel
                    ip = MelroliaLibraryViewEnum.Blocks
                Case e Is ContentPanel3
                    ip = MelroliaLibraryViewEnum.Images
                Case e Is ContentPanel2
                    ip = MelroliaLibraryViewEnum.Buttons
                Case e Is ContentPanel4
                    ip = MelroliaLibraryViewEnum.Socials
                Case e Is ContentPanel1
                    ip = MelroliaLibraryViewEnum.Texts
            End Select

            ' The view stays 0 when the sender is none of the five panels.
            If ip = 0 Then Exit Sub

            If Not m_atContinouosScrollPreviewData(ip).HasVisibleData Then Exit Sub

            Dim iq As Integer = 0
            Dim ir As Rectangle = Rectangle.Empty
            Dim [is] As Boolean = False
            For Each it As PreviewItem In m_atContinouosScrollPreviewData(ip).VisibleData
                ' Mouse locations are client coordinates, which match VisibleData because
                ' DrawLibraryPreview already subtracted the scroll position.
                If it.PreviewBounds.Contains(m.Location) Then
                    iq = it.Id
                    ir = it.PreviewBounds
                    [is] = it.IsImageGallery
                    Exit For
                End If
            Next

            If iq = 0 Then Exit Sub
            ' Image gallery items are never opened by a click.
            If [is] Then Exit Sub

            Select Case ip
                Case MelroliaLibraryViewEnum.Blocks
                    ChooseLibraryBlock(iq, ir)
                Case MelroliaLibraryViewEnum.Images
                    ShowImageOptions(iq, ir)
                Case MelroliaLibraryViewEnum.Buttons
                    EditButton(iq, ir)
                Case MelroliaLibraryViewEnum.Texts
                    EditTextHighlight(iq, ir)
                Case MelroliaLibraryViewEnum.Socials
                    EditSocialItem(iq, ir)
            End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Draw all visible data for given library view.
    ''' </summary>
    ''' <param name="a_atPanel"></param>
    ''' <param name="a_eView"></param>
    ''' <param name="a_gTarget"></param>
    Private Sub DrawLibraryPreview(ByVal a_atPanel As Panel, ByVal a_eView As MelroliaLibraryViewEnum, ByVal a_gTarget As Graphics)

        ' These pens and icons are created on each call and released in Finally, whether or not
        ' drawing succeeds.
        Dim objImageDisplayOverlay As Pen = Nothing

        Dim imgTmpVideoOverlay As Image = Nothing
        Dim imgTmpFrameOverlay As Image = Nothing

        Dim imgBlockTagTopRow As Image = Nothing
        Dim imgBlockTagMiddleRow As Image = Nothing
        Dim imgBlockTagBottomRow As Image = Nothing

        Dim imgGalleryInfoOverlay As Image = Nothing
        Try

            If Not m_atContinouosScrollPreviewData(a_eView).HasLibraryData Then Exit Sub

            ' Scroll position
            Dim iScrollPosition As Integer = a_atPanel.VerticalScroll.Value
            ' Visible area top and bottom values
            Dim iVisibleAreaTop As Integer = iScrollPosition
            ' Example: scroll 200 and panel height 300 give a visible range of 200 to 500 in
            ' content coordinates.
            Dim iVisibleAreaBottom As Integer = iScrollPosition + a_atPanel.Height

            ' Reset
            m_atContinouosScrollPreviewData(a_eView).VisibleData = Nothing
            ' Clearing this first means a pass that finds nothing leaves clicks and context menus
            ' with no targets.
            m_atContinouosScrollPreviewData(a_eView).HasVisibleData = False

            Dim iDefaultBorderSize As StyleModel.ThemeColor = Document.ElementSelectionColor
            If a_eView = MelroliaLibraryViewEnum.Blocks Then iDefaultBorderSize = Document.BlockSelectionColor
            Dim eUnselectedBorder As Color = Color.FromArgb(iDefaultBorderSize)
            ' The theme color's alpha is forced to 255, so borders are fully opaque.
            eUnselectedBorder = Color.FromArgb(255, eUnselectedBorder)

            objImageDisplayOverlay = New Pen(eUnselectedBorder)

            imgTmpFrameOverlay = AppUtilities.RenderMenuIcon(My.Resources.Resources.iga, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
            If a_eView = MelroliaLibraryViewEnum.Images Then imgTmpVideoOverlay = AppUtilities.RenderMenuIcon(My.Resources.Resources.igd, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)

            Dim eTagColor As Color = Color.Empty
            If a_eView = MelroliaLibraryViewEnum.Blocks Then
                eTagColor = Color.FromArgb(244, 114, 0)
                Dim sbTagMask As New Size(16, 16)

                imgBlockTagTopRow = AppUtilities.RenderMenuIcon(My.Resources.hwg, RotateFlipType.RotateNoneFlipNone, Nothing, eTagColor, True, 0.0F)
                imgBlockTagMiddleRow = AppUtilities.RenderMenuIcon(My.Resources.hwh, RotateFlipType.RotateNoneFlipNone, Nothing, eTagColor, True, 0.0F)
                imgBlockTagBottomRow = AppUtilities.RenderMenuIcon(My.Resources.hwi, RotateFlipType.RotateNoneFlipNone, Nothing, eTagColor, True, 0.0F)

                imgGalleryInfoOverlay = AppUtilities.RenderMenuIcon(My.Resources.igx, RotateFlipType.RotateNoneFlipNone, sbTagMask, eTagColor, True, 0.0F)
            End If

            ' Everything is drawn into an off-screen bitmap the size of the client area, which is
            ' then drawn to the target in one call.
            Using imgListImageMask As New Bitmap(a_atPanel.ClientSize.Width, a_atPanel.ClientSize.Height)
                Using objListBuffer As Graphics = Graphics.FromImage(imgListImageMask)

                    objListBuffer.[Clear](LightGrayColor)

                    '---> Draw visible objects
                    Dim iDrawIndex As Integer = 0
                    For Each cdElement In m_atContinouosScrollPreviewData(a_eView).LibraryData

                        ' The check reduces to the element's bottom reaching the visible top.
                        ' Example: bounds 150 to 260 at scroll 200 qualify and are drawn at -50 to
                        ' 60.
                        If cdElement.[PreviewBounds].Top >= iVisibleAreaTop OrElse cdElement.PreviewBounds.Bottom >= iVisibleAreaTop Then
                            ' The array grows by one slot per drawn element, so its length always
                            ' equals the number of drawn items.
                            ReDim Preserve m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex)
                            m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex) = cdElement

                            ' The copied bounds and icon points are shifted by the scroll
                            ' position. They are drawn, and later hit-tested, in panel
                            ' coordinates.
                            m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).ImageBounds.Offset(0, -iScrollPosition)
                            m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).PreviewBounds.Offset(0, -iScrollPosition)

                            m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).InfoIconArea.Offset(0, -iScrollPosition)
                            m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).InfoIconLocation.Offset(0, -iScrollPosition)
                            m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).VideoIconLocation.Offset(0, -iScrollPosition)
                            m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).GifOverlayLocation.Offset(0, -iScrollPosition)

                            m_atContinouosScrollPreviewData(a_eView).HasVisibleData = True

                            Dim imgPreview As Bitmap = Nothing

                            If m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).IsImageGallery Then
                                imgPreview = CType(AppUtilities.LoadLibraryImage(m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).Id), Bitmap)
                            ElseIf IO.File.Exists(cdElement.PreviewFile) Then
                                ' The loaded bitmap is disposed right after drawing, which
                                ' releases the file Image.FromFile opened.
                                imgPreview = CType(Image.FromFile(cdElement.PreviewFile), Bitmap)
                            End If

                            If imgPreview IsNot Nothing Then
                                objListBuffer.DrawImage(imgPreview, m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).ImageBounds, New Rectangle(Point.Empty, imgPreview.Size), GraphicsUnit.Pixel)
                            End If

                            AppUtilities.SafeDispose(imgPreview)

                            ' Block plugins get an info overlay near the top-left corner. Tags 1,
                            ' 2 and 3 pick a top, middle or bottom row icon drawn near the
                            ' top-right; any other tag draws none.
                            If cdElement.BlockPluginId > 0 Then
                                With m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex)
                                    If imgGalleryInfoOverlay IsNot Nothing Then
                                        objListBuffer.DrawImageUnscaled(imgGalleryInfoOverlay, New Point(.PreviewBounds.Left + DpiScaler.Scale(12), .PreviewBounds.Top + DpiScaler.Scale(2)))
                                    End If
                                    Dim imgTag As Image = Nothing
                                    Select Case cdElement.BlockPluginTag
                                        Case 1
                                            imgTag = imgBlockTagTopRow
                                        Case 2
                                            imgTag = imgBlockTagMiddleRow
                                        Case 3
                                            imgTag = imgBlockTagBottomRow
                                    End Select
                                    If imgTag IsNot Nothing Then
                                        objListBuffer.DrawImageUnscaled(imgTag, CInt(.PreviewBounds.Right - imgTag.Width - AppUtilities.ScaleDpi(14.0F)), CInt(.PreviewBounds.Top + AppUtilities.ScaleDpi(5.0F)))
                                    End If
                                End With
                            End If

                            ' Video is checked first, so an element that is both video and
                            ' multi-frame gets only the video overlay.
                            If cdElement.IsVideo Then
                                objListBuffer.DrawImageUnscaled(imgTmpVideoOverlay, m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).VideoIconLocation)
                            ElseIf cdElement.IsMultiFrame Then
                                objListBuffer.DrawImageUnscaled(m_imgPreviewMultiFrameOverlay, m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).GifOverlayLocation)
                            End If

                            objListBuffer.DrawImageUnscaled(imgTmpFrameOverlay, m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).InfoIconLocation)
                            objListBuffer.DrawRectangle(objImageDisplayOverlay, m_atContinouosScrollPreviewData(a_eView).VisibleData(iDrawIndex).PreviewBounds)

                            ' Stops after drawing the first element whose bottom reaches the
                            ' visible bottom. This element is still drawn, so a partly shown row
                            ' is painted.
                            If cdElement.PreviewBounds.Bottom >= iVisibleAreaBottom Then Exit For
                            iDrawIndex += 1

                        End If

                    Next
                End Using
                a_gTarget.DrawImageUnscaled(imgListImageMask, Point.Empty)
            End Using

        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        Finally

            AppUtilities.SafeDispose(objImageDisplayOverlay)
            AppUtilities.SafeDispose(imgTmpFrameOverlay)
            AppUtilities.SafeDispose(imgTmpVideoOverlay)

            AppUtilities.SafeDispose(imgBlockTagTopRow)
            AppUtilities.SafeDispose(imgBlockTagMiddleRow)
            AppUtilities.SafeDispose(imgBlockTagBottomRow)

            AppUtilities.SafeDispose(imgGalleryInfoOverlay)

        End Try
    End Sub

    ''' <summary>
    ''' Scrolls a library panel so the first item of the category selected in cbView is at the top.
    ''' </summary>
    Private Sub ScrollToCategory(ByVal cbView As ComboBox, ByVal eView As MelroliaLibraryViewEnum)
        Try

            If Not m_atContinouosScrollPreviewData(eView).HasLibraryData Then Exit Sub

            Dim atPanel As Panel = Nothing
            Dim tlp As TableLayoutPanel = Nothing

            Select Case eView
                Case MelroliaLibraryViewEnum.Blocks
                    atPanel = BlocksPanel
                    tlp = BlocksLayout
                Case MelroliaLibraryViewEnum.Images
                    atPanel = ContentPanel3
                    tlp = ContentLayout3
                Case MelroliaLibraryViewEnum.Buttons
                    atPanel = ContentPanel2
                    tlp = ContentLayout2
                Case MelroliaLibraryViewEnum.Texts
                    atPanel = ContentPanel1
                    tlp = ContentLayout1
                Case MelroliaLibraryViewEnum.Socials
                    atPanel = ContentPanel4
                    tlp = ContentLayout4
            End Select

            ' Nothing is scrolled when the panel has no vertical scrollbar showing.
            If Not atPanel.VerticalScroll.Visible Then Exit Sub

            Dim cbItem As StyleItem = Nothing

            If cbView IsNot Nothing AndAlso cbView.SelectedItem IsNot Nothing Then
                cbItem = TryCast(cbView.SelectedItem, StyleItem)
            End If

            If cbItem Is Nothing Then Exit Sub

            Dim iJumpTo As Integer = 0

            For Each cdElement In m_atContinouosScrollPreviewData(eView).LibraryData

                ' Categories are matched on EnglishName, the item's untranslated name.
                If cdElement.Category = cbItem.EnglishName Then
                    ' The list offset is removed and one scaled pixel added, so the item lines up
                    ' just under the panel's top.
                    iJumpTo = cdElement.PreviewBounds.Top - m_iPreviewListOffset + (DpiScaler.Scale(1))
                    Exit For
                End If

            Next

            ' The flag is set before the value changes, so it is already true when scroll handling
            ' triggered by the assignment runs.
            m_bLibraryScrollingTo = True
            ' If no item has the category, iJumpTo is still 0 and the panel scrolls to the top.
            atPanel.VerticalScroll.Value = iJumpTo
            atPanel.PerformLayout()

            tlp.Refresh()

        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the focus rectangle for a library item using the theme selection color at the
    ''' highlight's alpha. Draws nothing when the alpha is 0 or the rectangle is empty.
    ''' </summary>
    Private Sub DrawHighlight(ByVal a_tHighlight As HighlightState, ByVal a_eView As MelroliaLibraryViewEnum, ByVal a_gTarget As Graphics)
        Try

            '** Do we have Highlight
            If a_tHighlight.Alpha = 0 Then Exit Sub

            If a_tHighlight.Rect = Rectangle.Empty Then Exit Sub
            '**

            Dim iDefaultHighlight As StyleModel.ThemeColor = Document.ElementSelectionColor
            If a_eView = MelroliaLibraryViewEnum.Blocks Then iDefaultHighlight = Document.BlockSelectionColor
            Dim eHighlight As Color = Color.FromArgb(iDefaultHighlight)

            Using borderFocusColor As New Pen(Color.FromArgb(a_tHighlight.Alpha, eHighlight), DpiScaler.Scale(m_iHighlightPenSize))
                ' Inset alignment keeps the whole pen width inside Rect, so a wide border does not
                ' spill past the item's edges.
                borderFocusColor.Alignment = Drawing2D.PenAlignment.Inset
                a_gTarget.DrawRectangle(borderFocusColor, a_tHighlight.Rect)
            End Using

        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the face of a library view button: an icon at one end and text in the remaining
    ''' width. Highlighted buttons use the opaque theme color; others blend it at COLOR_OFF_ALPHA
    ''' over the menu color. Returns Nothing when there is no Document or for any view other than
    ''' the four handled.
    ''' </summary>
    Private Function CreateViewButtonImage(ByVal hilite As Boolean, ByVal eView As MelroliaLibraryViewEnum, Optional iWidth As Integer = 0) As Bitmap
        Dim bmtTMP As Bitmap = Nothing
        Try

            Dim imgTMPIcon As Byte() = Nothing
            Dim sTMPTagText As String = String.Empty

            Dim objPanel As PictureBox = Nothing
            If Me.Document IsNot Nothing Then

                Select Case eView

                    Case MelroliaLibraryViewEnum.Texts
                        imgTMPIcon = My.Resources.hzh
                        sTMPTagText = StringFormatter.Format("")
                        objPanel = ContentPicture1
                    Case MelroliaLibraryViewEnum.Buttons

                        sTMPTagText = StringFormatter.Format("")
                        imgTMPIcon = My.Resources.hzf
                        objPanel = ContentPicture2

                    Case MelroliaLibraryViewEnum.Images
                        imgTMPIcon = My.Resources.hzi
                        sTMPTagText = StringFormatter.Format("")
                        objPanel = ContentPicture3
                    Case MelroliaLibraryViewEnum.Socials

                        imgTMPIcon = My.Resources.hzg
                        sTMPTagText = StringFormatter.Format("")
                        objPanel = ContentPicture4
                    Case Else
                        Exit Try
                End Select

                'regions:
                Dim szTarget As Size = objPanel.Size
                ' Width defaults to the picture box's width, and a positive iWidth replaces it.
                If iWidth > 0 Then szTarget.Width = iWidth
                bmtTMP = New Bitmap(szTarget.Width, szTarget.Height)

                Dim rcIcon As New Rectangle

                Dim rcText As New Rectangle
                If LocaleSettings.IsRightToLeft Then
                    'icon
                    rcIcon = New Rectangle(szTarget.Width - DpiScaler.Scale(42), CInt((szTarget.Height - DpiScaler.Scale(WM_SETCURSOR)) / 2.0), DpiScaler.Scale(WM_SETCURSOR), DpiScaler.Scale(WM_SETCURSOR))

                    rcText = New Rectangle(DpiScaler.Scale(DESIGN_MENU_BORDER), DpiScaler.Scale(2), szTarget.Width - DpiScaler.Scale(60), DpiScaler.Scale(48))
                Else
                    'icon
                    rcIcon = New Rectangle(DpiScaler.Scale(8), CInt((szTarget.Height - DpiScaler.Scale(WM_SETCURSOR)) / 2.0), DpiScaler.Scale(WM_SETCURSOR), DpiScaler.Scale(WM_SETCURSOR))

                    rcText = New Rectangle(DpiScaler.Scale(46), DpiScaler.Scale(2), szTarget.Width - DpiScaler.Scale(52), DpiScaler.Scale(48))
                End If

                Using g As Graphics = Graphics.FromImage(bmtTMP)
                    Dim alpha As Byte = 0

                    If hilite Then
                        alpha = 255
                    Else
                        alpha = COLOR_OFF_ALPHA
                    End If

                    Dim eButton As Color = Color.FromArgb(Document.ElementSelectionColor)
                    eButton = Color.FromArgb(CInt(alpha), eButton)
                    Dim eFont As Color = Color.Empty

                    If hilite Then
                        g.[Clear](eButton)
                        eFont = eButton
                    Else
                        g.[Clear](MenuHighlightColor)

                        Dim bgRect As New Rectangle(Point.Empty, szTarget)

                        Using bg As New SolidBrush(eButton)
                            g.FillRectangle(bg, bgRect)
                        End Using

                        ' Sampling a pixel after the fill gives the blended shade actually shown,
                        ' which is then passed to DrawText with the text.
                        eFont = bmtTMP.GetPixel(5, 5)

                        Using bPenColor As New Pen(Color.FromArgb(255, eButton))
                            ' Shrinking by one pixel keeps the border's right and bottom edges
                            ' inside the bitmap. Example: width 200 draws x from 0 to 199.
                            bgRect.Width -= 1
                            bgRect.Height -= 1
                            g.DrawRectangle(bPenColor, bgRect)
                        End Using

                    End If


                    Using imgButton As Bitmap = CType(AppUtilities.RenderMenuIcon(imgTMPIcon, RotateFlipType.RotateNoneFlipNone, rcIcon.Size, Nothing, False, 0.0F), Bitmap)
                        g.DrawImageUnscaled(imgButton, rcIcon.Location)
                    End Using

                    Using objStringFormat As New StringFormat()

                        objStringFormat.LineAlignment = StringAlignment.Center

                        If LocaleSettings.IsRightToLeft Then
                            ' Right-to-left text is laid out right to left and aligned to the far
                            ' edge of rcText.
                            objStringFormat.FormatFlags = objStringFormat.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                            objStringFormat.Alignment = StringAlignment.Far
                        End If
                        DpiScaler.DrawText(g, sTMPTagText, Me.Font, Color.White, rcText, objStringFormat, Drawing.Text.TextRenderingHint.SystemDefault, eFont)

                    End Using

                End Using

            End If

        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
            AppUtilities.SafeDispose(bmtTMP)
        End Try
        Return bmtTMP

    End Function

    ''' <summary>
    ''' Copies the drop target from the Document's drag test into m_tLibraryDragInfo: target cell,
    ''' element and position.
    ''' </summary>
    Private Sub SetDragInfo(ByVal sender As Object, ByVal ps As StyleModel.DragElement) Handles Document.LibraryDragTest
        With m_tLibraryDragInfo
            .CellId = ps.TargetCellId
            .ElementId = ps.TargetElementId
            .Position = ps.TargetPosition
        End With
    End Sub
End Class
