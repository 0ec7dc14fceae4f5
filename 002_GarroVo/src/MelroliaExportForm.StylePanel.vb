Option Explicit On

Imports msplugin

Partial Class MelroliaExportForm
    Implements clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' True while the style list is expanded. It is flipped on each StyleExpandLabel click and read
    ''' by the animation, the height update and PositionStylePanel to pick the open or closed
    ''' layout.
    ''' </summary>
    Private m_bIsStyleOpen As Boolean
    ''' <summary>
    ''' When True, SyncSelectionToDocument and OnQuickSelectTick return without changing the
    ''' selector or the remembered element kind.
    ''' </summary>
    Private m_bHoldSelectionUpdate As Boolean
    ''' <summary>
    ''' Alpha of the panel-colored layer painted over the animated snapshot: 255 hides the snapshot
    ''' entirely and 0 leaves it fully visible.
    ''' </summary>
    Private m_btAlphaBlend As Byte
    ''' <summary>
    ''' Number of pixels of the snapshot currently revealed; each tick moves it between 0 and the
    ''' snapshot's height.
    ''' </summary>
    Private m_iStyleAniHeight As Integer
    ''' <summary>
    ''' Threshold compared with pnlStyles.Height to decide whether the jai control is shown and
    ''' where it is placed.
    ''' </summary>
    Private m_iStyleMaxHeight As Integer
    ''' <summary>
    ''' Snapshot of the StylesElements strip, captured by RefreshStyleImage and stretched during the
    ''' animation. When it is Nothing, the tick only finishes the layout and stops.
    ''' </summary>
    Private m_oStyleAniImage As Image
    ''' <summary>
    ''' Element kind of the last selection, derived from its id prefix; a change in it is what
    ''' restarts QuickSelectTimer.
    ''' </summary>
    Private m_eLastSelectedObjectType As StyleModel.ElementKind
    'Id prefixes of the page's elements, as the Document makes them (prefix and a guid)
        Private Const EMS_UNIQ_SUFFIX As String = ""
        Private Const EMS_BLOCK_ROW_ID As String = "blk"
        Private Const EMS_BLOCK_CELL_ID As String = "cell"
        Private Const EMS_IMAGE_ID As String = "image"
        Private Const EMS_BUTTON_ID As String = "btn"
        Private Const EMS_SOCIAL_ROW_ID As String = "bar"
    ''' <summary>
    ''' Tag name whose first element holds the page's scroll offsets, which are saved and restored
    ''' around focusing a selected element.
    ''' </summary>
    Private Const SCROLL_BOX_TAG As String = "body"
    Private Const ALT_TEXT_ATTRIBUTE As String = "alt"


    ''' <summary>
    ''' Builds a DataSet with the same schema as m_oDtsPageStyles; Clone copies the structure but
    ''' not the rows. It holds only the first table's rows whose Layers value equals bOfficeVersion.
    ''' Rows are added through ItemArray, which creates new rows in the copy, because a DataRow
    ''' cannot belong to two tables. Errors are logged and rethrown to the caller.
    ''' </summary>
    Private Function CopyMatchingStyleRows(ByVal bOfficeVersion As Boolean) As DataSet
        Dim oDtsTmp As DataSet = m_oDtsPageStyles.Clone
        Try
            For Each oRow As DataRow In Me.m_oDtsPageStyles.Tables(0).Rows
                If oRow.Item("Layers") = bOfficeVersion Then
                    oDtsTmp.Tables(0).Rows.Add(oRow.ItemArray)
                End If
            Next
        Catch ex As Exception
            AppUtilities.LogError(ex, "Failed to generate styles dataset.", "", False)
            Throw ex
        End Try
        Return oDtsTmp
    End Function

    ''' <summary>
    ''' Click handler that flips the state and seeds the animation. Opening starts from zero height
    ''' under a fully opaque cover (255); closing starts from the full snapshot height with no cover
    ''' (0). AnimateStylePanel then does the work on each timer tick.
    ''' </summary>
    Private Sub StartStyleAnimation(sender As Object, e As EventArgs) Handles StyleExpandLabel.Click
        Dim bOpen As Boolean = Not m_bIsStyleOpen
        Me.m_bIsStyleOpen = bOpen

        If m_bIsStyleOpen Then
            Me.m_iStyleAniHeight = 0
        Else
            ' With no snapshot, the height is left as it was; the tick finds no image and just
            ' stops the timer.
            If Not m_oStyleAniImage Is Nothing Then m_iStyleAniHeight = m_oStyleAniImage.Height
        End If
        Me.m_btAlphaBlend = If(m_bIsStyleOpen, CByte(255), CByte(0))
        StyleAnimationTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Sets the expand icon and the table height for the current state: 420 when open and 110 when
    ''' closed, both passed through AppUtilities.ScaleDpi. It is called at the end of opening and at
    ''' the start of closing.
    ''' </summary>
    Private Sub UpdateStylePanelHeight()
        Try
            If m_bIsStyleOpen Then
                StyleExpandLabel.Image = AppUtilities.RenderMenuIcon(My.Resources.ikg, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                tlpStyles.Height = CInt(AppUtilities.ScaleDpi(420))
            Else
                StyleExpandLabel.Image = AppUtilities.RenderMenuIcon(My.Resources.ikf, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                tlpStyles.Height = CInt(AppUtilities.ScaleDpi(110))
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, "failed to update style header images", "", False)
            If Not AppUtilities.SilentMode Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Draws one animation frame. Opening grows the revealed height by the 30 step and lowers the
    ''' cover alpha by the 20 step; closing shrinks the height by the same 30 step and raises the
    ''' alpha by the 40 step. If ScaleDpi leaves values unchanged, a 200-pixel snapshot opens
    ''' through 30, 60, up to 180 and ends on the seventh tick at 210, while the alpha has only
    ''' dropped to 115.
    ''' </summary>
    Private Sub AnimateStylePanel(sender As Object, e As EventArgs) Handles StyleAnimationTimer.Tick
        Try
            Dim lStepSwingOut = CInt(AppUtilities.ScaleDpi(30))
            Dim lStepSwingIn = CInt(AppUtilities.ScaleDpi(40))
            Dim lStepBackOut = CInt(AppUtilities.ScaleDpi(20))
            ' With no snapshot to draw, opening jumps straight to the final layout, and in both
            ' directions the timer is stopped.
            If Me.m_oStyleAniImage Is Nothing Then
                If Me.m_bIsStyleOpen Then
                    UpdateStylePanelHeight()
                    PositionStylePanel()
                End If
                Me.StyleAnimationTimer.Enabled = False
                Exit Sub
            End If

            If m_bIsStyleOpen Then
                Me.m_iStyleAniHeight += lStepSwingOut

                ' The byte is widened to Integer for the subtraction, so the test cannot wrap. The
                ' clamp keeps the stored value within 0 to 255; at unscaled steps it goes 255,
                ' 235, down to 15, then 0 on the thirteenth tick.
                If m_btAlphaBlend - lStepBackOut > 0 Then
                    m_btAlphaBlend -= lStepBackOut
                Else
                    m_btAlphaBlend = 0
                End If

                ' Reaching full height ends the opening: the panel gets its open height, a fresh
                ' snapshot is taken with the selection kept, and the add control is placed.
                ' Because both directions return before drawing, frames are drawn only for heights
                ' strictly between 0 and the snapshot height.
                If m_iStyleAniHeight >= m_oStyleAniImage.Height Then
                    Me.StyleAnimationTimer.Enabled = False
                    UpdateStylePanelHeight()
                    RefreshStyleImage(False)
                    PositionStylePanel()
                    Exit Sub
                End If
            Else
                ' True only on the first closing tick, since StartStyleAnimation set the height to
                ' the snapshot height. The panel shrinks to its closed size at once, and the
                ' animation is then drawn over it.
                If Me.m_iStyleAniHeight = m_oStyleAniImage.Height Then
                    UpdateStylePanelHeight()
                End If
                Me.m_iStyleAniHeight -= lStepSwingOut

                ' When closing at unscaled steps, the alpha rises 0, 40, up to 240, and the next
                ' step of 280 is clamped to 255 on the seventh tick.
                If m_btAlphaBlend + lStepSwingIn < 255 Then
                    m_btAlphaBlend += lStepSwingIn
                Else
                    m_btAlphaBlend = 255
                End If

                ' Closing ends once the height reaches zero. The Refresh repaints pnlStyles
                ' normally, replacing the frames that were drawn directly onto its window.
                If m_iStyleAniHeight <= 0 Then
                    Me.StyleAnimationTimer.Enabled = False
                    PositionStylePanel()
                    Me.pnlStyles.Refresh()
                    Exit Sub
                End If
            End If


            ' The frame covers the table area just below the two labels, at full snapshot height,
            ' in pnlStyles coordinates.
            Dim rectImageBounds As New Rectangle(tlpStyles.Left, tlpStyles.Top + StylePaletteLabel.Height + StyleExpandLabel.Height, tlpStyles.Width, m_oStyleAniImage.Height)
            ' Each frame is composed off screen and then drawn straight onto pnlStyles' window
            ' through Graphics.FromHwnd, outside the normal Paint cycle, so the panel's next
            ' ordinary paint overwrites it.
            Using bmpTmp = New Bitmap(rectImageBounds.Width, rectImageBounds.Height)
                Using g As Graphics = Graphics.FromImage(bmpTmp)
                    g.Clear(Me.pnlStyles.BackColor)
                    Dim rectOutput, rectSource As Rectangle

                    rectOutput = New Rectangle(0, 0, tlpStyles.Width, m_iStyleAniHeight)
                    rectSource = New Rectangle(0, 0, m_oStyleAniImage.Width, m_oStyleAniImage.Height)
                    ' The whole snapshot is squeezed into the revealed height. Until that height
                    ' passes a third of the snapshot, for example 50 of 150 pixels, the table's
                    ' background color is filled instead.
                    If m_iStyleAniHeight > m_oStyleAniImage.Height / 3 Then
                        g.DrawImage(Me.m_oStyleAniImage, rectOutput, rectSource, GraphicsUnit.Pixel)
                    Else
                        Using bg As New SolidBrush(tlpStyles.BackColor)
                            g.FillRectangle(bg, rectOutput)
                        End Using
                    End If
                    ' This cover, with alpha m_btAlphaBlend, fades the frame toward the panel
                    ' color.
                    Using bg As New SolidBrush(Color.FromArgb(m_btAlphaBlend, pnlStyles.BackColor))
                        g.FillRectangle(bg, rectOutput)
                    End Using
                End Using
                Using g As Graphics = Graphics.FromHwnd(pnlStyles.Handle)
                    g.DrawImage(bmpTmp, rectImageBounds)
                End Using
            End Using

            ' the text saying add styles that appears if there are no standard ones is positioned here
            If pnlStyles.Height < m_iStyleMaxHeight Then
                ' hide the add text, because we won't be full height as there are no styles
                Me.jai.Visible = False
            Else
                ' im open, scroll the add link down if we need to..
                If m_bIsStyleOpen Then
                    ' While opening, the control is only moved down, to 20 scaled pixels below the
                    ' revealed edge, and never back up.
                    Dim iTargetAddTop As Integer = CInt(tlpStyles.Top + m_iStyleAniHeight + AppUtilities.ScaleDpi(20))
                    If iTargetAddTop > Me.jai.Top Then
                        Me.jai.Location = New Point(tlpStyles.Left, iTargetAddTop)
                    End If
                Else
                    ' While closing, the control follows the edge at 48 scaled pixels below it
                    ' while that point is lower than 170 below the table top. At unscaled values
                    ' this means while the revealed height is above 122; PositionStylePanel then
                    ' sets its final place.
                    If CInt(tlpStyles.Top + m_iStyleAniHeight + AppUtilities.ScaleDpi(48)) > tlpStyles.Top + AppUtilities.ScaleDpi(170) Then
                        Me.jai.Location = New Point(tlpStyles.Left, CInt((tlpStyles.Top + m_iStyleAniHeight) + AppUtilities.ScaleDpi(48)))
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any drawing failure stops the animation and snaps the panel to the final layout for
            ' the current state.
            AppUtilities.LogError(ex, "Style animation failed", "", False)
            Me.StyleAnimationTimer.Enabled = False
            UpdateStylePanelHeight()
            PositionStylePanel()
        End Try

    End Sub


    ''' <summary>
    ''' Replaces the cached snapshot. The old image is disposed and pending messages are processed
    ''' so the table is current. The table window is then captured, and the StylesElements strip is
    ''' copied into a new bitmap of the table's width and the strip's height. With bResetSelection,
    ''' the new bitmap holds only the background color.
    ''' </summary>
    Private Sub RefreshStyleImage(ByVal bResetSelection As Boolean)
        Try
            Dim bmpTemp As Image = m_oStyleAniImage
            AppUtilities.SafeDispose(bmpTemp)
            m_oStyleAniImage = bmpTemp

            Application.DoEvents()
            Using bmp As Bitmap = CType(AppUtilities.CaptureControl(Me.tlpStyles.Handle), Bitmap)
                Me.m_oStyleAniImage = New Bitmap(Me.tlpStyles.Width, StylesElements.Height)
                Using g As Graphics = Graphics.FromImage(Me.m_oStyleAniImage)
                    g.Clear(Me.tlpStyles.BackColor)

                    If Not bResetSelection Then
                        Dim rectSource As New Rectangle(0, Me.StylesElements.Top, Me.tlpStyles.Width, StylesElements.Height)
                        Dim rectOutput As New Rectangle(0, 0, Me.tlpStyles.Width, StylesElements.Height)
                        g.DrawImage(bmp, rectOutput, rectSource, GraphicsUnit.Pixel)
                    End If
                End Using
            End Using
        Catch ex As Exception
            AppUtilities.LogError(ex, "Failed to cache selected style image data", "", False)
        End Try
    End Sub


    ''' <summary>
    ''' Draws a 30 by 30 swatch for the current palette and sets it as StylePaletteLabel's icon. The
    ''' swatch is a background filled from one palette column with a white inset border, plus four
    ''' small squares filled from four more columns. Colors are read as ARGB integers.
    ''' </summary>
    Private Sub DrawSelectedColorIcon()
        Dim bmpTmp As Image = Nothing
        Try
            bmpTmp = New Bitmap(30, 30)
            Using g As Graphics = Graphics.FromImage(bmpTmp)
                g.Clear(Color.Transparent)

                ' get this style source row
                Dim oRowData() As DataRow = AppUtilities.Palettes.Tables(0).Select(My.Resources.gip & AppUtilities.CurrentPaletteId)
                ' When no palette row matches, Exit Sub leaves the whole method, so the label
                ' keeps its previous image.
                If oRowData.Length = 0 Then Exit Sub

                ' draw the border
                Dim rectDraw As New Rectangle(0, 0, 30, 30)

                Dim tabColor As Integer = CInt(oRowData(0).Item(My.Resources.gkn))
                Using bg As New SolidBrush(Color.FromArgb(tabColor))
                    g.FillRectangle(bg, rectDraw)
                End Using
                Using p As New Pen(Color.White)
                    p.Alignment = Drawing2D.PenAlignment.Inset
                    ' Shrinking by one keeps the border's right and bottom edges at pixel 29,
                    ' inside the 30-pixel bitmap, because DrawRectangle covers width plus one
                    ' pixels.
                    rectDraw.Width -= 1
                    rectDraw.Height -= 1
                    g.DrawRectangle(p, rectDraw)
                End Using

                ' Shaded squares
                ' tl, tr (+11, 0), bl (-11, +11), br (+11, 0)
                rectDraw.Size = New Size(DESIGN_MENU_BORDER, DESIGN_MENU_BORDER)
                ' The squares start at (1,1) inside the border and then move to (12,1), (1,12) and
                ' (12,12), each DESIGN_MENU_BORDER pixels square.
                rectDraw.Offset(New Point(1, 1))

                tabColor = CInt(oRowData(0).Item(My.Resources.giv))
                Using bg As New SolidBrush(Color.FromArgb(tabColor))
                    g.FillRectangle(bg, rectDraw)
                End Using
                rectDraw.Offset(New Point(11, 0))

                tabColor = CInt(oRowData(0).Item(My.Resources.gkd))
                Using bg As New SolidBrush(Color.FromArgb(tabColor))
                    g.FillRectangle(bg, rectDraw)
                End Using
                rectDraw.Offset(New Point(-11, 11))

                tabColor = CInt(oRowData(0).Item(My.Resources.gix))
                Using bg As New SolidBrush(Color.FromArgb(tabColor))
                    g.FillRectangle(bg, rectDraw)
                End Using

                rectDraw.Offset(New Point(11, 0))
                tabColor = CInt(oRowData(0).Item(My.Resources.gjc))
                Using bg As New SolidBrush(Color.FromArgb(tabColor))
                    g.FillRectangle(bg, rectDraw)
                End Using
            End Using
        Catch ex As Exception
            AppUtilities.LogError(ex, "Failed to show border for style", "", False)
        End Try

        StylePaletteLabel.Image = AppUtilities.RenderMenuIcon(bmpTmp, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
    End Sub


    ''' <summary>
    ''' Draws the same framed 30 by 30 swatch, filled with Document.PageColor, and sets it on
    ''' StyleBackColorLabel.
    ''' </summary>
    Private Sub DrawDefaultIcon()
        Dim bmpTmp As Image = Nothing
        Try
            bmpTmp = New Bitmap(30, 30)
            Using g As Graphics = Graphics.FromImage(bmpTmp)
                g.Clear(Color.Transparent)
                Dim rectDraw As New Rectangle(0, 0, 30, 30)
                Using bg As New SolidBrush(Document.PageColor)
                    g.FillRectangle(bg, rectDraw)
                End Using
                Using p As New Pen(Color.White)
                    p.Alignment = Drawing2D.PenAlignment.Inset
                    rectDraw.Width -= 1
                    rectDraw.Height -= 1
                    g.DrawRectangle(p, rectDraw)
                End Using
            End Using
        Catch ex As Exception
            AppUtilities.LogError(ex, "Failed to show border for style", "", False)
        End Try

        StyleBackColorLabel.Image = AppUtilities.RenderMenuIcon(bmpTmp, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
    End Sub


    ''' <summary>
    ''' Hover handler shared by both swatch labels. It highlights the hovered label and switches
    ''' StylesElements' selector to the palette or background preview for that label.
    ''' </summary>
    Private Sub OnSwatchSelected(ByVal sender As Object, ByVal e As EventArgs) Handles StylePaletteLabel.MouseEnter, StyleBackColorLabel.MouseEnter
        Try
            Dim c As Label = CType(sender, Label)
            c.BackColor = AppUtilities.HoverBackColor
            Select Case True
                Case c Is Me.StylePaletteLabel
                    Me.StylesElements.SelectorKind = StyleLibraryControl.ElementKind.StylePalette

                Case c Is Me.StyleBackColorLabel
                    Me.StylesElements.SelectorKind = StyleLibraryControl.ElementKind.StyleBackground
            End Select
        Catch ex As Exception
            AppUtilities.LogError(ex, "Failed to update palette or background color preview", "", False)
        End Try
    End Sub


    ''' <summary>
    ''' Leaving either label restores its color and clears the selector. With no Document loaded it
    ''' returns first, so the hover color stays.
    ''' </summary>
    Private Sub OnSwatchReset(ByVal sender As Object, ByVal e As EventArgs) Handles StylePaletteLabel.MouseLeave, StyleBackColorLabel.MouseLeave
        Try
            If Document Is Nothing Then Exit Sub
            CType(sender, Label).BackColor = AppUtilities.MenuHighlightColor
            Me.StylesElements.SelectorKind = StyleLibraryControl.ElementKind.None

        Catch ex As Exception
            AppUtilities.LogError(ex, "Failed to restore palette color preview", "", False)
        End Try
    End Sub


    ''' <summary>
    ''' Places the jai control for the final state. If open and pnlStyles is at least
    ''' m_iStyleMaxHeight, it goes 20 scaled pixels below the table and is shown; if open but
    ''' shorter, it is hidden; if closed, it goes 60 scaled pixels below and is shown.
    ''' </summary>
    Private Sub PositionStylePanel()
        With pnlStyles
            ' stop draw updates until we have fully resized
            .SuspendLayout()

            If Me.m_bIsStyleOpen AndAlso Me.pnlStyles.Height >= Me.m_iStyleMaxHeight Then
                Me.jai.Location = New Point(Me.tlpStyles.Left, CInt(Me.tlpStyles.Bottom + AppUtilities.ScaleDpi(20)))
                jai.Visible = True
            ElseIf Me.m_bIsStyleOpen Then
                jai.Visible = False
            Else
                Me.jai.Location = New Point(Me.tlpStyles.Left, CInt(Me.tlpStyles.Bottom + AppUtilities.ScaleDpi(60)))
                jai.Visible = True
            End If
            ' even though we have changed our size other layouts havent had the opportunity to draw / update yet
            ' so do this (suspend and now resume) to delay redraw until they are all done and ready for one big paint
            .ResumeLayout()
        End With
    End Sub

    ''' <summary>
    ''' One-shot delay between a selection change and updating jai's selector.
    ''' SyncSelectionToDocument restarts it, and the tick handler stops it first thing.
    ''' </summary>
    Private WithEvents QuickSelectTimer As Timer
    Private Sub OnQuickSelectTick(ByVal sender As Object, ByVal e As EventArgs) Handles QuickSelectTimer.Tick
        QuickSelectTimer.Enabled = False

        If m_bHoldSelectionUpdate Then Exit Sub

        ' Maps the remembered document element kind to the matching selector kind; any other
        ' value, including the zero default, selects None.
        Select Case m_eLastSelectedObjectType
            Case StyleModel.ElementKind.Block
                Me.jai.SelectorKind = StyleLibraryControl.ElementKind.Block
            Case StyleModel.ElementKind.Cell
                Me.jai.SelectorKind = StyleLibraryControl.ElementKind.Cell
            Case StyleModel.ElementKind.Image
                Me.jai.SelectorKind = StyleLibraryControl.ElementKind.Image
            Case StyleModel.ElementKind.Button
                Me.jai.SelectorKind = StyleLibraryControl.ElementKind.Button
            Case StyleModel.ElementKind.Social
                jai.SelectorKind = StyleLibraryControl.ElementKind.Social
            Case Else
                Me.jai.SelectorKind = StyleLibraryControl.ElementKind.None
        End Select
    End Sub

    ''' <summary>
    ''' Handles Document.SelectionChanged by classifying the selected element from its id prefix.
    ''' When the kind changes, it updates the remembered kind and restarts the quick-select delay.
    ''' It then focuses the element in the browser without moving the scroll position, and refreshes
    ''' the format controls.
    ''' </summary>
    Private Sub SyncSelectionToDocument(ByVal sender As Object, ByVal ev As StyleModel.SelectionEventArgs) Handles Document.SelectionChanged
        Try
            If m_bHoldSelectionUpdate = True Then Exit Sub
            ' Starts at the enum's zero value, which an id matching none of the prefixes below
            ' keeps.
            Dim eSelectedType As StyleModel.ElementKind = Nothing
            Select Case True
                Case ev.SelectedId = String.Empty
                    eSelectedType = StyleModel.ElementKind.None
                ' Cases are tested in order, and the first matching prefix wins.
                Case ev.SelectedId.StartsWith(EMS_BLOCK_ROW_ID & EMS_UNIQ_SUFFIX)
                    eSelectedType = StyleModel.ElementKind.Block
                Case ev.SelectedId.StartsWith(EMS_BLOCK_CELL_ID & EMS_UNIQ_SUFFIX)
                    eSelectedType = StyleModel.ElementKind.Cell
                Case ev.SelectedId.StartsWith(EMS_IMAGE_ID & EMS_UNIQ_SUFFIX)
                    eSelectedType = StyleModel.ElementKind.Image
                Case ev.SelectedId.StartsWith(EMS_BUTTON_ID & EMS_UNIQ_SUFFIX)
                    eSelectedType = StyleModel.ElementKind.Button
                Case ev.SelectedId.StartsWith(EMS_SOCIAL_ROW_ID & EMS_UNIQ_SUFFIX)
                    eSelectedType = StyleModel.ElementKind.Social
            End Select

            If eSelectedType <> m_eLastSelectedObjectType Then
                m_eLastSelectedObjectType = eSelectedType
                ' UpdatePreheader runs only for kinds whose value is above zero, so an unmatched
                ' id does not trigger it.
                If m_eLastSelectedObjectType > 0 Then
                    Me.UpdatePreheader(False)
                End If

                If m_bHoldSelectionUpdate = False Then
                    ' Turning the timer off and on restarts its interval, so a quick run of
                    ' selection changes produces a single tick after the last one.
                    QuickSelectTimer.Enabled = False
                    QuickSelectTimer.Enabled = True
                End If
            End If

            ' tell the last move point where it should be - its own it wont move
            If ev.SelectedId.Length > 0 Then
                Dim e = Me.MainBrowser.Document.All.Item(ev.SelectedId)
                If e IsNot Nothing Then
                    ' The first body element's scroll offsets are saved before the element is
                    ' focused.
                    Dim iScrollPos As Integer = Me.MainBrowser.Document.GetElementsByTagName(SCROLL_BOX_TAG)(0).ScrollTop
                    Dim iScrollPosX As Integer = Me.MainBrowser.Document.GetElementsByTagName(SCROLL_BOX_TAG)(0).ScrollLeft
                    'dont alter the scroll position with the forces below, 
                    ' it wasnt being done when this stuff was in the plugin
                    ' hwnd is basic the previewdata html control.. hides paints while everything happens
                    cew(Me.MainBrowser.Handle)
                    ' Focusing can scroll the page to bring the element into view. Restoring the
                    ' saved offsets undoes that while window updates are locked.
                    e.Focus()
                    Me.MainBrowser.Document.GetElementsByTagName(SCROLL_BOX_TAG)(0).ScrollTop = iScrollPos
                    Me.MainBrowser.Document.GetElementsByTagName(SCROLL_BOX_TAG)(0).ScrollLeft = iScrollPosX
                    ' allow repaints
                    cew(CType(0, IntPtr))

                    ' add a tool tip to the image
                    If ev.SelectedId.StartsWith(EMS_IMAGE_ID & EMS_UNIQ_SUFFIX) Then
                        ' Concatenating with String.Empty turns a Nothing attribute into a
                        ' zero-length string, so Length is never read on Nothing.
                        Dim sDesc As String = String.Empty & e.GetAttribute(ALT_TEXT_ATTRIBUTE)
                        Dim sTooltip As String = String.Empty
                        ' The tooltip text is chosen by whether the image has alt text.
                        If sDesc.Length = 0 Then
                            sTooltip = fn.bgN()
                        Else
                            sTooltip = fn.bgM()
                        End If
                        Me.izy.ToolTipText = StringFormatter.Format(sTooltip)
                    End If
                End If
                ' Runs for every non-empty id, even when no element with that id exists in the
                ' browser.
                RefreshFormatControls()
            End If

            ' ready for a new addition now..
            m_sNextTabSelection = String.Empty

        Catch ex As Exception
            AppUtilities.LogError(ex, "Error updating selection controls", "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Win32 LockWindowUpdate: passing a window handle suspends drawing of that window, and passing
    ''' a zero handle releases the lock; only one window can be locked at a time.
    ''' </summary>
    Private Declare Function cew Lib "user32" Alias "LockWindowUpdate" (ByVal hWndLock As IntPtr) As Boolean
End Class
