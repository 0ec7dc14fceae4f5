Imports msplugin
Imports System.IO
Imports System.Drawing.Drawing2D

Partial Friend Class MelroliaExportForm
    ''' <summary>
    ''' File extension that both drag handlers require, case-sensitively, before a dropped file is
    ''' accepted and loaded as a settings document.
    ''' </summary>
    Private Const SETTINGS_FILE_EXT_ONLY As String = ".mle"
    ''' <summary>
    ''' Base address that the upgrade menu entry (tag 12) prefixes to the product name and upgrade
    ''' page path.
    ''' </summary>
    Private Shared ReadOnly JSON_CREATOR As String = AppUtilities.BackendBaseUrl

    ''' <summary>
    ''' Showing the logo panel also widens menu column 1 to whatever width column 3 currently has;
    ''' hiding it collapses that column to zero so the remaining menu columns close the gap.
    ''' </summary>
    Private Sub SetPanelVisibility(ByVal bFade As Boolean)
        Try
            LogoPanel.Visible = bFade
            If bFade Then
                MenuLayout.ColumnStyles(1).Width = MenuLayout.ColumnStyles(3).Width
            Else
                MenuLayout.ColumnStyles(1).Width = 0
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, LocRM.GetString("tDebugLoadSettings"), "", False)
        End Try
    End Sub


    ''' <summary>
    ''' Dispatches on the clicked item's Tag, read through Val, so a missing or non-numeric tag
    ''' becomes 0, matches no case and does nothing. Items whose sender is not a ToolStripMenuItem
    ''' are ignored.
    ''' </summary>
    Private Sub OnMenuItemClick4(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim em As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            If em Is Nothing Then
                Exit Sub
            End If
            Select Case CInt(Val(em.Tag))
                Case 1
                    AppUtilities.OpenUrl(LocaleSettings.GetHelpUrl(String.Empty))
                Case 2
                    AppUtilities.OpenUrl(LocaleSettings.GetHelpUrl(String.Empty))
                Case 3
                    ShowRegistration(RegistrationForm.RegistrationViewMode.Standard)
                Case 9
                    ShowRegistration(RegistrationForm.RegistrationViewMode.UpgradeOnly)
                Case 4
                    ' The lightbox overlay is shown before the modal help dialog and hidden once
                    ' it closes, while the dialog is still inside the Using block.
                    Using ofrm As New HelpDialogForm()
                        SetLightboxVisible(True, True, 0)
                        ofrm.ShowDialog(Me)
                        SetLightboxVisible(False, True, 0)
                    End Using
                Case 5
                    StartLibraryDownload(Me, True, DownloadImageSource.Advanced)
                Case 6
                    StartUpdateCheck(False)
                Case 7
                    ShowWelcome(False)
                Case 8
                    ' Reads the remaining free days from the first row of the first table in the
                    ' shared data set; a missing table, row or column throws and is logged by the
                    ' handler below.
                    Dim lFreeDaysLeft As Integer = CInt(AppUtilities.MyDs.Tables(0).Rows(0).Item("FreeDaysLeft"))
                    Dim eVS As DownloadImageSource = DownloadImageSource.Demo
                    ' Only a count above 800 switches the download from the demo source to the
                    ' advanced source; for example 30 keeps Demo and 900 selects Advanced.
                    If lFreeDaysLeft > 800 Then
                        eVS = DownloadImageSource.Advanced
                    End If
                    StartLibraryDownload(Me, True, eVS)
                Case 10
                    MsgBox(AppUtilities.gsEmailMeLog & LocRM.GetString("tPleasEMailActivationKey") & HostInfo.ExeSignature(CType(2, HostInfo.HostAssemblySignature)))
                Case 11
                    ChangeLanguage()
                Case 12
                    ' The install folder is appended as the "from" query value after the base
                    ' address, product name and "/upgrade.html" path.
                    AppUtilities.OpenUrl(JSON_CREATOR & AppUtilities.ProductName & "/upgrade.html?from=" & LocaleSettings.GetValue(LocaleSettings.InstallFolder))
                Case 13
                    CheckForUpdate()
                Case 14
                    ' Here the overlay is hidden after the InfoForm has been disposed, unlike tag
                    ' 4, which hides it inside the Using block.
                    SetLightboxVisible(True, True, 0)
                    Using ofrm As New InfoForm()
                        ofrm.ShowDialog(Me)
                    End Using
                    SetLightboxVisible(False, True, 0)

                Case 15
                    MsgBox(LocRM.GetString("tRenewalOrders") & AppUtilities.GetPromoMessage(True), MsgBoxStyle.Information)

            End Select
        Catch exp As Exception
            AppUtilities.LogError(exp, LocRM.GetString("tHelpFromMenu"), "", False)
            ' Hides the overlay on any failure so an exception thrown while a dialog was up does
            ' not leave the form dimmed.
            SetLightboxVisible(False, True, 0)
        End Try
    End Sub

    Private Sub OnHelpMenuClick(ByVal sender As Object, ByVal e As System.EventArgs)
        AppUtilities.OpenUrl(LocaleSettings.GetHelpUrl(String.Empty))
    End Sub

    ''' <summary>
    ''' Repeats the DragEnter checks because the drop handler gets its own data object. Only a
    ''' single existing file ending in the settings extension reaches LoadDocument, and any
    ''' exception is logged instead of propagating into the drag-drop loop.
    ''' </summary>
    Private Sub OnFileDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Try
            Dim bDataPresent As Boolean = e.Data.GetDataPresent(DataFormats.FileDrop)
            If Not bDataPresent Then
                Exit Sub
            End If
            Dim files As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            If files Is Nothing Then
                Exit Sub
            End If
            ' Multi-file drops are rejected outright instead of loading the first file.
            If files.Length <> 1 Then
                Exit Sub
            End If
            If Not File.Exists(files(0)) Then
                Exit Sub
            End If

            If Not files(0).EndsWith(SETTINGS_FILE_EXT_ONLY) Then
                Exit Sub
            End If

            LoadDocument(files(0), False, True, True, True, True, Nothing, False, False)
        Catch ex As Exception
            AppUtilities.LogError(ex, LocRM.GetString("tMySettingsDragDrop"), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving e.Effect unset on every early exit keeps the default of no effect, so Windows shows
    ''' the no-drop cursor and DragDrop does not fire for rejected data.
    ''' </summary>
    Private Sub OnFileDragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragEnter
        Try
            Dim bDataPresent As Boolean = e.Data.GetDataPresent(DataFormats.FileDrop)
            If Not bDataPresent Then
                Exit Sub
            End If

            Dim files As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            If files Is Nothing Then
                Exit Sub
            End If
            If files.Length <> 1 Then
                Exit Sub
            End If

            If Not File.Exists(files(0)) Then
                Exit Sub
            End If

            If Not files(0).EndsWith(SETTINGS_FILE_EXT_ONLY) Then
                Exit Sub
            End If

            ' Move is the only effect granted; DragDrop then runs the same filters again before
            ' loading.
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            AppUtilities.LogError(ex, LocRM.GetString("tMySettingsDragEnter"), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Each move repaints the panel as hovered and picks a tooltip from the panel identity and, for
    ''' the menu panels, from whether the pointer is above the bottom label strip. Positions inside
    ''' the strip leave the caption empty, which clears the tooltip.
    ''' </summary>
    Private Sub OnPanelMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles LogoPanel.MouseMove, paneUnfiltered.MouseMove, MenuPreviewPanel.MouseMove, MenuNewPanel.MouseMove, MenuOpenPanel.MouseMove, MenuSavePanel.MouseMove, MenuExportPanel.MouseMove, MenuHelpPanel.MouseMove
        Try
            Dim p As Panel = TryCast(sender, Panel)
            If p Is Nothing Then
                Exit Sub
            End If

            ' PaintPanel returns early when the computed hover state has not changed, so calling
            ' it on every mouse move does not redraw each time.
            PaintPanel(p, True, False)

            Dim sCaption As String = String.Empty
            Dim caption As String = sCaption
            Select Case True
                Case p Is LogoPanel
                    caption = StringFormatter.Format(LocRM.GetString("tClickToEditSignatureUnderVariable"), New String() {My.Application.Info.Title})
                Case p Is paneUnfiltered
                    caption = StringFormatter.Format(LocRM.GetString("tClickToToEditUnfilteredUnderVariables"), New String() {My.Application.Info.Title})
                Case p Is MenuPreviewPanel
                    ' In compact mode the preview caption appears only above the label strip;
                    ' otherwise it covers the whole panel.
                    If AppUtilities.CompactMode Then
                        If IsInTopHalf(CType(sender, Panel), e.Y) Then
                            caption = StringFormatter.Format(LocRM.GetString("tCaptionEditPanel"), New String() {LocRM.GetString("tHintExport")})
                        End If
                    Else
                        caption = StringFormatter.Format(LocRM.GetString("tCaptionEditPanel"), New String() {LocRM.GetString("tHintExport")})
                    End If
                Case Else
                    If IsInTopHalf(p, e.Y) Then
                        Select Case True
                            Case p Is MenuNewPanel
                                caption = StringFormatter.Format("", New String() {})
                            Case p Is MenuOpenPanel
                                caption = StringFormatter.Format("", New String() {})
                            Case p Is MenuSavePanel
                                caption = StringFormatter.Format("", New String() {})
                            Case p Is MenuExportPanel
                                ' Run mode 3 selects the dynamic HTML caption; every other mode
                                ' uses the plain HTML caption.
                                If m_eRunMode = 3 Then
                                    caption = StringFormatter.Format(LocRM.GetString("tClickToToEditOutlookDynamicHTML"), New String() {})
                                Else
                                    caption = StringFormatter.Format(LocRM.GetString("tClickToToEditOutlookHTML"), New String() {}) & ""
                                End If
                            Case p Is MenuHelpPanel
                                caption = StringFormatter.Format(LocRM.GetString("tClickMeToDiscoverPros"), New String() {})
                        End Select
                    End If
            End Select

            ' Assigns the tooltip only when the text differs, so it is not reset on every mouse
            ' move while the caption stays the same.
            If MainToolTip.GetToolTip(CType(sender, Control)) <> caption Then
                MainToolTip.SetToolTip(CType(sender, Control), caption)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, LocRM.GetString("tSettingsPanelMouseMove"), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Mouse-leave handler that returns panels to their unhovered look.
    ''' </summary>
    Private Sub OnPanelRefresh(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogoPanel.MouseLeave, paneUnfiltered.MouseLeave, MenuPreviewPanel.MouseLeave, MenuNewPanel.MouseLeave, MenuOpenPanel.MouseLeave, MenuSavePanel.MouseLeave, MenuExportPanel.MouseLeave, MenuHelpPanel.MouseLeave
        Try
            ' While the page context menu is open the panel keeps its highlighted state, because
            ' moving onto the menu raises MouseLeave.
            If PageContextMenu.IsShowing Then
                Exit Sub
            End If

            Dim p As Panel = TryCast(sender, Panel)
            If p Is Nothing Then
                Exit Sub
            End If

            ' Passing False still lets PaintPanel keep the hover look if its cursor check finds
            ' the pointer over this same panel.
            PaintPanel(p, False, False)
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Renders the whole panel into a fresh bitmap: top area, bottom label bar, icon, label, hover
    ''' arrow, badge and export image. The result replaces the panel's background image. The
    ''' PanelItem in the panel's Tag holds the colours, images and texts, and its mnHover field
    ''' caches the last drawn state so unchanged states are skipped.
    ''' </summary>
    Private Sub PaintPanel(ByVal pToolDown As Panel, ByVal bSelected As Boolean, Optional ByVal bForceCall As Boolean = False)
        Try

            If pToolDown Is Nothing Then
                Exit Sub
            End If

            Dim oPanelItem As PanelItem = TryCast(pToolDown.Tag, PanelItem)


            ' Panels without a PanelItem in their Tag are never painted.
            If oPanelItem Is Nothing Then
                Exit Sub
            End If

            If bForceCall Then
                ' Overwrites the cached state with -1. As long as -1 is not one of the named
                ' states, the equality early exits below cannot skip the redraw.
                oPanelItem.mnHover = CType(-1, PanelItem.PanelSelectState)
            End If


            ' A panel is treated as active when the caller says so or, when it does not, when the
            ' control under the cursor is this same panel.
            Dim bAllInActions As Boolean = bSelected

            If Not bAllInActions Then
                Dim cur As Control = CursorHelper.GetControlUnderCursor(Me.Cursor)
                If cur IsNot Nothing Then
                    If TypeOf (cur) Is Panel Then
                        Dim pCur As Panel = TryCast(cur, Panel)
                        If pCur IsNot Nothing Then
                            If pCur Is pToolDown Then
                                bAllInActions = True
                            End If
                        End If
                    End If
                End If
            End If

            ' Height of the bottom label strip, proportional to panel height with a design ratio
            ' of DESIGN_MENU_LABEL_HEIGHT per 73 pixels. A 146-pixel panel gets a strip twice
            ' DESIGN_MENU_LABEL_HEIGHT, and a 73-pixel panel gets exactly that constant.
            ' IsInTopHalf uses the same formula, so the two stay consistent.
            Dim nPanelHeightDesign As Integer = CInt(pToolDown.Size.Height * DESIGN_MENU_LABEL_HEIGHT / 73)
            Dim eHovered As PanelItem.PanelSelectState
            If bAllInActions Then
                eHovered = PanelItem.PanelSelectState.Selected

                ' Advanced items always report TopSelect when active. Others report TopSelect only
                ' while the pointer is above the label strip and Selected while it is inside it.
                If oPanelItem.mbAdvanced Then
                    eHovered = PanelItem.PanelSelectState.TopSelect
                Else
                    'point is always relative to control
                    Dim pt As Point = pToolDown.PointToClient(Windows.Forms.Control.MousePosition)
                    If pt.Y < pToolDown.Height - nPanelHeightDesign Then
                        eHovered = PanelItem.PanelSelectState.TopSelect
                    End If
                End If

                ' An unchanged state means the current background is already correct, so nothing
                ' is redrawn.
                If oPanelItem.mnHover = eHovered Then
                    Exit Sub
                End If
                oPanelItem.mnHover = eHovered
            Else
                'are we hovering?
                If oPanelItem.mnHover = PanelItem.PanelSelectState.UnSelected Then
                    Exit Sub
                End If
                oPanelItem.mnHover = PanelItem.PanelSelectState.UnSelected

            End If

            ' The new bitmap becomes the panel's background below and is not disposed here; the
            ' previous background is disposed at the end.
            Dim bmp As Bitmap = New Bitmap(pToolDown.Size.Width, pToolDown.Size.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.PixelOffsetMode = PixelOffsetMode.HighQuality
                g.InterpolationMode = InterpolationMode.HighQualityBicubic
                g.CompositingQuality = CompositingQuality.GammaCorrected
                g.SmoothingMode = SmoothingMode.HighQuality
                g.PageUnit = GraphicsUnit.Pixel

                If bAllInActions Then
                    ' This fill is overwritten almost everywhere by the two rectangles that
                    ' follow; it only decides the colour of any pixels those rectangles leave
                    ' uncovered.
                    g.Clear(oPanelItem.mcHoverSelected)
                Else
                    g.Clear(oPanelItem.mcNormal)
                End If

                ' The top area takes the hover colour only in TopSelect; in Selected the highlight
                ' moves to the bottom bar instead.
                Dim colorSelected As Color = oPanelItem.mcNormal
                If oPanelItem.mnHover = PanelItem.PanelSelectState.TopSelect Then
                    colorSelected = oPanelItem.mcHoverSelected
                End If
                Using brSelected As New SolidBrush(colorSelected)
                    g.FillRectangle(brSelected, New Rectangle(New Point(0, 0), New Size(pToolDown.Size.Width, pToolDown.Size.Height - nPanelHeightDesign)))
                End Using

                Dim colorBar As Color = oPanelItem.mcSecondColor
                ' The bottom bar is highlighted when an active advanced item is hovered or when
                ' the pointer sits in the strip. This same condition turns the label text white
                ' below.
                If (oPanelItem.mbAdvanced AndAlso bAllInActions) OrElse oPanelItem.mnHover = PanelItem.PanelSelectState.Selected Then
                    colorBar = oPanelItem.mcHoverSelected
                End If
                Using br As New SolidBrush(colorBar)
                    g.FillRectangle(br, New Rectangle(New Point(0, pToolDown.Size.Height - nPanelHeightDesign), New Size(pToolDown.Size.Width, nPanelHeightDesign)))
                End Using


                ' The icon is inset by the scaled padding from the left edge, or from the right
                ' edge in right-to-left layouts, and always sits the same scaled distance from the
                ' top.
                Dim nPadding As Integer = CInt(AppUtilities.ScaleDpi(10))
                'draw image
                If oPanelItem.imEdit IsNot Nothing Then
                    Dim rcImage As Rectangle = Rectangle.Empty
                    If LocaleSettings.IsRightToLeft Then
                        rcImage = New Rectangle(pToolDown.Size.Width - nPadding - oPanelItem.imEdit.Width, CInt(AppUtilities.ScaleDpi(10)), oPanelItem.imEdit.Width, oPanelItem.imEdit.Height)
                    Else
                        rcImage = New Rectangle(nPadding, CInt(AppUtilities.ScaleDpi(10)), oPanelItem.imEdit.Width, oPanelItem.imEdit.Height)
                    End If

                    ' TopSelect swaps in the alternate image, drawn into the rectangle sized from
                    ' imEdit so both images occupy the same area.
                    Select Case oPanelItem.mnHover
                        Case PanelItem.PanelSelectState.TopSelect
                            g.DrawImage(oPanelItem.imSqueeze, rcImage, New Rectangle(0, 0, oPanelItem.imSqueeze.Width, oPanelItem.imSqueeze.Height), GraphicsUnit.Pixel)
                        Case Else
                            g.DrawImage(oPanelItem.imEdit, rcImage, New Rectangle(0, 0, oPanelItem.imEdit.Width, oPanelItem.imEdit.Height), GraphicsUnit.Pixel)
                    End Select
                End If

                'draw text
                Using sf As New StringFormat
                    ' The label rectangle spans the bottom strip minus padding on both sides; the
                    ' arrow below is anchored to its edges.
                    Dim rcText As New Rectangle(nPadding, pToolDown.Size.Height - nPanelHeightDesign, pToolDown.Size.Width - (nPadding * 2), nPanelHeightDesign)
                    Dim colorText As Color = oPanelItem.mcText
                    If (bAllInActions AndAlso oPanelItem.mbAdvanced) OrElse oPanelItem.mnHover = PanelItem.PanelSelectState.Selected Then
                        colorText = Color.White
                    End If

                    If oPanelItem.txtData.Length > 0 Then
                        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
                        g.TextContrast = 12
                        sf.LineAlignment = StringAlignment.Center
                        If LocaleSettings.IsRightToLeft Then
                            sf.FormatFlags = StringFormatFlags.DirectionRightToLeft
                            sf.Alignment = StringAlignment.Far
                        End If
                        ' Right-to-left languages use a 9-point font instead of 7 points, and
                        ' their text is right-aligned through the Far alignment set above.
                        Dim nFontSize As Single = 7.0F
                        If LocaleSettings.IsRightToLeft Then
                            nFontSize = 9
                        End If
                        Using f As Font = AppUtilities.CreateFont(nFontSize, FontStyle.Regular)
                            ' The bar colour is passed along with the text colour so the text is
                            ' drawn against the bar's background.
                            DpiScaler.DrawText(g, oPanelItem.txtData, f, colorText, rcText, sf, System.Drawing.Text.TextRenderingHint.SystemDefault, colorBar)
                        End Using
                    End If

                    'draw arrow as triangle
                    If oPanelItem.mnHover > PanelItem.PanelSelectState.UnSelected AndAlso Not oPanelItem.mbAdvanced Then
                        Using br As New SolidBrush(colorText)
                            Dim sizeTriangle As Integer = DpiScaler.Scale(6)
                            Dim p1 As Point = Point.Empty
                            Dim p2 As Point = Point.Empty
                            Dim p3 As Point = Point.Empty
                            If LocaleSettings.IsRightToLeft Then
                                p1 = New Point(rcText.Left, CInt(rcText.Top + (rcText.Height - sizeTriangle) / 2))
                                p2 = New Point(rcText.Left + sizeTriangle, CInt(rcText.Top + (rcText.Height - sizeTriangle) / 2))
                                p3 = New Point(CInt(p1.X + sizeTriangle / 2), p1.Y + sizeTriangle)
                            Else
                                p1 = New Point(rcText.Right - sizeTriangle, CInt(rcText.Top + (rcText.Height - sizeTriangle) / 2))
                                p2 = New Point(rcText.Right, CInt(rcText.Top + (rcText.Height - sizeTriangle) / 2))
                                p3 = New Point(CInt((p1.X + (sizeTriangle / 2))), p1.Y + sizeTriangle)
                            End If
                            g.FillPolygon(br, New Point() {p1, p2, p3})
                        End Using
                    End If

                    If oPanelItem.txtExtraAtRight.Length <> 0 Then
                        ' The badge area is the whole panel, shifted by 2 scaled pixels left and
                        ' down, so the badge sits just inside the top-right corner.
                        Dim rcLicense As Rectangle = New Rectangle(0, 0, pToolDown.Size.Width, pToolDown.Size.Height)
                        Dim nOffsetInPixels As Integer = DpiScaler.Scale(2)
                        rcLicense.Offset(-nOffsetInPixels, nOffsetInPixels)
                        sf.LineAlignment = StringAlignment.Near
                        If LocaleSettings.IsRightToLeft Then
                            sf.Alignment = StringAlignment.Near
                        Else
                            sf.Alignment = StringAlignment.Far
                        End If

                        Using fLic As Font = AppUtilities.CreateFont(9, FontStyle.Bold)
                            Dim nOffset2 As Integer = DpiScaler.Scale(1)
                            Dim CharRangeLic() As CharacterRange = {New CharacterRange(0, oPanelItem.txtExtraAtRight.Length)}
                            sf.SetMeasurableCharacterRanges(CharRangeLic)
                            ' Measures the badge text in a 1000×1000 box only to learn its size;
                            ' the resulting regions are disposed once the ellipse is placed.
                            Dim srcLicenseRanges() As Region = g.MeasureCharacterRanges(oPanelItem.txtExtraAtRight, fLic, New RectangleF(Point.Empty, New Size(1000, 1000)), sf)
                            If srcLicenseRanges.Length <> 0 Then
                                Dim rcLicenseWidth As RectangleF = srcLicenseRanges(0).GetBounds(g)
                                Dim sizeText As SizeF = rcLicenseWidth.Size
                                Dim nMaxWidth As Single = sizeText.Width
                                ' The circle uses the larger of text width and height, but never
                                ' less than 30 pixels. For text measuring 12×16 the diameter is
                                ' 30; for 40×16 it is 40.
                                If sizeText.Height > nMaxWidth Then
                                    nMaxWidth = sizeText.Height
                                End If
                                Dim nElipseDiameter As Single = nMaxWidth
                                If nElipseDiameter < 30 Then
                                    nElipseDiameter = 30
                                End If
                                ' Centres the circle on the text's horizontal midpoint, taken as
                                ' half the text width in from the badge's right edge, and on its
                                ' vertical midpoint. With maximum size 20 and diameter 30, nLeft
                                ' is Right − 10 − 15 = Right − 25.
                                Dim nLeft As Integer = CInt(rcLicense.Right - (nMaxWidth / 2) - (nElipseDiameter / 2))
                                Dim nTop As Integer = CInt(rcLicense.Top + (sizeText.Height / 2) - (nElipseDiameter / 2))
                                If LocaleSettings.IsRightToLeft Then
                                    nLeft = rcLicense.Right
                                End If
                                Dim rectLicenseElipse As New RectangleF(nLeft, nTop, nElipseDiameter, nElipseDiameter)
                                Using brushRed As New Drawing.SolidBrush(AppUtilities.WIN10_RED)
                                    g.FillEllipse(brushRed, rectLicenseElipse)
                                End Using
                                For Each reg As Region In srcLicenseRanges
                                    reg.Dispose()
                                Next
                                srcLicenseRanges = Nothing
                            End If
                            ' Nudges the text one scaled pixel right before drawing it white over
                            ' the red circle.
                            rcLicense.X += nOffset2
                            DpiScaler.DrawText(g, oPanelItem.txtExtraAtRight, fLic, Color.White, rcLicense, sf, System.Drawing.Text.TextRenderingHint.AntiAliasGridFit, Nothing)
                        End Using
                    End If

                    If oPanelItem.imExport IsNot Nothing Then
                        ' The export image is drawn at its own size, 76 scaled pixels from the
                        ' left, on top of everything else.
                        g.DrawImageUnscaled(oPanelItem.imExport, DpiScaler.Scale(76), 0)
                    End If
                End Using
            End Using

            ' Disposes the previous background before assigning the new bitmap, so repeated
            ' repaints do not accumulate bitmaps.
            AppUtilities.SafeDispose(pToolDown.BackgroundImage)
            pToolDown.BackgroundImage = bmp
            pToolDown.Tag = oPanelItem
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when nY lies above the bottom label strip, using the same strip height as
    ''' PaintPanel; it is not literally half the panel. False is returned for a null panel or on
    ''' error.
    ''' </summary>
    Private Function IsInTopHalf(ByVal pToolDown As Panel, ByVal nY As Integer) As Boolean
        Dim bRet As Boolean = False

        Try
            If pToolDown Is Nothing Then
                Exit Function
            End If

            Dim nPanelHeightDesign As Integer = CInt(pToolDown.Size.Height * DESIGN_MENU_LABEL_HEIGHT / 73)

            ' With a 73-pixel panel and a strip of DESIGN_MENU_LABEL_HEIGHT pixels, any Y below 73
            ' − DESIGN_MENU_LABEL_HEIGHT counts as the top area.
            bRet = (nY < pToolDown.Size.Height - nPanelHeightDesign)
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try

        Return bRet
    End Function


    ''' <summary>
    ''' Unlike the other menu handlers this one has no error handling: DirectCast throws for a
    ''' sender that is not a ToolStripMenuItem, and CInt throws for a Tag that cannot convert to an
    ''' integer.
    ''' </summary>
    Private Sub OnMenuItemTagClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mmi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        ' The integer Tag is cast straight to a MenuSource value and passed to
        ' ExportAndOpenPreview.
        ExportAndOpenPreview(CType(CInt(mmi.Tag), StyleModel.MenuSource))
    End Sub

End Class
