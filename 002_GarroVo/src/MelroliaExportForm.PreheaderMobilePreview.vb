Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Copy of the most recently built preview, used as the outgoing frame of the next cross-fade.
    ''' It is replaced, with the old copy disposed, only after a fresh build, and it is also freed
    ''' when the form is disposed.
    ''' </summary>
    Private m_imgTPLastImage As Image
    ''' <summary>
    ''' Reference moment for the time and date column of the three sample inbox rows.
    ''' </summary>
    Private m_dtPreheaderDateTime As DateTime
    ''' <summary>
    ''' Where the last fresh preview was drawn on PreviewPanel. Point.Empty means there is no
    ''' earlier frame, which makes TransitionPreheaderImage skip the fade.
    ''' </summary>
    Private m_tPtPreheaderLastLocation As Point

#Region " Timer Calls "
    Private WithEvents IconTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' One-shot handler. Disabling the timer first means each time it is enabled yields a single
    ''' UpdateButtonImages call. Errors are logged and not rethrown.
    ''' </summary>
    Private Sub OnIconTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles IconTimer.Tick
        Try
            IconTimer.Enabled = False
            UpdateButtonImages()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60552), "", False)
        End Try
    End Sub

#End Region

#Region " GDI render "
    ''' <summary>
    ''' Paints the phone mock-up into the panel's Graphics. The mock-up is built once into
    ''' m_imgPreheader and reused while that field holds an image, so new subject or preheader text
    ''' appears only after the field is cleared. After a fresh build, the method offers
    ''' TransitionPreheaderImage a cross-fade and then draws the cached image as the settled frame.
    ''' </summary>
    Private Sub DrawPreheaderPreview2(ByVal e As Graphics)
        Dim imgToolbar As Image = Nothing
        Dim rcImageBounds As Rectangle = Rectangle.Empty

        ' The horizontal case swaps X/Y and width/height of the vertical screen area, because
        ' PhoneHorizontal is the PhoneVertical resource rotated 270 degrees in LoadPreviewIcons.
        Select Case m_ePreheaderPreviewMobile
            Case MobileOrientation.Vertical
                imgToolbar = m_tPreheaderPreviewIcons.PhoneVertical
                rcImageBounds = New Rectangle(DpiScaler.Scale(15), DpiScaler.Scale(47), DpiScaler.Scale(242), DpiScaler.Scale(428))                      ' Tall
            Case Else
                imgToolbar = m_tPreheaderPreviewIcons.PhoneHorizontal
                rcImageBounds = New Rectangle(DpiScaler.Scale(47), DpiScaler.Scale(15), DpiScaler.Scale(428), DpiScaler.Scale(242))
        End Select

        ' The payload rect to draw the prev control
        Dim rcPlHd As New Rectangle
        ' Centres the frame horizontally when it fits. For example, a panel 500 wide and a frame
        ' 300 wide give X = (500 - 300) / 2 = 100. A frame wider than the panel is pinned to X = 0
        ' and its right side is clipped.
        If imgToolbar.Width <= PreviewPanel.ClientRectangle.Width Then
            rcPlHd = New Rectangle((PreviewPanel.ClientRectangle.Width - (imgToolbar.Width)) / 2, DpiScaler.Scale(14), imgToolbar.Width, imgToolbar.Height)
        Else
            rcPlHd = New Rectangle(0, DpiScaler.Scale(14), imgToolbar.Width, imgToolbar.Height)
        End If

        ' Stays Nothing when the cached image is reused, so no fade runs and m_imgTPLastImage is
        ' kept.
        Dim imgTPTransitionBuffer As Bitmap = Nothing

        If m_imgPreheader Is Nothing Then
            m_imgPreheader = New Bitmap(rcPlHd.Width, rcPlHd.Height)
            Using gCanvas As Graphics = Graphics.FromImage(m_imgPreheader)
                ' The frame is drawn at the bitmap origin, so rcImageBounds is in bitmap
                ' coordinates, not panel coordinates. The white fill then becomes the phone's
                ' screen.
                gCanvas.DrawImageUnscaled(imgToolbar, Point.Empty)
                gCanvas.SmoothingMode = SmoothingMode.None
                gCanvas.FillRectangle(Brushes.White, rcImageBounds)
                gCanvas.SmoothingMode = SmoothingMode.AntiAlias

                Dim nExtraPad As Integer = DpiScaler.Scale(3)

                ' Layout at 100% scale: a 38-high header band, then three 60-high rows starting
                ' 38, 98 and 158 below the screen top (38 + 60 = 98, 98 + 60 = 158). All are inset
                ' 3 on each side.
                Dim rcFirstLine As New Rectangle(rcImageBounds.Left + nExtraPad, rcImageBounds.Top + nExtraPad, rcImageBounds.Width - (nExtraPad * 2), DpiScaler.Scale(38))
                Dim rcEmailItems As Rectangle() = New Rectangle() {New Rectangle(rcImageBounds.Left + nExtraPad, rcImageBounds.Top + DpiScaler.Scale(38), rcImageBounds.Width - (nExtraPad * 2), DpiScaler.Scale(60)),
                                                                    New Rectangle(rcImageBounds.Left + nExtraPad, rcImageBounds.Top + DpiScaler.Scale(98), rcImageBounds.Width - (nExtraPad * 2), DpiScaler.Scale(60)),
                                                                     New Rectangle(rcImageBounds.Left + nExtraPad, rcImageBounds.Top + DpiScaler.Scale(158), rcImageBounds.Width - (nExtraPad * 2), DpiScaler.Scale(60))}

                ' Draw background of first line
                Using br As New SolidBrush(Color.FromArgb(255, 242, 242, 242))
                    gCanvas.FillRectangle(br, rcFirstLine)
                End Using

                ' Draw first line separator lines
                Using pnDarkLine As New Pen(Color.FromArgb(255, 192, 192, 192)),
                      pnLightLine As New Pen(Color.FromArgb(255, 223, 223, 223))
                    ' A separator is drawn on the top edge of each row. The darker pen is used
                    ' only under the header band; the lighter pen divides the rows.
                    For i As Integer = 0 To rcEmailItems.Length - 1
                        Dim ptFrom As Point = New Point(rcEmailItems(i).Left, rcEmailItems(i).Top)
                        Dim ptTo As Point = New Point(rcEmailItems(i).Right, rcEmailItems(i).Top)
                        Dim penUse As Pen = pnDarkLine
                        If i <> 0 Then penUse = pnLightLine
                        gCanvas.DrawLine(penUse, ptFrom, ptTo)
                    Next
                End Using

                ' Paint the first line
                Using sfLeft As StringFormat = StringFormat.GenericTypographic
                    ' All three fonts come from the form's Font. The bold and second regular fonts
                    ' are one point smaller, for the row text.
                    Using fntBase As New Font(Font.FontFamily.Name, Font.Size),
                          fntBold As New Font(Font.FontFamily.Name, Font.Size - 1.0F, FontStyle.Bold),
                          fntBase1 As New Font(Font.FontFamily.Name, Font.Size - 1.0F)
                        gCanvas.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

                        ' Keeps the header texts 4 scaled pixels away from the band's left and
                        ' right edges.
                        rcFirstLine.Inflate(-DpiScaler.Scale(4), 0)

                        ' Paint actions title centered
                        sfLeft.FormatFlags = sfLeft.FormatFlags Or StringFormatFlags.NoWrap
                        sfLeft.LineAlignment = StringAlignment.Center
                        sfLeft.Alignment = StringAlignment.Near

                        ' The three header texts share one rectangle and differ only in Alignment
                        ' (Near, Center, then Far). This places them at the left, middle and right
                        ' of the band, and NoWrap keeps each on one line.
                        gCanvas.DrawString(StringTable.GetString("", 59141) + StringFormatter.Format(StringTable.GetString("", 57921)), fntBase, Brushes.DodgerBlue, rcFirstLine, sfLeft)

                        sfLeft.Alignment = StringAlignment.Center
                        gCanvas.DrawString(StringFormatter.Format(StringTable.GetString("", 61366)), fntBase, Brushes.DimGray, rcFirstLine, sfLeft)

                        sfLeft.Alignment = StringAlignment.Far
                        gCanvas.DrawString(StringFormatter.Format(StringTable.GetString("", 60429)), fntBase, Brushes.DodgerBlue, rcFirstLine, sfLeft)

                        ' These arrays are indexed by row. Row 0 takes the application title as
                        ' subject and has empty From and To, because its body comes from the HTML
                        ' image drawn below.
                        Dim asSubject As String() = {My.Application.Info.Title, StringTable.GetString("", 63692), StringTable.GetString("", 59145)}
                        Dim asFrom As String() = {String.Empty, StringFormatter.Format(StringTable.GetString("", 59981)), StringFormatter.Format(StringTable.GetString("", 62208))}
                        Dim asTo As String() = {String.Empty, StringFormatter.Format(StringTable.GetString("", 59931)), StringFormatter.Format(StringTable.GetString("", 60286))}
                        ' Row 0 shows the reference time of day. Rows 1 and 2 show the dates one
                        ' and two days earlier.
                        Dim asTime As String() = {m_dtPreheaderDateTime.ToString(My.Application.Culture.DateTimeFormat.ShortTimePattern),
                                                  m_dtPreheaderDateTime.AddDays(-1).Date.ToString(My.Application.Culture.DateTimeFormat.ShortDatePattern),
                                                  m_dtPreheaderDateTime.AddDays(-2).Date.ToString(My.Application.Culture.DateTimeFormat.ShortDatePattern)}

                        ' If the reference moment is not on today's date, row 0 shows its date
                        ' instead of a time. For example, 09:15 today stays "09:15", while any
                        ' time yesterday becomes yesterday's short date.
                        If m_dtPreheaderDateTime.Date <> Now.Date Then
                            asTime(0) = m_dtPreheaderDateTime.Date.ToString(My.Application.Culture.DateTimeFormat.ShortDatePattern)
                        End If

                        ' Paint the sender icon - SENDER IMAGE
                        Dim rcSenderIcon As Rectangle = rcEmailItems(0)
                        rcSenderIcon.Inflate(0, -DpiScaler.Scale(8))
                        rcSenderIcon.X += DpiScaler.Scale(22)
                        rcSenderIcon.Width -= DpiScaler.Scale(34)

                        ' The render returns Nothing when the fields are unavailable or rendering
                        ' fails; the row then gets no body image. The image sits 14 lower, below
                        ' the subject line.
                        Using imgSenderIcon As Bitmap = RenderPreheaderBitmap(rcSenderIcon.Size)
                            If imgSenderIcon IsNot Nothing Then
                                Dim nLocY As Integer = rcSenderIcon.Top + DpiScaler.Scale(14)
                                gCanvas.DrawImageUnscaled(imgSenderIcon, New Point(rcSenderIcon.Left, nLocY))
                            End If
                        End Using

                        sfLeft.Alignment = StringAlignment.Near
                        sfLeft.FormatFlags = sfLeft.FormatFlags Or StringFormatFlags.NoWrap Or StringFormatFlags.NoWrap
                        ' EllipsisCharacter trims over-long row text with "…" instead of cutting
                        ' it mid-glyph. Combined with NoWrap, each text stays on a single line.
                        sfLeft.Trimming = StringTrimming.EllipsisCharacter

                        ' Only row 0 is flagged as the first line, which gives it the blue dot and
                        ' black subject.
                        For iEmail As Integer = 0 To 2
                            DrawPreheaderRow(gCanvas, rcEmailItems(iEmail), fntBold, fntBase1, sfLeft, asSubject(iEmail), asFrom(iEmail), asTo(iEmail), asTime(iEmail), iEmail = 0)
                        Next


                    End Using
                End Using
            End Using

            ' The copy becomes the incoming frame of the fade and, afterwards, the next
            ' m_imgTPLastImage. m_imgPreheader itself stays as the cache.
            imgTPTransitionBuffer = DpiScaler.CopyImage(m_imgPreheader)

        End If


        ' Try to paint some cool transition, if any
        TransitionPreheaderImage(imgTPTransitionBuffer, rcPlHd)

        e.Clear(PreviewPanel.BackColor)
        e.DrawImageUnscaled(m_imgPreheader, rcPlHd.Location)

        ' Only a fresh build moves the old/new pair forward. When the cache was reused, the
        ' previous frame and location stay for a later fade.
        If imgTPTransitionBuffer IsNot Nothing Then
            AppUtilities.SafeDispose(m_imgTPLastImage)
            m_imgTPLastImage = imgTPTransitionBuffer
            m_tPtPreheaderLastLocation = rcPlHd.Location
        End If
    End Sub

    ''' <summary>
    ''' Reads the subject and preheader inputs from FieldsBrowser and the body text from
    ''' MainBrowser. It fills their values into an HTML template resource chosen by preview mode,
    ''' then renders it via Document.RenderHtmlToImage at the requested size. It returns Nothing
    ''' when Document or either input element is missing, or after a logged exception.
    ''' </summary>
    Private Function RenderPreheaderBitmap(ByVal szImage As Size) As Bitmap
        Dim imgResult As Image = Nothing

        Try
            ' Exit Try jumps straight to the Return, leaving imgResult as Nothing.
            If Document Is Nothing Then Exit Try

            Dim sHtml As String = String.Empty
            If m_ePreheaderPreviewMode = PreviewMode.Desktop Then
                sHtml = My.Resources.ilc
            Else
                sHtml = My.Resources.ild
            End If

            Dim elemInput As HtmlElement = FieldsBrowser.Document.GetElementById(StringTable.GetString("", 60640))
            If elemInput Is Nothing Then Exit Try

            Dim inputElement As mshtml.IHTMLInputElement = TryCast(elemInput.DomElement, mshtml.IHTMLInputElement)
            ' Concatenating with String.Empty turns a Nothing value into "" before normalizing. An
            ' empty subject is replaced by placeholder text from the string table.
            Dim sSubject As String = StringFormatter.NormalizeText(String.Empty & inputElement.value)
            If sSubject = String.Empty Then
                sSubject = StringFormatter.Format(StringTable.GetString("", 60680))
            End If

            elemInput = FieldsBrowser.Document.GetElementById(StringTable.GetString("", 61887))
            If elemInput Is Nothing Then Exit Try

            inputElement = TryCast(elemInput.DomElement, mshtml.IHTMLInputElement)
            Dim sPreheader As String = StringFormatter.NormalizeText(String.Empty & inputElement.value)
            ' The page body text is trimmed, gets one substring replaced and another removed, and
            ' is capped at its first 255 characters.
            Dim sBodyText As String = MainBrowser.Document.Body.InnerText.Trim().Replace(StringTable.GetString("", 61232), StringTable.GetString("", 62573)).Replace(StringTable.GetString("", 61104), String.Empty)
            If sBodyText.Length > 255 Then
                sBodyText = sBodyText.Substring(0, 255)
            End If

            Dim nFontSize As Integer

            ' With both preheader and body present, they are joined with a separator. With only
            ' body text, the body becomes the preheader. With only a preheader, or with neither,
            ' the value is left unchanged.
            Select Case True
                Case sPreheader <> String.Empty AndAlso sBodyText <> String.Empty
                    sPreheader = sPreheader & StringTable.GetString("", 62573) & sBodyText
                Case sPreheader = String.Empty AndAlso sBodyText <> String.Empty
                    sPreheader = sBodyText
            End Select

            If m_ePreheaderPreviewMode = PreviewMode.Desktop AndAlso sPreheader <> String.Empty AndAlso sSubject <> String.Empty Then
                sPreheader = StringTable.GetString("", 59433) & sPreheader
            End If

            ' Width and font size are substituted before the user's subject and preheader text is
            ' inserted. Placeholder-like text typed by the user is therefore not itself replaced
            ' by those two values.
            sHtml = sHtml.Replace(StringTable.GetString("", 62210), CStr(szImage.Width))

            ' CInt rounds to the nearest whole size. For example, 9.75 becomes 10, and Mobile mode
            ' lowers it to 9.
            nFontSize = CInt(Font.Size)
            If m_ePreheaderPreviewMode = PreviewMode.Mobile Then
                nFontSize -= 1
            End If

            sHtml = sHtml.Replace(StringTable.GetString("", 59288), CStr(nFontSize))
            sHtml = sHtml.Replace(StringTable.GetString("", 61831), sSubject)
            sHtml = sHtml.Replace(StringTable.GetString("", 58329), sPreheader)

            imgResult = Document.RenderHtmlToImage(sHtml, szImage, Color.White)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59349), "", False)
        End Try

        Return imgResult
    End Function

    ''' <summary>
    ''' Draws one inbox row: a dot, the subject at top left, the date at top right, From centred
    ''' vertically, and To at the bottom. rcItem is a copy, so its insets stay local. The shared
    ''' StringFormat is changed, though, and is left with Near alignment and Far line alignment.
    ''' </summary>
    Private Sub DrawPreheaderRow(ByVal e As Graphics, ByVal rcItem As Rectangle, ByVal bfBold As Font, ByVal bf As Font, ByVal sf As StringFormat, ByVal Subject As String, ByVal From As String, ByVal [To] As String, ByVal [Date] As String, ByVal bFirstLine As Boolean)
        ' The dot sits 7 scaled pixels in from the row's left edge.
        Dim rcIcon As New Rectangle(rcItem.Left + DpiScaler.Scale(7), rcItem.Top + DpiScaler.Scale(DESIGN_MENU_BORDER), DpiScaler.Scale(DESIGN_MENU_BORDER), DpiScaler.Scale(DESIGN_MENU_BORDER))
        Dim brEnvelope As SolidBrush = Brushes.LightGray
        If bFirstLine Then
            brEnvelope = Brushes.DodgerBlue
        End If

        e.FillEllipse(brEnvelope, rcIcon)

        Dim brTextColor As SolidBrush = Brushes.DimGray
        If bFirstLine Then brTextColor = Brushes.Black

        ' Text area: 8 off top and bottom, 22 in from the left past the dot, 34 narrower overall.
        rcItem.Inflate(0, -DpiScaler.Scale(8))
        rcItem.X += DpiScaler.Scale(22)
        rcItem.Width -= DpiScaler.Scale(34)

        sf.LineAlignment = StringAlignment.Near
        sf.Alignment = StringAlignment.Near

        ' The subject is drawn 58 narrower to leave room for the date. The width is restored
        ' before the date, so the date right-aligns to the full text area. At 100% scale a
        ' 236-wide row gives 202 for the date and 144 for the subject.
        rcItem.Width -= DpiScaler.Scale(58)

        If Subject.Length <> 0 Then
            e.DrawString(Subject, bfBold, brTextColor, rcItem, sf)
        End If

        sf.Alignment = StringAlignment.Far
        rcItem.Width += DpiScaler.Scale(58)


        If [Date].Length <> 0 Then
            e.DrawString([Date], bf, Brushes.DimGray, rcItem, sf)
        End If

        ' From is centred vertically in the text area, between the subject/date line at the top
        ' and To at the bottom.
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Near


        Dim brTextDateGrey As SolidBrush = Brushes.DimGray
        If bFirstLine Then
            brEnvelope = Brushes.Black
        End If

        If From.Length <> 0 Then
            e.DrawString(From, bfBold, Brushes.DimGray, rcItem, sf)
        End If

        sf.LineAlignment = StringAlignment.Far


        sf.Alignment = StringAlignment.Near

        If [To].Length <> 0 Then
            e.DrawString([To], bfBold, Brushes.DarkGray, rcItem, sf)
        End If
    End Sub

#End Region

#Region " Screen transitions "
    ''' <summary>
    ''' Cross-fades the previous frame at its old location into the new frame at the current one.
    ''' Each step is drawn straight onto PreviewPanel's window, with a busy-wait between steps on
    ''' the calling thread. It returns True only when the animation completed. The transition flag
    ''' is reset to None on every exit, so each fade must be requested again.
    ''' </summary>
    Private Function TransitionPreheaderImage(ByVal imgTPTransitionImageBuffer As Image, ByVal rcPlHd As Rectangle) As Boolean
        Dim bDone As Boolean = False

        Try
            ' The fade needs all of the following: a requested transition, an earlier frame and
            ' its location, an incoming frame, and a panel at least 100 scaled pixels wide.
            ' Otherwise nothing is drawn and False is returned.
            If m_ePreheaderMobileTransition = MobileTransition.None Then Exit Try
            If m_tPtPreheaderLastLocation.IsEmpty Then Exit Try
            If m_imgTPLastImage Is Nothing Then Exit Try
            If imgTPTransitionImageBuffer Is Nothing Then Exit Try
            If PreviewPanel.Width < DpiScaler.Scale(100) Then Exit Try

            ' Same location, we can do a transition
            Dim rcTPRectLast As Rectangle = New Rectangle(m_tPtPreheaderLastLocation, m_imgTPLastImage.Size)

            Dim nMsToAnimate As Integer = 6
            Dim nMsToSleep As Integer = WM_SETCURSOR

            ' Old opacity falls and new opacity rises by the same amount per step, each clamped to
            ' 0..255. The step count is (starting old opacity + 1) divided by that amount, rounded
            ' by CInt.
            Dim nOpacityOld As Integer = 256
            Dim nOpacityNew As Integer = 0

            Dim nSleepingTimeMs As Integer = CInt((nOpacityOld + 1) / nMsToSleep)

            ' Animate
            For nStep As Integer = 1 To nSleepingTimeMs

                ' Each step is composed in a panel-sized bitmap and copied in one draw, so the two
                ' half-transparent layers never show separately.
                Using imgBuffer As New Bitmap(PreviewPanel.ClientRectangle.Width, PreviewPanel.ClientRectangle.Height)
                    Using gFade As Graphics = Graphics.FromImage(imgBuffer)
                        gFade.Clear(PreviewPanel.BackColor)

                        nOpacityOld -= nMsToSleep
                        If nOpacityOld < 0 Then nOpacityOld = 0
                        nOpacityNew += nMsToSleep
                        If nOpacityNew > 255 Then nOpacityNew = 255

                        ' Set old opacity
                        Using imgaAttr As New ImageAttributes()
                            Dim clrmx As New ColorMatrix

                            ' With an otherwise identity ColorMatrix, Matrix33 scales alpha only:
                            ' 1 draws fully opaque and 0 invisible.
                            clrmx.Matrix33 = (nOpacityOld / 255)
                            imgaAttr.SetColorMatrix(clrmx)
                            gFade.DrawImage(m_imgTPLastImage, rcTPRectLast, 0, 0, m_imgTPLastImage.Width, m_imgTPLastImage.Height, GraphicsUnit.Pixel, imgaAttr)

                            ' Set new opacity
                            clrmx.Matrix33 = (nOpacityNew / 255)
                            imgaAttr.SetColorMatrix(clrmx)
                            gFade.DrawImage(imgTPTransitionImageBuffer, rcPlHd, 0, 0, imgTPTransitionImageBuffer.Width, imgTPTransitionImageBuffer.Height, GraphicsUnit.Pixel, imgaAttr)
                        End Using

                        ' Holds each step on screen for at least 6 ticks by spinning, without
                        ' pumping messages.
                        Dim ulAnimStartTime As UInt64 = AppUtilities.GetTickCount() + nMsToAnimate

                        Do
                        Loop While AppUtilities.GetTickCount() < ulAnimStartTime
                    End Using

                    ' Drawing through the window handle bypasses the Paint event. The caller's
                    ' final DrawImageUnscaled overwrites the last step.
                    Using gPaint As Graphics = Graphics.FromHwnd(PreviewPanel.Handle)
                        gPaint.DrawImageUnscaled(imgBuffer, Point.Empty)
                    End Using
                End Using

            Next

            bDone = True

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59549), "", False)
        End Try

        m_ePreheaderMobileTransition = MobileTransition.None
        Return bDone
    End Function

#End Region


End Class
