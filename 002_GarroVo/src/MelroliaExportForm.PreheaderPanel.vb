Imports System.Drawing.Imaging
Imports msplugin.clsMsPlugin
Imports nQuant
Imports Svg

Partial Friend Class MelroliaExportForm
    Implements IMelroliaExportPluginHost
    Implements IEditorHost
    Implements IDocumentHost
    ''' <summary>
    ''' Caption text that AutoSizePreheaderButton measures to size the toggle button.
    ''' </summary>
    Private m_sPreheaderButtonCaption As String = String.Empty
    ''' <summary>
    ''' State of the preheader editor: None when editing is off, otherwise Hidden or Shown, toggled
    ''' by left clicks on the button.
    ''' </summary>
    Private m_ePreheaderView As PreheaderView
    ''' <summary>
    ''' Takes the client width and column count as inputs. LoadTemplateLayouts writes the total grid
    ''' height and the scroll minimum size back into it.
    ''' </summary>
    Private m_tTemplateBackground As TemplateBackgroundInfo
    ''' <summary>
    ''' Snapshot of the title/preheader rows taken just before hiding them, faded during
    ''' AnimatePreheaderPanels. It is freed before each new capture and when the form is disposed.
    ''' </summary>
    Private m_imgTPAnimation As Bitmap
    ''' <summary>
    ''' Four entries. Entry 0 is the header row height, also used as the opacity step in the
    ''' animation; entries 1 to 3 are the shown heights of the collapsible rows.
    ''' </summary>
    Private m_aiTPPanelHeights As Integer()

#Region "Calculate Layout Dimensions"
    ''' <summary>
    ''' Calculates the bounds for the thumbnails
    ''' </summary>
    Private Sub LoadTemplateLayouts()

        ' Besides sizing thumbnails, this rebuilds the shared layout list from the template
        ' library. A failure is logged and can leave the list partly filled.
        Try
            ' Clearing first keeps repeated calls from adding duplicate layouts.
            LayoutRegistry.glb_lstLayouts.Clear()

            'Load layouts from templatelibrary 
            Dim strQuery As String = CStr(AppUtilities.GetSetting(StringTable.GetText("", 62413), StringTable.GetText("", 60669)))
            ' One stored value maps to a fixed filter, and another means no filter (an empty
            ' filter makes DataTable.Select return every row). Any other value is escaped before
            ' being wrapped into a filter expression, so quotes in it cannot break the expression.
            Select Case strQuery
                Case StringTable.GetText("", 58945)
                    strQuery = StringTable.GetText("", 58601)
                Case StringTable.GetText("", 60669)
                    strQuery = String.Empty
                Case Else
                    strQuery = StringTable.GetText("", 60210) & StringFormatter.EscapeFilterValue(strQuery) & StringTable.GetText("", 60837)
            End Select

            ' The list and the grid follow DROP_ORDER ascending.
            For Each drTemp As DataRow In AppUtilities.glb_TemplateLibrary.Tables(0).Select(strQuery, "DROP_ORDER ASC")

                ' The file name comes from a column of the library row plus an extension. Rows
                ' whose file is missing are skipped without notice.
                Dim strFile As String = IO.Path.Combine(AppUtilities.TemplateResourcesPath, drTemp(StringTable.GetText("", 60941)) & StringTable.GetText("", 61701))

                If IO.File.Exists(strFile) Then
                    Using dsTempl As New DataSet
                        dsTempl.ReadXml(strFile)

                        ' Only the first row of the file's first table is read.
                        Dim drLayout As DataRow = dsTempl.Tables(0).Rows(0)

                        LayoutRegistry.glb_lstLayouts.Add(New LayoutRegistry.LayoutTemplate With _
                        {
                            .Description = CStr(drLayout(StringTable.GetText("", 59317))),
                            .ImageData = CType(drLayout(StringTable.GetText("", 58947)), Byte()),
                            .Name = CStr(drLayout(StringTable.GetText("", 63114))),
                            .Guid = CStr(drLayout(StringTable.GetText("", 61411))),
                            .Backcolor = CInt(drLayout(StringTable.GetText("", 62470))),
                            .Sorting = CType(drTemp(StringTable.GetText("", 62567)), Integer),
                            .IsNew = CType(drTemp(StringTable.GetText("", 62297)), Boolean),
                            .Version = GetRegistrationState(CType(drLayout(StringTable.GetText("", 63691)), Byte()))
                        })
                    End Using
                End If
            Next

            '#Set global values
            Dim iThumbsPadding As Int32 = DpiScaler.Scale(20)
            ' The scrollbar check counts every library row, not only the filtered or loaded
            ' layouts. More than 8 rows reserves the scrollbar width plus 2.
            Dim iBackgroundWidth As Integer = m_tTemplateBackground.iInClientWidth
            'if we have more than 8 elements in the listview, we must exclude width of the scrollbar
            If AppUtilities.glb_TemplateLibrary.Tables(0).Rows.Count > 8 Then
                iBackgroundWidth = iBackgroundWidth - DpiScaler.Scale(SystemInformation.VerticalScrollBarWidth + 2)
            End If
            ' Cell width = (width - (columns + 1) × padding) / columns. For example, width 700, 3
            ' columns and padding 20 give (700 - 80) / 3 = 206.67, stored as 207. The cell height
            ' is then 207 × 1.53 = 316.71, stored as 317.
            Dim iThumbWidth As Int32 = (iBackgroundWidth - ((m_tTemplateBackground.iInColNum + 1) * iThumbsPadding)) / m_tTemplateBackground.iInColNum  'width of a layout
            Dim iThumbHeight As Int32 = iThumbWidth * 1.53
            Dim iImgThumbWidth As Int32 = iThumbWidth - DpiScaler.Scale(WM_SETCURSOR)  'size of the image
            '#Calculate real background height
            Dim iColumnCounter As Integer = 1
            Dim iRowTop As Int32 = iThumbsPadding   'calculation of the position
            '#Calculate other values
            For iIndexLoops As Integer = 0 To LayoutRegistry.glb_lstLayouts.Count - 1

                Using imySource As System.Drawing.Image = DpiScaler.ImageFromBytes(LayoutRegistry.glb_lstLayouts(iIndexLoops).ImageData, True)

                    '#Original layout dimensions
                    Dim iImgOriginalWidth As Int32 = 0, iImgOriginalHeight As Int32 = 0
                    ' An unreadable image is treated as 600 by 918 (600 × 1.53). Its cell is still
                    ' placed, but its thumbnail bitmap stays blank.
                    If imySource Is Nothing Then
                        iImgOriginalWidth = 600
                        iImgOriginalHeight = iImgOriginalWidth * 1.53
                    Else
                        iImgOriginalWidth = imySource.Width
                        iImgOriginalHeight = imySource.Height
                    End If

                    '#Set information
                    Dim iImgThumbHeight As Int32 = (iImgOriginalHeight * iImgThumbWidth) / iImgOriginalWidth ''image height resized
                    LayoutRegistry.glb_lstLayouts(iIndexLoops).Thumb = New Bitmap(iImgThumbWidth, iImgThumbHeight)
                    If imySource IsNot Nothing Then
                        Using graDestination As Graphics = Graphics.FromImage(LayoutRegistry.glb_lstLayouts(iIndexLoops).Thumb)
                            graDestination.DrawImage(imySource _
                                                     , New Rectangle(0, 0, iImgThumbWidth, iImgThumbHeight) _
                                                     , New Rectangle(0, 0, iImgOriginalWidth, iImgOriginalHeight) _
                                                        , GraphicsUnit.Pixel)
                        End Using
                    End If
                    ' Column x position: padding + (cell width + padding) × (column - 1). With the
                    ' example values, column 2 starts at 20 + 227 = 247.
                    Dim iLeft As Integer = iThumbsPadding + (iThumbWidth + iThumbsPadding) * (iColumnCounter - 1)
                    LayoutRegistry.glb_lstLayouts(iIndexLoops).RectBounds = New Rectangle(iLeft, iRowTop, iThumbWidth, iThumbHeight)
                    ' The image is centred horizontally within its cell and shares the cell's top.
                    iLeft = LayoutRegistry.glb_lstLayouts(iIndexLoops).RectBounds.Left + (iThumbWidth - iImgThumbWidth) / 2 'real new left value of image
                    iRowTop = LayoutRegistry.glb_lstLayouts(iIndexLoops).RectBounds.Top
                    LayoutRegistry.glb_lstLayouts(iIndexLoops).ThumbBounds = New Rectangle(iLeft, iRowTop, iImgThumbWidth, iImgThumbHeight)

                End Using

                '#Consider increments 
                m_tTemplateBackground.iOutTotHeight = iRowTop + iThumbHeight + iThumbsPadding
                'increments row
                iColumnCounter += 1
                ' After the last column, the next item starts one cell height plus padding lower,
                ' back in column 1.
                If iColumnCounter > m_tTemplateBackground.iInColNum Then
                    iRowTop += iThumbHeight + iThumbsPadding
                    iColumnCounter = 1
                End If

            Next iIndexLoops

            'set scrollbar minimum size
            m_tTemplateBackground.tOutScrollMinSize = New Size(iBackgroundWidth, m_tTemplateBackground.iOutTotHeight)

        Catch ex As Exception

            AppUtilities.LogError(ex, StringTable.GetText("", 63423), "", False)

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Converts the bytes to text and reads the ninth character (index 8) with Val. A 1 gives Basic
    ''' and a 2 gives Pro. Any other character, text of 8 characters or fewer, or an exception gives
    ''' Unset.
    ''' </summary>
    Private Function GetRegistrationState(ByVal abData() As Byte) As AppUtilities.MelroliaRegistrationStateEnum

        Dim eRv As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset

        Try

            Dim strData As String = StringFormatter.BytesToText(abData)
            If strData.Length > 8 Then
                Select Case CInt(Val(strData.Substring(8, 1)))
                    Case 1
                        eRv = AppUtilities.MelroliaRegistrationStateEnum.Basic
                    Case 2
                        eRv = AppUtilities.MelroliaRegistrationStateEnum.Pro
                End Select
            End If


        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 62507), "", False)
        End Try

        Return eRv

    End Function

#Region "Calculate button width"
    ''' <summary>
    ''' Width = measured caption width plus 67 scaled pixels of room beside the text.
    ''' </summary>
    Private Sub AutoSizePreheaderButton()
        Dim vp As System.Drawing.SizeF = AppUtilities.MeasureText(PbPreheaderEditorToggleView.Handle, m_sPreheaderButtonCaption, Me.Font)
        PbPreheaderEditorToggleView.Width = CInt(vp.Width + DpiScaler.Scale(67))
    End Sub
