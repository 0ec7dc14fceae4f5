Partial Friend Class MelroliaExportForm
    ''' <summary>
    ''' Cached bitmap of the desktop inbox mockup; DrawPreheaderPreview builds it only while this
    ''' field is Nothing and reuses it on later paints, and DisposePreheaderImage releases it so the
    ''' next paint draws it again from current data.
    ''' </summary>
    Private m_imgPreheader As Bitmap

  ''' <summary>
  ''' Sets both switch icons and caption colours from m_ePreheaderPreviewMode and
  ''' m_ePreheaderPreviewMobile, then calls RefreshPreheaderView so the preview panel repaints in
  ''' the new mode; in mobile mode m_eGroupIsVertical picks the active or inactive variant of the
  ''' orientation icon, and every caller in this document passes True.
  ''' </summary>
  Private Sub UpdatePreviewLabels(ByVal m_eGroupIsVertical As Boolean)
    Try
      With Me
        Select Case .m_ePreheaderPreviewMode
          Case PreviewMode.Desktop
            ' Desktop mode highlights the desktop switch and shows the generic inactive mobile
            ' icon, with no orientation.
            .PbPreheaderDesktopPreview.Image = .m_tPreheaderPreviewIcons.DesktopActive
            .PbPreheaderMobilePreview.Image = .m_tPreheaderPreviewIcons.MobileInactive
            .PbPreheaderDesktopPreview.ForeColor = Color.White
            .PbPreheaderMobilePreview.ForeColor = AppUtilities.InactiveSwitchTextColor
          ' Any mode other than Desktop is handled as mobile: the desktop switch is dimmed and the
          ' mobile switch gets white text and an icon for the current orientation.
          Case Else
            .PbPreheaderDesktopPreview.Image = .m_tPreheaderPreviewIcons.DesktopInactive
            .PbPreheaderDesktopPreview.ForeColor = AppUtilities.InactiveSwitchTextColor
            .PbPreheaderMobilePreview.ForeColor = Color.White
            Select Case .m_ePreheaderPreviewMobile
              Case MobileOrientation.Horizontal
                If m_eGroupIsVertical = True Then
                  .PbPreheaderMobilePreview.Image = .m_tPreheaderPreviewIcons.MobileHorizontalActive
                Else
                  .PbPreheaderMobilePreview.Image = .m_tPreheaderPreviewIcons.MobileHorizontalInactive
                End If

              ' Any orientation other than Horizontal falls back to the vertical icons.
              Case Else
                If m_eGroupIsVertical = True Then
                  .PbPreheaderMobilePreview.Image = .m_tPreheaderPreviewIcons.MobileVerticalActive
                Else
                  .PbPreheaderMobilePreview.Image = .m_tPreheaderPreviewIcons.MobileVerticalInactive
                End If

            End Select
        End Select
      End With
      ' Repaint after the switches change so the panel shows the mode they now display.
      RefreshPreheaderView()
    Catch ex As Exception
      ' Errors are logged and not rethrown, so a failure here can leave the switches only partly
      ' updated.
      AppUtilities.LogError(ex, StringTable.htk("", 59192), "", False)
    End Try
  End Sub

  ''' <summary>
  ''' Drops the cached mockup and the animation frame so that nothing drawn from the old state is
  ''' reused, then forces a synchronous repaint of the preview panel.
  ''' </summary>
  Private Sub RefreshPreheaderView()
    Try
      DisposePreheaderImage()
      With Me
        AppUtilities.SafeDispose(.m_imgTPAnimation)
      End With
      ' With the view set to None the caches are still released, but no repaint is asked for;
      ' OnPreheaderPaint would draw nothing in this state anyway.
      If Me.m_ePreheaderView = PreheaderView.None Then
        Return
      End If
      Me.PreviewPanel.Refresh()
    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.htk("", 57814), "", False)
    End Try
  End Sub

  ''' <summary>
  ''' Chooses the renderer by preview mode: Desktop goes to DrawPreheaderPreview, and every other
  ''' mode goes to DrawPreheaderPreview2.
  ''' </summary>
  Private Sub OnPreheaderPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PreviewPanel.Paint
    Try
      If Me.m_ePreheaderView = PreheaderView.None Then
        Return
      End If
      If Me.m_ePreheaderPreviewMode = PreviewMode.Desktop Then
        DrawPreheaderPreview(e.Graphics)
      Else
        DrawPreheaderPreview2(e.Graphics)
      End If
    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.htk("", 59254), "", False)
    End Try
  End Sub

  ''' <summary>
  ''' The cached mockup's width is taken from the panel width, so a resize has to discard it before
  ''' repainting.
  ''' </summary>
  Private Sub OnPreheaderLayoutChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PreviewPanel.SizeChanged
    DisposePreheaderImage()
    Me.PreviewPanel.Refresh()
  End Sub

  ''' <summary>
  ''' Releases the cached desktop mockup through AppUtilities.SafeDispose; callers follow this with
  ''' a panel refresh so the mockup is drawn again.
  ''' </summary>
  Private Sub DisposePreheaderImage()
    Try
      With Me
        AppUtilities.SafeDispose(.m_imgPreheader)
      End With
    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.htk("", 57873), "", False)
    End Try
  End Sub

  ''' <summary>
  ''' Draws a mock desktop mail inbox: a grey window bar with chrome corners, a white toolbar with
  ''' an inbox icon and heading, then a header row and three message rows with name, subject and
  ''' date columns. The full mockup is only rendered into m_imgPreheader when that cache is empty;
  ''' that fresh render is also scaled through DpiScaler.ScaleImage, handed to
  ''' TransitionPreheaderImage and kept as m_imgTPLastImage, while paints that reuse the cache pass
  ''' Nothing instead.
  ''' </summary>
  Private Sub DrawPreheaderPreview(ByVal canvas As Graphics)
    Dim initialWidth As Integer
    Dim previewWidth As Integer
    Dim previewArea As Rectangle
    Dim tpImage As Bitmap
    Dim innerSpacing As Integer
    Dim listTop As Integer
    Dim listLineTops As Integer()
    Dim imageSize As Size
    Dim imageLocation As Point
    Dim frameRect As Rectangle
    Dim nameParts As String()
    Dim layoutRect As Rectangle
    Dim notePart As String()
    Dim partsList As String()
    Dim zoneRect As Rectangle
    Dim layoutFont As Font
    Dim iconTop As Integer
    Dim datePartIndex As Integer
    Dim partDate As String
    ' Leaves a 64-pixel scaled margin; if the panel is narrower than that, the method returns
    ' without clearing or drawing anything.
    initialWidth = PreviewPanel.ClientRectangle.Width - DpiScaler.Scale(64)
    previewWidth = initialWidth
    If previewWidth < 1 Then
      Exit Sub
    End If
    ' Enforces a minimum width of 580 scaled pixels: with a scale that returns its argument
    ' unchanged, a 400-wide panel gives 336, which is raised to 580, so the mockup runs past the
    ' panel instead of squeezing its columns.
    initialWidth = DpiScaler.Scale(580)
    If previewWidth < initialWidth Then
      previewWidth = initialWidth
    End If
    previewArea = New Rectangle(0, DpiScaler.Scale(14), previewWidth, DpiScaler.Scale(224))
    tpImage = Nothing
    If Me.m_imgPreheader Is Nothing Then
      Dim contentRect As Rectangle
      Dim gapUnderContent As Integer
      Dim gapOnSides As Integer
      Dim contentWidth As Integer
      Me.m_imgPreheader = New Bitmap(previewArea.Width, previewArea.Height)
      Using g As Graphics = Graphics.FromImage(Me.m_imgPreheader)
        g.SmoothingMode = Drawing2D.SmoothingMode.None
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        ' The list area starts at y 76, directly under the 37-high window bar and the 39-high
        ' toolbar, and is 142 high, so it ends at 218 inside the 224-high preview area.
        contentRect = New Rectangle(0, DpiScaler.Scale(76), previewWidth, DpiScaler.Scale(142))
        ' innerSpacing is the left edge of the name column, listTop (used as an x value) is the
        ' left edge of the subject column, and gapOnSides is the width of the date column at the
        ' right, which starts at contentWidth.
        innerSpacing = DpiScaler.Scale(74)
        listTop = DpiScaler.Scale(188)
        gapOnSides = DpiScaler.Scale(76)
        contentWidth = contentRect.Width - gapOnSides
        gapUnderContent = DpiScaler.Scale(1)
        Dim headerRect As New Rectangle(DpiScaler.Scale(24), 0, previewArea.Width - DpiScaler.Scale(48), DpiScaler.Scale(37))
        Using windowBar As New SolidBrush(Color.FromArgb(255, 217, 217, 217))
          g.FillRectangle(windowBar, headerRect)
        End Using
        g.DrawImageUnscaled(m_tPreheaderPreviewIcons.DesktopChromeLeft, Point.Empty)
        g.DrawImageUnscaled(m_tPreheaderPreviewIcons.DesktopChromeRight, previewArea.Width - m_tPreheaderPreviewIcons.DesktopChromeRight.Width, 0)
        Dim toolBarRect As New Rectangle(0, DpiScaler.Scale(37), previewArea.Width, DpiScaler.Scale(39))
        g.FillRectangle(Brushes.White, toolBarRect)
        g.DrawImageUnscaled(m_tPreheaderPreviewIcons.DesktopInboxIcon, DpiScaler.Scale(24), CInt(toolBarRect.Top + (toolBarRect.Height - m_tPreheaderPreviewIcons.DesktopInboxIcon.Height) / 2))
        g.FillRectangle(Brushes.White, contentRect)
        Using communicationArea As New SolidBrush(Color.FromArgb(255, 245, 245, 245))
          ' Only the lower half of the list area is tinted light grey.
          Dim communicationRect As New Rectangle(0, CInt(contentRect.Top + contentRect.Height / 2), contentRect.Width, CInt(contentRect.Height / 2))
          g.FillRectangle(communicationArea, communicationRect)
        End Using
        ' Divider lines sit at the quarter points of the list height; with a height of 142 and a
        ' top of 76 they are CInt(111.5)=112, 147 and CInt(182.5)=182, because CInt rounds halves
        ' to even. The first quarter is the header row.
        listLineTops = {CInt(contentRect.Top + contentRect.Height / 4), CInt(contentRect.Top + contentRect.Height / 2), CInt(contentRect.Top + contentRect.Height / 4 * 3)}
        Using horzPen As New Pen(Color.FromArgb(255, 239, 239, 239), CSng(DpiScaler.Scale(2)))
          Dim rowWidth As Integer = DpiScaler.Scale(6)
          For j As Integer = 0 To listLineTops.Length - 1
            Dim pointA As New Point(rowWidth, listLineTops(j))
            Dim pointB As New Point(contentRect.Width - rowWidth, listLineTops(j))
            g.DrawLine(horzPen, pointA, pointB)
          Next
        End Using
        Using starPen As New Pen(Color.FromArgb(255, 207, 207, 207))
          imageSize = New Size(DpiScaler.Scale(12), DpiScaler.Scale(12))
          For j As Integer = 0 To listLineTops.Length - 1
            ' A 12x12 checkbox outline at x 24, placed just below each divider.
            Dim starRectangle As New Rectangle(New Point(DpiScaler.Scale(24), listLineTops(j) + DpiScaler.Scale(DESIGN_MENU_BORDER)), imageSize)
            g.DrawRectangle(starPen, starRectangle)
          Next
        End Using
        For j As Integer = 0 To listLineTops.Length - 1
          ' Star icon at x 48, 9 scaled pixels below each divider.
          imageLocation = New Point(DpiScaler.Scale(48), listLineTops(j) + DpiScaler.Scale(9))
          g.DrawImageUnscaled(m_tPreheaderPreviewIcons.StarIcon, imageLocation)
        Next
        Using tpPen As New Pen(Color.FromArgb(255, 230, 230, 230))
          ' DrawRectangle covers width+1 by height+1 pixels, so shrinking by one keeps the right
          ' and bottom edges of the frame inside the list area.
          frameRect = contentRect
          frameRect.Height -= 1
          frameRect.Width -= 1
          g.DrawRectangle(tpPen, frameRect)
        End Using
        Using sf As StringFormat = StringFormat.GenericTypographic
          ' Three fonts derived from the form font: one point larger for column headings, bold for
          ' the first sender, and six points larger for the toolbar heading.
          Using titleFont As New Font(Me.Font.FontFamily.Name, Me.Font.Size + 1.0!)
            Using boldFont As New Font(Me.Font, FontStyle.Bold)
              Using zoneFont As New Font(Me.Font.FontFamily.Name, Me.Font.Size + 6.0!)
                sf.LineAlignment = StringAlignment.Center
                ' Narrows the toolbar rectangle so the heading starts just left of the name
                ' column.
                toolBarRect.X = innerSpacing - DpiScaler.Scale(2)
                toolBarRect.Width -= innerSpacing + DpiScaler.Scale(2)
                g.DrawString(StringFormatter.Format(StringTable.htk("", 61366)).ToUpper, zoneFont, Brushes.DodgerBlue, toolBarRect, sf)
                Dim layoutLineTops(2) As Integer
                sf.Alignment = StringAlignment.Near
                ' Name column heading cell: from innerSpacing to 2 pixels before the subject
                ' column, one quarter of the list height minus 2.
                layoutRect = New Rectangle(innerSpacing, contentRect.Top, listTop - innerSpacing - DpiScaler.Scale(2), CInt(contentRect.Height / 4 - DpiScaler.Scale(2)))
                g.DrawString(StringFormatter.Format(StringTable.htk("", 61286)).ToUpper, titleFont, Brushes.Black, layoutRect, sf)
                nameParts = {My.Application.Info.Title, StringTable.htk("", 63692), StringTable.htk("", 59145)}
                ' Each row moves down one quarter minus the 1-pixel gap; only row 0 (the
                ' application title) is bold, and each row top is kept in layoutLineTops so the
                ' subject column lines up with it.
                For k As Integer = 0 To 2
                  layoutRect.Offset(0, CInt(contentRect.Height / 4) - gapUnderContent)
                  layoutFont = boldFont
                  If k > 0 Then
                    layoutFont = Me.Font
                  End If
                  g.DrawString(nameParts(k), layoutFont, Brushes.Black, layoutRect, sf)
                  layoutLineTops(k) = layoutRect.Top
                Next
                sf.Alignment = StringAlignment.Near
                ' Subject column: from listTop up to 2 pixels before the date column.
                zoneRect = New Rectangle(listTop, contentRect.Top, (contentRect.Width - listTop - gapOnSides - DpiScaler.Scale(2)), CInt(contentRect.Height / 4))
                g.DrawString(StringFormatter.Format(StringTable.htk("", 58896)).ToUpper, titleFont, Brushes.Black, zoneRect, sf)
                ' Index 0 of both arrays is empty because row 0 gets the rendered preheader bitmap
                ' instead of text; each partsList entry is the same prefix joined to a formatted
                ' string.
                notePart = {String.Empty, StringFormatter.Format(StringTable.htk("", 59981)), StringFormatter.Format(StringTable.htk("", 62208))}
                partsList = {String.Empty, (StringTable.htk("", 59433) & StringFormatter.Format(StringTable.htk("", 59931))), (StringTable.htk("", 59433) & StringFormatter.Format(StringTable.htk("", 60286)))}
                sf.Alignment = StringAlignment.Near
                sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap
                sf.Trimming = StringTrimming.EllipsisCharacter
                ' (j = 0) is False for both iterations, so both headers use the regular font.
                For j As Integer = 1 To 2
                  DrawPreviewColumnText(g, New Rectangle(zoneRect.Left, layoutLineTops(j), zoneRect.Width, layoutRect.Height),
                    boldFont, Me.Font, sf, notePart(j), partsList(j), (j = 0))
                Next
                ' Row 0 gets a bitmap sized to the subject column, centred vertically on that row:
                ' iconTop = (rowHeight - iconHeight) / 2 + row top; when no bitmap comes back, the
                ' row stays empty.
                Using resizedIcon As Bitmap = RenderPreheaderBitmap(zoneRect.Size)
                  If Not resizedIcon Is Nothing Then
                    iconTop = CInt((layoutRect.Height - resizedIcon.Height) / 2 + layoutLineTops(0))
                    g.DrawImageUnscaled(resizedIcon, New Point(zoneRect.Left, iconTop))
                  End If
                End Using
                sf.Alignment = StringAlignment.Center
                ' Date column with centred text, gapOnSides wide, starting at contentWidth.
                zoneRect = New Rectangle(contentWidth, contentRect.Top, gapOnSides, CInt(contentRect.Height / 4))
                g.DrawString(StringFormatter.Format(StringTable.htk("", 62857)).ToUpper, titleFont, Brushes.Black, zoneRect, sf)
                For datePartIndex = 0 To 2
                  ' Row 0 moves down a quarter minus the gap; later rows add the gap back and so
                  ' move a full quarter, which is a slightly different step from the name rows.
                  zoneRect.Offset(0, CInt(contentRect.Height / 4 - gapUnderContent))
                  If Not datePartIndex = 0 Then
                    zoneRect.Offset(0, gapUnderContent)
                  End If
                  partDate = String.Empty
                  ' Row 0 shows only the time when m_dtPreheaderDateTime falls on today's date,
                  ' and otherwise its short date; rows 1 and 2 show the short dates one and two
                  ' days earlier, both in the startup culture's patterns.
                  If datePartIndex = 0 AndAlso m_dtPreheaderDateTime.Date = Now.Date Then
                    partDate = m_dtPreheaderDateTime.ToString(My.Application.StartupCulture.DateTimeFormat.ShortTimePattern)
                  Else
                    partDate = m_dtPreheaderDateTime.AddDays(-datePartIndex).Date.ToString(My.Application.StartupCulture.DateTimeFormat.ShortDatePattern)
                  End If
                  g.DrawString(partDate, Me.Font, Brushes.Black, zoneRect, sf)
                Next
              End Using
            End Using
          End Using
        End Using
      End Using
      tpImage = CType(DpiScaler.ScaleImage(m_imgPreheader), Bitmap)
    End If
    ' On paints that reuse the cache, tpImage is still Nothing at this point.
    TransitionPreheaderImage(tpImage, previewArea)
    canvas.Clear(PreviewPanel.BackColor)
    canvas.DrawImageUnscaled(m_imgPreheader, previewArea.Location)
    ' A freshly scaled image replaces the previous m_imgTPLastImage, which is disposed first; from
    ' here the field owns the bitmap, together with the location it was drawn at.
    If Not tpImage Is Nothing Then
      AppUtilities.SafeDispose(Me.m_imgTPLastImage)
      Me.m_imgTPLastImage = tpImage
      Me.m_tPtPreheaderLastLocation = previewArea.Location
    End If
  End Sub

  ''' <summary>
  ''' Draws a header and then, right after it in dim grey, a value inside the same bounds; an empty
  ''' header is replaced by a fixed string from StringTable. The value is drawn only when the
  ''' measured header is narrower than the bounds: a 300-wide cell with a 120-wide header leaves 180
  ''' pixels starting at x+120. The caller's StringFormat is changed here to include NoWrap.
  ''' </summary>
  Private Sub DrawPreviewColumnText(ByVal canvas As Graphics, ByVal bounds As Rectangle, ByVal boldFont As Font, ByVal regularFont As Font, ByVal format As StringFormat, ByVal partHeader As String, ByVal partValue As String, ByVal bigger As Boolean)
    Select Case partHeader
      Case String.Empty
        partHeader = StringFormatter.Format(StringTable.htk("", 60680))
    End Select
    Dim headerSize As SizeF
    Dim actualFont As Font = boldFont
    If Not bigger Then
      actualFont = regularFont
    End If
    canvas.DrawString(partHeader, actualFont, Brushes.Black, bounds, format)
    headerSize = AppUtilities.MeasureText(canvas, partHeader, actualFont)
    If bounds.Width - headerSize.Width > 0 Then
      bounds.X = CInt(bounds.X + headerSize.Width)
      bounds.Width = CInt(bounds.Width - headerSize.Width)
      format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap
      canvas.DrawString(partValue, regularFont, Brushes.DimGray, bounds, format)
    End If
  End Sub

End Class