#End Region

#Region "Fields - Timer"
    Private WithEvents PreheaderFieldsTimer As Timer
#End Region

#Region "Preview Icons"

    ''' <summary>
    ''' Can be called again: the old images are disposed before each is re-rendered from resources.
    ''' The Inactive desktop and mobile variants are tinted with InactiveIconColor. PhoneHorizontal
    ''' is the PhoneVertical resource rotated 270 degrees.
    ''' </summary>
    Private Sub LoadPreviewIcons()

        Try

            DisposePreviewIcons()

            'Initialize icons
            With m_tPreheaderPreviewIcons
                .DesktopInactive = AppUtilities.RenderMenuIcon(My.Resources.ihq, RotateFlipType.RotateNoneFlipNone, Nothing, AppUtilities.InactiveIconColor, True, 0.0F)
                .DesktopActive = AppUtilities.RenderMenuIcon(My.Resources.ihq, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                .MobileInactive = AppUtilities.RenderMenuIcon(My.Resources.ihx, RotateFlipType.RotateNoneFlipNone, Nothing, AppUtilities.InactiveIconColor, True, 0.0F)
                .MobileActive = AppUtilities.RenderMenuIcon(My.Resources.ihx, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                .MobileVerticalInactive = AppUtilities.RenderMenuIcon(My.Resources.ihv, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                .MobileVerticalActive = AppUtilities.RenderMenuIcon(My.Resources.ihw, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                .MobileHorizontalInactive = AppUtilities.RenderMenuIcon(My.Resources.iht, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                .MobileHorizontalActive = AppUtilities.RenderMenuIcon(My.Resources.ihu, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                .PhoneVertical = AppUtilities.RenderMenuIcon(My.Resources.ihs, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                .PhoneHorizontal = AppUtilities.RenderMenuIcon(My.Resources.ihs, RotateFlipType.Rotate270FlipNone, Nothing, Nothing, True, 0.0F)
                .StarIcon = AppUtilities.RenderMenuIcon(My.Resources.ihy, RotateFlipType.RotateNoneFlipNone, New Size(WM_PAINT, WM_PAINT), Nothing, True, 0.0F)
                .DesktopChromeLeft = AppUtilities.RenderMenuIcon(My.Resources.iho, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                .DesktopChromeRight = AppUtilities.RenderMenuIcon(My.Resources.ihp, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                .DesktopInboxIcon = AppUtilities.RenderMenuIcon(My.Resources.ihr, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
            End With 'm_tPreheaderPreviewIcons

        Catch ex As Exception

            AppUtilities.LogError(ex, StringTable.GetText("", 62545), "", False)

        End Try

    End Sub

    ''' <summary>
    ''' Frees every image that LoadPreviewIcons creates; an icon added there needs a matching line
    ''' here.
    ''' </summary>
    Private Sub DisposePreviewIcons()

        Try

            With m_tPreheaderPreviewIcons

                AppUtilities.SafeDispose(.DesktopInactive)

                AppUtilities.SafeDispose(.DesktopActive)

                AppUtilities.SafeDispose(.MobileInactive)

                AppUtilities.SafeDispose(.MobileActive)

                AppUtilities.SafeDispose(.MobileVerticalInactive)

                AppUtilities.SafeDispose(.MobileVerticalActive)

                AppUtilities.SafeDispose(.MobileHorizontalInactive)

                AppUtilities.SafeDispose(.MobileHorizontalActive)

                AppUtilities.SafeDispose(.PhoneVertical)

                AppUtilities.SafeDispose(.PhoneHorizontal)

                AppUtilities.SafeDispose(.StarIcon)

                AppUtilities.SafeDispose(.DesktopChromeLeft)

                AppUtilities.SafeDispose(.DesktopChromeRight)

                AppUtilities.SafeDispose(.DesktopInboxIcon)

            End With 'm_tPreheaderPreviewIcons

        Catch ex As Exception

            AppUtilities.LogError(ex, StringTable.GetText("", 61565), "", False)

        End Try

    End Sub

#End Region

#Region "Preheader 'show' button"
    ''' <summary>
    ''' Only the left button acts. Hidden becomes Shown, and any other state (Shown or None) becomes
    ''' Hidden and starts a document update. The rows are then animated to the new state.
    ''' </summary>
    Private Sub HandlePreheaderLeftClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PbPreheaderEditorToggleView.MouseClick

        Select Case e.Button

            Case Windows.Forms.MouseButtons.Left
                Select Case m_ePreheaderView
                    Case PreheaderView.Hidden
                        m_ePreheaderView = PreheaderView.Shown
                    Case Else
                        m_ePreheaderView = PreheaderView.Hidden

                        'Start new update
                        Document.StartUpdate()
                End Select

                '#Collapse and expand the preheader here
                AnimatePreheaderPanels()

        End Select

    End Sub



#End Region

#Region "Collapse and Expand Template Preheader Panel"
    ''' <summary>
    ''' Applies the final layout of the current state without animation. Shown restores the stored
    ''' heights; every other state collapses rows 1 to 3 to zero. ResumeLayout sits in Finally, so
    ''' layout is resumed even after a logged error.
    ''' </summary>
    Private Sub ApplyPreheaderPanelLayout()

        'Special states for the user to activate the preheader
        Try

            TemplatePanelHost.SuspendLayout()

            'state 2 shown
            Select Case m_ePreheaderView
                Case PreheaderView.Shown
                    'expand collapsed sections
                    PbPreheaderEditorToggleView.BackColor = AppUtilities.ActiveButtonColor
                    TemplatePanelHost.RowStyles(1).Height = m_aiTPPanelHeights(1)
                    TemplatePanelHost.RowStyles(2).Height = m_aiTPPanelHeights(2)                     'subject
                    TemplatePanelHost.RowStyles(3).Height = m_aiTPPanelHeights(3)                     'preheader
                    tlpTPFields.Visible = True
                Case Else
                    'collapse the rows of the preheader panel
                    PbPreheaderEditorToggleView.BackColor = AppUtilities.InactiveButtonColor
                    TemplatePanelHost.RowStyles(1).Height = 0
                    TemplatePanelHost.RowStyles(2).Height = 0
                    TemplatePanelHost.RowStyles(3).Height = 0
                    tlpTPFields.Visible = False
            End Select

            'Set controls
            UpdatePreheader(False)

        Catch ex As Exception

            AppUtilities.LogError(ex, StringTable.GetText("", 62379), "", False)

        Finally

            TemplatePanelHost.ResumeLayout()

        End Try

    End Sub


#End Region

#Region "Template Preheader Panel Animation"

    ''' <summary>
    ''' Animates rows 1 to 3 between zero and their stored heights in 8 steps and draws a fading
    ''' snapshot over them. It then sets exact final heights and control visibility and refreshes
    ''' the preheader controls. It blocks the calling thread for the whole animation.
    ''' </summary>
    Private Sub AnimatePreheaderPanels()

        Try

            'Init animation parameters
            Dim iDirection As Integer = 1

            ' When hiding, the current look of rows 1 to 3 is captured before any resizing, giving
            ' the fade something to draw. When showing, any snapshot left from the last hide is
            ' faded in instead.
            Select Case m_ePreheaderView
                Case PreheaderView.Hidden
                    iDirection = -1
                    '#backup here thumb and save in m_imgTPAnimation
                    AppUtilities.SafeDispose(m_imgTPAnimation)
                    Using imgPanelCapture As System.Drawing.Image = AppUtilities.CaptureControl(TemplatePanelHost.Handle)
                        If imgPanelCapture IsNot Nothing Then
                            Dim iCaptureHeaderHeight As Int32 = TemplatePanelHost.RowStyles(0).Height
                            Dim iCaptureTemplateHeight As Int32 = TemplatePanelHost.RowStyles(1).Height + TemplatePanelHost.RowStyles(2).Height + TemplatePanelHost.RowStyles(3).Height
                            ' Captured area: from the host's left margin, starting below header
                            ' row 0, full host width, and as tall as rows 1 to 3 together.
                            Dim rectCaptureSection As New Rectangle(TemplatePanelHost.Margin.Left, iCaptureHeaderHeight, TemplatePanelHost.Width, iCaptureTemplateHeight)
                            m_imgTPAnimation = New Bitmap(rectCaptureSection.Width, rectCaptureSection.Height)
                            Using grfxCapture As Graphics = Graphics.FromImage(m_imgTPAnimation)
                                grfxCapture.DrawImage(imgPanelCapture, New Rectangle(Point.Empty, rectCaptureSection.Size), rectCaptureSection, GraphicsUnit.Pixel)
                            End Using
                        End If
                    End Using
            End Select

            'Hide the fields during the animation
            tlpTPFields.Visible = False
            PreheaderDivider.Visible = False
            TextPanel.Visible = False
            PreviewPanel.Visible = False
            lblTPTitle.Visible = False
            TitleFieldPanel.Visible = False
            PreheaderPanel.Visible = False
            PreheaderFieldPanel.Visible = False

            '#Initialize animation
            Dim iVPasses As Int32 = 4   'Wait per step in ticks
            Dim iAnimationTicks As Int32 = 8    'Total duration of animation in number of ticks
            Dim aiSingleSliceIncrement(4) As Single
            For iIndex As Int32 = 0 To 3
                aiSingleSliceIncrement(iIndex) = m_aiTPPanelHeights(iIndex) / iAnimationTicks
            Next iIndex

            ' Snapshot opacity starts opaque when hiding and transparent when showing. It moves by
            ' the header-row step each time.
            Dim iOpacity As Integer = 255
            If m_ePreheaderView = PreheaderView.Shown Then iOpacity = 0

            '# Perform the animation steps
            For iStep As Integer = 1 To iAnimationTicks    'slice total

                '# Prepare the drawing operations while we perform the animation in a paintsurface
                TemplatePanelHost.SuspendLayout()

                For iCol As Int32 = 0 To 3

                    'resize heights
                    If iCol <> 0 Then
                        ' Each height is rounded to Int32 and clamped to the range 0 to its stored
                        ' height, so rounding cannot overshoot.
                        Dim iheight As Int32 = TemplatePanelHost.RowStyles(iCol).Height + aiSingleSliceIncrement(iCol) * iDirection
                        If iheight > m_aiTPPanelHeights(iCol) Then iheight = m_aiTPPanelHeights(iCol)
                        If iheight < 0 Then iheight = 0
                        TemplatePanelHost.RowStyles(iCol).Height = iheight
                    Else
                        'opacity
                        iOpacity += aiSingleSliceIncrement(iCol) * iDirection
                        If iOpacity > 255 Then iOpacity = 255
                        ' The lower bound of 1 keeps the hiding snapshot faintly drawn instead of
                        ' vanishing before the last step.
                        If iOpacity < 1 Then iOpacity = 1
                    End If

                Next iCol

                ' Now that the next step to draw the next element of the animation has been prepared
                ' perform the drawing operation and time it.
                TemplatePanelHost.ResumeLayout()

                'Create bitmap
                Dim iAltHeaderHeight As Int32 = TemplatePanelHost.RowStyles(0).Height
                ' The section is recomputed from the current heights on each step, so it grows or
                ' shrinks with the rows.
                Dim iAltTemplateHeight As Int32 = TemplatePanelHost.RowStyles(1).Height + TemplatePanelHost.RowStyles(2).Height + TemplatePanelHost.RowStyles(3).Height
                Dim rectScreenSection As New Rectangle(TemplatePanelHost.Margin.Left, iAltHeaderHeight, TemplatePanelHost.Width, iAltTemplateHeight)
                ' The Bitmap constructor throws ArgumentException for a zero width or height,
                ' which happens when the rows are fully collapsed.
                If rectScreenSection.Width > 0 AndAlso _
                    rectScreenSection.Height > 0 Then    ''to avoid invalid parameter exception

                    Using imgNewPreview As New Bitmap(rectScreenSection.Width, rectScreenSection.Height)
                        Using grfxPartialScreen As Graphics = Graphics.FromImage(imgNewPreview)
                            'Clear the background
                            grfxPartialScreen.Clear(TemplatePanelHost.BackColor)
                            If Not m_imgTPAnimation Is Nothing Then

                                'Draw last image
                                Using attrOpacity As New ImageAttributes
                                    Dim coColorMatrix As New ColorMatrix
                                    coColorMatrix.Matrix33 = iOpacity / 255
                                    attrOpacity.SetColorMatrix(coColorMatrix)
                                    Dim rectImageArea As New Rectangle(Point.Empty, m_imgTPAnimation.Size)
                                    grfxPartialScreen.DrawImage(m_imgTPAnimation, rectImageArea, rectImageArea.Left, rectImageArea.Top, rectImageArea.Width, rectImageArea.Height, GraphicsUnit.Pixel, attrOpacity)
                                End Using

                            End If
                        End Using

                        ' Drawn straight onto the host window, outside its Paint event.
                        Using grfxPreviewPanel As Graphics = Graphics.FromHwnd(TemplatePanelHost.Handle)
                            grfxPreviewPanel.DrawImage(imgNewPreview, rectScreenSection, New Rectangle(Point.Empty, rectScreenSection.Size), GraphicsUnit.Pixel)
                        End Using
                    End Using

                End If

                '# Wait before the next step
                Dim iNextEventTick As UInt64 = Convert.ToUInt64(AppUtilities.GetTickCount() + iVPasses)


                ' Spins without pumping messages until the tick count passes the target.
                Do While AppUtilities.GetTickCount() < iNextEventTick
                Loop

            Next iStep

            '#Final status

            '-Rows visibility
            TemplatePanelHost.SuspendLayout()
            ' Final heights are set exactly, removing any rounding left from the steps.
            If m_ePreheaderView = PreheaderView.Shown Then
                'state 2 shown
                TemplatePanelHost.RowStyles(1).Height = m_aiTPPanelHeights(1)
                TemplatePanelHost.RowStyles(2).Height = m_aiTPPanelHeights(2)                     'subject
                TemplatePanelHost.RowStyles(3).Height = m_aiTPPanelHeights(3)                     'preheader
            Else
                'state 1 hidden
                TemplatePanelHost.RowStyles(1).Height = 0
                TemplatePanelHost.RowStyles(2).Height = 0                     'subject
                TemplatePanelHost.RowStyles(3).Height = 0                     'preheader
            End If
            TemplatePanelHost.ResumeLayout()

            'TextBox controls                                              
            If m_ePreheaderView = PreheaderView.Shown Then
                'state 2 shown
                PbPreheaderEditorToggleView.BackColor = AppUtilities.ActiveButtonColor
                ' When hidden, the fields stay as they were left at the start of the animation.
                tlpTPFields.Visible = True
                PreheaderDivider.Visible = True
            Else
                PbPreheaderEditorToggleView.BackColor = AppUtilities.InactiveButtonColor
            End If

            'Set controls
            UpdatePreheader(False)

        Catch ex As Exception

            AppUtilities.LogError(ex, StringTable.GetText("", 62940), "", False)

        End Try

    End Sub

    ''' <summary>
    ''' Runs on form disposal and frees both images kept for the panel and preview animations.
    ''' </summary>
    Private Sub DisposeAnimationImages(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed

        'Dispose all images used in the painting process
        AppUtilities.SafeDispose(m_imgTPAnimation)
        AppUtilities.SafeDispose(m_imgTPLastImage)
    End Sub

#End Region

    ''' <summary>
    ''' Readies the title/preheader rows of the template panel. Keeps in m_aiTPPanelHeights the height
    ''' each row has when shown (the header row's own, then the preferred height of the control in
    ''' rows 1 to 3) for ApplyPreheaderPanelLayout and the show/hide animation; with bEnabled the
    ''' rows start hidden and PbPreheaderEditorToggleView shows, else the preheader view is off (None).
    ''' </summary>
    Private Sub SetupTemplateEditing(ByVal bEnabled As Boolean)
        m_aiTPPanelHeights = New Integer(3) {}
        m_aiTPPanelHeights(0) = CInt(TemplatePanelHost.RowStyles(0).Height)
        For iRow As Integer = 1 To 3
            Dim oRowControl As Control = TemplatePanelHost.GetControlFromPosition(0, iRow)
            If oRowControl IsNot Nothing Then
                ' The preferred height is measured against the host's width, plus the control's
                ' vertical margins. A row with no control in column 0 keeps a stored height of 0.
                m_aiTPPanelHeights(iRow) = oRowControl.GetPreferredSize(New Size(TemplatePanelHost.Width, 0)).Height + oRowControl.Margin.Vertical
            End If
        Next
        ' Disabling forces None. Enabling turns None into Hidden but keeps an existing Hidden or
        ' Shown view unchanged.
        If Not bEnabled Then
            m_ePreheaderView = PreheaderView.None
        ElseIf m_ePreheaderView = PreheaderView.None Then
            m_ePreheaderView = PreheaderView.Hidden
        End If
        PbPreheaderEditorToggleView.Visible = bEnabled
    End Sub

End Class
