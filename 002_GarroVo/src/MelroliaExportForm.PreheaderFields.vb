#Region " Imports "

Imports System.Text

Imports Newtonsoft.Json

Imports mshtml
Imports System.Runtime.InteropServices

#End Region 'Imports

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Gate for SaveFieldsToDocument, UpdateState and CommitFields: each of them returns early
    ''' while this is False.
    ''' </summary>
    Private m_bTPDocComplete As Boolean
    ''' <summary>
    ''' True while SaveFieldsToDocument writes values into the input fields, so that
    ''' RefreshAfterEdit does not restart the save timer for these programmatic changes.
    ''' </summary>
    Private m_bPreheaderLoadingData As Boolean
    ''' <summary>
    ''' Baselines for CommitFields: a history entry is recorded only when the committed title or
    ''' preheader differs from these. They are set when the fields are loaded from the document and
    ''' again after a change has been recorded.
    ''' </summary>
    Private m_sTPLastSavedTitle As String = String.Empty
    Private m_sTPLastSavedPreheader As String = String.Empty
    Private m_ePreheaderPreviewMode As PreviewMode
    Private m_tPreheaderPreviewIcons As PreheaderPreviewIcons
    Private m_ePreheaderState As PreheaderState
    Private m_ePreheaderMobileTransition As MobileTransition
    Private m_ePreheaderPreviewMobile As MobileOrientation
    ''' <summary>
    ''' Holds the images for the desktop and mobile switches in each state, plus the parts drawn
    ''' into the desktop mockup.
    ''' </summary>
    Private Structure PreheaderPreviewIcons
        Dim DesktopInactive, DesktopActive, MobileInactive, MobileActive As Image
        Dim MobileVerticalInactive, MobileVerticalActive, MobileHorizontalInactive, MobileHorizontalActive As Image
        Dim PhoneVertical, PhoneHorizontal, StarIcon, DesktopChromeLeft, DesktopChromeRight, DesktopInboxIcon As Image
    End Structure

#Region " Preheader Property Changes "

    ''' <summary>
    ''' Paints the toggle bar: the state icon for Empty, Warning or Correct, the caption, and the
    ''' show/hide icon, with the layout mirrored for right-to-left locales. A nonzero Tag (set on
    ''' mouse enter) switches the bar to the dark hover background.
    ''' </summary>
    Private Sub PaintPreheaderButton(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PbPreheaderEditorToggleView.Paint
        Try
            Dim BackColor As Color = Me.PbPreheaderEditorToggleView.BackColor

            If Val(Me.PbPreheaderEditorToggleView.Tag) <> 0 Then
                e.Graphics.Clear(AppUtilities.GlobalDarkPanelBackColor)
                BackColor = AppUtilities.GlobalDarkPanelBackColor
            End If

            ' ### Setup the Button background and the corresponding rectangle.
            Dim PreheaderImage As Image = Nothing
            Select Case m_ePreheaderState
                Case PreheaderState.Empty
                    PreheaderImage = AppUtilities.RenderMenuIcon(My.Resources.ila, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                Case PreheaderState.Warning
                    PreheaderImage = AppUtilities.RenderMenuIcon(My.Resources.ilb, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
                Case PreheaderState.Correct
                    PreheaderImage = AppUtilities.RenderMenuIcon(My.Resources.ikz, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
            End Select

            ' ### Setup the image for the mode switches.

            Dim PreheaderButtonImage As Image = Nothing
            ' Hidden shows one toggle icon, and every other view shows the other.
            If m_ePreheaderView = PreheaderView.Hidden Then
                PreheaderButtonImage = AppUtilities.RenderMenuIcon(My.Resources.ikf, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
            Else
                PreheaderButtonImage = AppUtilities.RenderMenuIcon(My.Resources.ikg, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
            End If

            ' ### Setup the Rectangle in which to draw the Caption String.
            ' ### Setup the Upper Right close or restore button rectangle.
            Dim rectButtonStart As Point = Point.Empty
            Dim rectPreheaderImage As Rectangle = Rectangle.Empty
            Dim PreheaderButtonImagePoint As Point = Point.Empty

            ' ### Mirror left and right When RTL output is is effective.
            If LocaleSettings.IsRightToLeft Then
                ' ### Position the preview mode toggle switches on the left side.
                PreheaderButtonImagePoint = New Point(DpiScaler.Scale(8),
                                                      CInt(DpiScaler.Scale(2) + ((Me.PbPreheaderEditorToggleView.ClientRectangle.Height - PreheaderButtonImage.Height) / 2)))


                ' Right-to-left layout: the toggle icon sits 8 pixels from the left, and the
                ' caption starts 14 pixels after its left edge and ends 36 pixels before the right
                ' edge, leaving room for the state icon on the right. With a 16-wide icon and unit
                ' scale, x is 30.
                Dim x As Integer = DpiScaler.Scale(14) + PreheaderButtonImage.Width


                rectPreheaderImage = New Rectangle(x, Me.PbPreheaderEditorToggleView.ClientRectangle.Top,
                                                Me.PbPreheaderEditorToggleView.Width - DpiScaler.Scale(36) - x,
                                                Me.PbPreheaderEditorToggleView.ClientRectangle.Height)

                ' ### Position the state image accordingly.
                rectButtonStart = New Point(Me.PbPreheaderEditorToggleView.ClientRectangle.Width - DpiScaler.Scale(8) - PreheaderImage.Width,
                                            CInt((Me.PbPreheaderEditorToggleView.ClientRectangle.Height - PreheaderImage.Height) / 2))

            Else
                ' ### Position the preheader image accordingly.
                rectButtonStart = New Point(DpiScaler.Scale(8),
                                            CInt((Me.PbPreheaderEditorToggleView.ClientRectangle.Height - PreheaderImage.Height) / 2))

                ' ### Position the Preheader Button Descriptor between the two buttons. 
                Dim x As Integer = DpiScaler.Scale(38)
                ' Left-to-right layout: the state icon sits 8 pixels from the left, the caption
                ' starts at 38 and runs to the right edge, and the toggle icon sits 8 pixels from
                ' the right.
                rectPreheaderImage = New Rectangle(x, Me.PbPreheaderEditorToggleView.ClientRectangle.Top,
                                                   Me.PbPreheaderEditorToggleView.Width - x,
                                                   Me.PbPreheaderEditorToggleView.ClientRectangle.Height)

                ' ### Position the Preheader button view mode toggle switch icon.
                PreheaderButtonImagePoint = New Point(Me.PbPreheaderEditorToggleView.ClientRectangle.Width - DpiScaler.Scale(8) - PreheaderButtonImage.Width,
                                                      CInt(DpiScaler.Scale(2) + ((Me.PbPreheaderEditorToggleView.ClientRectangle.Height - PreheaderButtonImage.Height) / 2)))

            End If

            ' Both layouts place the toggle icon 2 pixels below centre; in the Shown view that
            ' offset is taken back so the icon is exactly centred.
            If (m_ePreheaderView = PreheaderView.Shown) Then
                PreheaderButtonImagePoint.Offset(0, -DpiScaler.Scale(2))
            End If

            e.Graphics.DrawImageUnscaled(PreheaderImage, rectButtonStart)

            ' ### Draw the caption of The Preheader Toggle Viewmode.
            Using pszFormat As New StringFormat
                ' ### Keep the caption on a single line.
                pszFormat.FormatFlags = StringFormatFlags.FitBlackBox Or StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                pszFormat.LineAlignment = StringAlignment.Center

                ' ### Align left or right depending on RTL output direction.
                If LocaleSettings.IsRightToLeft Then
                    ' Right-to-left captions are aligned to the far side and laid out in
                    ' right-to-left reading order.
                    pszFormat.Alignment = StringAlignment.Far
                    pszFormat.FormatFlags = pszFormat.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                Else
                    pszFormat.Alignment = StringAlignment.Near
                End If

                ' BackColor is passed so the text is rendered against the current background,
                ' which is the dark hover colour when Tag is nonzero.
                DpiScaler.DrawText(e.Graphics, m_sPreheaderButtonCaption, Me.Font, Color.White, rectPreheaderImage, pszFormat, System.Drawing.Text.TextRenderingHint.SystemDefault, BackColor)
            End Using

            ' ### Draw the view mode toggle image at our calculated point.
            e.Graphics.DrawImageUnscaled(PreheaderButtonImage, PreheaderButtonImagePoint)


        Catch ex As Exception
            AppUtilities.LogError(ex, $"##Mail Error In PbPreheaderEditorToggleView_Paint()", "", False)
        End Try
    End Sub

    Private Sub ShowPreheaderButton(ByVal sender As Object, ByVal e As System.EventArgs) Handles PbPreheaderEditorToggleView.MouseEnter
        ' Tag marks the hover state for PaintPreheaderButton; Refresh repaints at once so the
        ' hover colour shows without waiting.
        Me.PbPreheaderEditorToggleView.Tag = 1
        Me.PbPreheaderEditorToggleView.Refresh()
    End Sub

    Private Sub HidePreheaderButton(ByVal sender As Object, ByVal e As System.EventArgs) Handles PbPreheaderEditorToggleView.MouseLeave
        Me.PbPreheaderEditorToggleView.Tag = 0
        Me.PbPreheaderEditorToggleView.Refresh()
    End Sub

    ''' <summary>
    ''' Draws the character counter for the title label against a limit of 60, 4 scaled pixels below
    ''' the top of the label.
    ''' </summary>
    Private Sub PaintTitleCount(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblTPTitle.Paint

        Dim rect As Rectangle = Me.lblTPTitle.ClientRectangle

        rect.Offset(0, DpiScaler.Scale(4))

        ' ### Get the number Of characters in the title entered in the TP body.
        DrawCharCount(e.Graphics, GetFieldLength("col_garrovo"), 60, rect, Me.lblTPTitle.Font)

    End Sub

    ''' <summary>
    ''' Same counter for the preheader label, against a limit of 80.
    ''' </summary>
    Private Sub PaintPreheaderCount(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblTPPreheder.Paint

        Dim rect As Rectangle = Me.lblTPPreheder.ClientRectangle

        rect.Offset(0, DpiScaler.Scale(4))

        ' ### Get the number Of characters in the preheader entered in the TP body.

        DrawCharCount(e.Graphics, GetFieldLength("col_garrovo"), 80, rect, Me.lblTPPreheder.Font)

    End Sub


    ''' <summary>
    ''' Retrieves the length of the text shown in an input element 
    ''' </summary>
    Private Function GetFieldLength(ByVal sElementId As String) As Integer
        ' The result stays 0 when the element is missing, is not an input element, or access
        ' throws.
        GetFieldLength = 0
        Try
            Dim inputElement As HtmlElement = Me.FieldsBrowser.Document.GetElementById(sElementId)
            If (inputElement IsNot Nothing) Then
                Dim iHmtl As IHTMLInputElement = TryCast(inputElement.DomElement, mshtml.IHTMLInputElement)
                If (iHmtl IsNot Nothing) Then
                    ' Concatenating with String.Empty turns a Nothing value into "", so an empty
                    ' field counts as 0 instead of throwing.
                    Dim titleLength As Integer = String.Concat((String.Empty), iHmtl.value).Length
                    Return titleLength

                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, "Could not set number of characters", "", False)
        End Try

    End Function

    ''' <summary>
    ''' Draw text to a Graphics Object so that it displays the number of characters with a given 
    ''' maximum character value like this "a/b"
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="iLength"></param>
    ''' <param name="iAllowedLength"></param>
    ''' <param name="rectText"></param>
    ''' <param name="fntFont"></param>

    Private Sub DrawCharCount(ByVal e As System.Drawing.Graphics, ByVal iLength As Integer, ByVal iAllowedLength As Integer, ByVal rectText As Rectangle, ByVal fntFont As Drawing.Font)
        Try
            With e
                ' Clearing with the mid-dark colour erases whatever the label painted itself, so
                ' only the counter is visible.
                .Clear(AppUtilities.MidDarkControlBackColor)
            End With

            Dim sString As String = iLength.ToString() + "/" + iAllowedLength.ToString()
            Dim szStringChars As SizeF = AppUtilities.MeasureText(e, sString, fntFont)
            Dim szNumbersOnly As SizeF = AppUtilities.MeasureText(e, iLength.ToString, fntFont)

            ' The start x centres the whole "length/limit" text: a width of 100 with text 40 wide
            ' gives x 30. The fourth Rectangle argument is a height, set here to rectText.Bottom.
            Dim FrontFontRect As New Rectangle(CInt((rectText.Width - szStringChars.Width) / 2), rectText.Top, rectText.Width - CInt((rectText.Width - szStringChars.Width) / 2), rectText.Bottom)

            Dim foreBrushColor As Color = Color.White

            ' Colour of the number: white at 0, green below the limit, and orange at or above it,
            ' so 60 of 60 already shows orange.
            Select Case iLength
                Case 0
                    ' ### No Action
                Case Is < iAllowedLength
                    foreBrushColor = Color.FromArgb(255, 102, 204, 51)
                Case Else
                    foreBrushColor = Color.FromArgb(255, 255, 153, 0)
            End Select

            Using szFormat As New StringFormat
                ' ### Left Aligned Text would looks nicer in this situation, else the OverFlowString would be centered and the 
                '     layout will look strange (especially the / not indicating the allowed length)

                szFormat.FormatFlags = StringFormatFlags.FitBlackBox Or StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                szFormat.LineAlignment = StringAlignment.Near

                Using aBrush As New SolidBrush(foreBrushColor)
                    e.DrawString(iLength.ToString, fntFont, aBrush, FrontFontRect, szFormat)
                End Using

                ' Moves right by the width of the number alone, so that "/limit" follows it
                ' directly in white.
                FrontFontRect.Offset(CInt((szNumbersOnly.Width) / 1), 0)
                e.DrawString("/" + iAllowedLength.ToString, fntFont, Brushes.White, FrontFontRect, szFormat)

            End Using
        Catch ex As Exception
            AppUtilities.LogError(ex, "##Mail Error In DrawPreheaderLabelString()", "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Called after a field changes: recalculates the state, repaints the counter of the edited
    ''' field, repaints the toggle bar only when the state changed, restarts the save delay, and
    ''' refreshes the preview.
    ''' </summary>
    Private Sub RefreshAfterEdit(ByVal eField As EditField)
        Try

            Dim OldPreheaderState As PreheaderState = m_ePreheaderState
            UpdateState()

            If (eField = EditField.Title) Then
                ' ### Force the control to repaint if only the pseudo state has changed. 
                Me.lblTPTitle.Refresh()
            ElseIf (eField = EditField.Preheader) Then
                Me.lblTPPreheder.Refresh()
            End If

            If (OldPreheaderState <> m_ePreheaderState) Then
                ' ###Trigger the Parent Control to repaint
                Me.PbPreheaderEditorToggleView.Refresh()
            End If

            ' ### Restart the timer that writes the fields back to the document.
            If Not m_bPreheaderLoadingData Then
                ' Switching the timer off and on restarts its interval, so a burst of typing leads
                ' to one commit after the pause; this is skipped while the fields are being filled
                ' from the document.
                Me.PreheaderFieldsTimer.Enabled = False
                Me.PreheaderFieldsTimer.Enabled = True
            End If

            RefreshPreheaderView()
        Catch ex As Exception
            AppUtilities.LogError(ex, $"##Mail Error In UpdatePreheaderState()", "", False)
        End Try
    End Sub


#End Region 'Preheader Property Changes

#Region " Save Actions "


    ''' <summary>
    ''' Writes the Title and Preheader of the document into the input fields
    ''' </summary>
    Private Sub SaveFieldsToDocument()

        Try
            ' Copies the document's title and preheader into the input fields, the opposite
            ' direction from CommitFields.
            If (Document Is Nothing) Then
                Exit Sub
            End If

            If Not m_bTPDocComplete Then
                Exit Sub
            End If

            ' 1. Fill the Title field
            ' 2. Fill the preheader field
            m_bPreheaderLoadingData = True

            ' The loading flag set above stays True until the Finally block, so edit notifications
            ' caused by these assignments do not restart the save timer.
            Dim element As HtmlElement = Me.FieldsBrowser.Document.GetElementById("col_garrovo")
            Dim sTitle As String = Document.Title
            If element IsNot Nothing Then
                Dim iHmtl As IHTMLInputElement = TryCast(element.DomElement, mshtml.IHTMLInputElement)
                If (iHmtl IsNot Nothing) Then
                    iHmtl.value = sTitle
                End If

                Dim iHtmlElement As IHTMLElement2 = TryCast(element.DomElement, mshtml.IHTMLElement2)
                If (iHtmlElement IsNot Nothing) Then
                    iHtmlElement.blur()
                End If
            End If
            ' The baseline is updated even when the element is missing, so the next commit
            ' compares against the document's value.
            m_sTPLastSavedTitle = sTitle

            ' ### Fill the preheader field.
            element = Me.FieldsBrowser.Document.GetElementById("col_garrovo")
            Dim sPreheader As String = Document.Preheader

            If element IsNot Nothing Then
                Dim iHtml As IHTMLInputElement = TryCast(element.DomElement, mshtml.IHTMLInputElement)

                If (iHtml IsNot Nothing) Then
                    iHtml.value = sPreheader
                End If

                Dim iHtmlElement As IHTMLElement2 = TryCast(element.DomElement, mshtml.IHTMLElement2)
                If (iHtmlElement IsNot Nothing) Then
                    iHtmlElement.blur()
                End If
            End If
            m_sTPLastSavedPreheader = sPreheader

            ' Repaint the preview and recalculate the state from the values just loaded.
            RefreshPreheaderView()
            UpdateState()

            ' ### Do a Global refresh Of the control to make sure no artefacts are displayed.
            Me.PbPreheaderEditorToggleView.Refresh()

        Catch ex As Exception
            AppUtilities.LogError(ex, "##Mail Error In SavePreheaderToTemplate()", "", False)
        Finally
            ' ### Re-Establish UI state
            m_bPreheaderLoadingData = False

        End Try

    End Sub

    ''' <summary>
    ''' Calculates The Preheader Status From Text Length and keeps the m_ePreheaderState up to date
    ''' </summary>
    Private Sub UpdateState()
        ' Rules: both fields empty gives Empty; a title over 60 or a preheader over 80 gives
        ' Warning; exactly one empty field also gives Warning; anything else is Correct. For
        ' example 45 and 90 give Warning, and 45 and 70 give Correct.
        Try

            If (m_bTPDocComplete = False) Then
                Exit Sub
            End If

            Dim iTitleCharCount As Integer = GetFieldLength("col_garrovo")
            Dim iPreheaderCharCount As Integer = GetFieldLength("col_garrovo")

            Select Case True
                Case iTitleCharCount = 0 AndAlso iPreheaderCharCount = 0
                    m_ePreheaderState = PreheaderState.Empty

                Case iTitleCharCount > 60 OrElse iPreheaderCharCount > 80
                    m_ePreheaderState = PreheaderState.Warning

                Case iTitleCharCount > 0 AndAlso iPreheaderCharCount = 0
                    m_ePreheaderState = PreheaderState.Warning

                Case iTitleCharCount = 0 AndAlso iPreheaderCharCount > 0
                    m_ePreheaderState = PreheaderState.Warning

                Case Else
                    m_ePreheaderState = PreheaderState.Correct
            End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, $"##Mail Error In GetPreheaderStatus()", "", False)
        End Try

    End Sub

    Private Sub OnSaveTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreheaderFieldsTimer.Tick
        ' Disabling first makes each restart of the timer fire once; bSave False updates the
        ' document without adding a history entry.
        Me.PreheaderFieldsTimer.Enabled = False
        CommitFields(False)
    End Sub

    ''' <summary>
    ''' Takes the Title and Preheader from the input fields into the document
    ''' </summary>
    Private Sub CommitFields(ByVal bSave As Boolean)
        ' Copies both fields into the document after NormalizeText and EscapeNonAscii. It returns
        ' before assigning anything if either element is missing, so the document never receives
        ' only one of the two values.
        Try
            If (Document Is Nothing) Then
                Exit Sub
            End If

            If Not m_bTPDocComplete Then
                Exit Sub
            End If

            Dim element As HtmlElement = Me.FieldsBrowser.Document.GetElementById("col_garrovo")
            If element Is Nothing Then
                Exit Sub
            End If

            Dim iHtml As IHTMLInputElement = TryCast(element.DomElement, mshtml.IHTMLInputElement)
            Dim sTitle As String = EscapeNonAscii(StringFormatter.NormalizeText(String.Concat(String.Empty, iHtml.value)))

            element = Me.FieldsBrowser.Document.GetElementById("col_garrovo")
            If element Is Nothing Then
                Exit Sub
            End If

            iHtml = TryCast(element.DomElement, mshtml.IHTMLInputElement)
            Dim sPreheader As String = EscapeNonAscii(StringFormatter.NormalizeText(String.Concat(String.Empty, iHtml.value)))

            ' The document is always updated; history is written only when bSave is True and
            ' either value differs from its baseline.
            Document.Title = sTitle
            Document.Preheader = sPreheader

            ' ### Record the change only when something was modified.
            If bSave AndAlso (sTitle <> m_sTPLastSavedTitle OrElse sPreheader <> m_sTPLastSavedPreheader) Then
                ' The first call passes the previous baseline values with False; then the baseline
                ' moves to the new values, and the second call passes those with True.
                ApplyStyle(StringTable.GetString("", 63013), HistoryState.ChangeKind.TitleAndPreheader, m_sTPLastSavedPreheader, False, m_sTPLastSavedTitle, Nothing, "", "", False, Nothing, 0)
                m_sTPLastSavedTitle = sTitle
                m_sTPLastSavedPreheader = sPreheader
                ApplyStyle(StringTable.GetString("", 63013), HistoryState.ChangeKind.TitleAndPreheader, m_sTPLastSavedPreheader, True, m_sTPLastSavedTitle, Nothing, "", "", False, Nothing, 0)
            End If

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 61088), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces surrogate pairs in the text by their code point
    ''' </summary>
    Private Function EscapeNonAscii(ByVal sText As String) As String
        ' Replaces each surrogate pair with a StringTable prefix, the decimal code point and a
        ' StringTable suffix, and copies every other character unchanged. An empty input returns
        ' "", and an exception also returns "" because sResult is only assigned at the end.
        Dim sResult As String = String.Empty
        Try
            If sText.Length = 0 Then
                Return sResult
            End If

            ' UTF-16 little-endian: character i occupies bytes 2i (low) and 2i+1 (high), so these
            ' bytes give back the values of the pair's high and low code units.
            Dim bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(sText)
            Dim sb As New System.Text.StringBuilder()

            For i As Integer = 0 To sText.Length - 1
                If Char.IsSurrogatePair(sText, i) Then
                    Dim iByteIndex As Integer = i * 2
                    Dim bHighLow As Byte = bytes(iByteIndex)
                    Dim bHighHigh As Byte = bytes(iByteIndex + 1)
                    Dim bLowLow As Byte = bytes(iByteIndex + 2)
                    Dim bLowHigh As Byte = bytes(iByteIndex + 3)
                    Dim iHigh As Integer = bHighHigh * 256 + bHighLow
                    Dim iLow As Integer = bLowHigh * 256 + bLowLow
                    ' Standard surrogate decoding: for high 55357 and low 56832,
                    ' (55357-55296)*1024 + (56832-56320) + 65536 = 128512.
                    Dim iCodePoint As Integer = CInt((iHigh - 55296L) * 1024L + (iLow - 56320L) + 65536L)
                    sb.Append(StringTable.GetString("", 60428) & CStr(iCodePoint) & StringTable.GetString("", 61611))
                    ' Changing the loop variable skips the low surrogate, which is already part of
                    ' the code point.
                    i += 1
                Else
                    sb.Append(sText.Substring(i, 1))
                End If
            Next

            sResult = sb.ToString()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60285), "", False)
        End Try

        Return sResult
    End Function

#End Region ' Save Actions

#Region " Preview Mode "

    ''' <summary>
    ''' A left click on the desktop switch switches to Desktop only from Mobile, and records
    ''' ToDesktop as the transition.
    ''' </summary>
    Private Sub TogglePreviewMode(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PbPreheaderDesktopPreview.MouseClick
        Select Case e.Button
            Case MouseButtons.Left
                Select Case m_ePreheaderPreviewMode
                    ' ### Only switch when the mobile preview is active.
                    Case PreviewMode.Mobile
                        m_ePreheaderPreviewMode = PreviewMode.Desktop
                        m_ePreheaderMobileTransition = MobileTransition.ToDesktop

                        UpdatePreviewLabels(True)
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' A left click goes from Desktop to Mobile and keeps the orientation; while already in Mobile
    ''' it alternates between Horizontal and Vertical.
    ''' </summary>
    Private Sub ToggleMobilePreview(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PbPreheaderMobilePreview.MouseClick
        Select Case e.Button
            Case MouseButtons.Left

                ' ### Mode Change
                Select Case m_ePreheaderPreviewMode
                    Case PreviewMode.Desktop
                        m_ePreheaderPreviewMode = PreviewMode.Mobile
                        m_ePreheaderMobileTransition = MobileTransition.ToMobile

                    Case PreviewMode.Mobile
                        ' ### There are two mobile sub - modes that can cycle in here.
                        If (m_ePreheaderPreviewMobile = MobileOrientation.Horizontal) Then
                            m_ePreheaderPreviewMobile = MobileOrientation.Vertical
                        Else
                            m_ePreheaderPreviewMobile = MobileOrientation.Horizontal
                        End If

                        m_ePreheaderMobileTransition = MobileTransition.ToggleMobileView
                End Select

                ' Runs for every left click, even when neither mode case matched.
                UpdatePreviewLabels(True)

        End Select
    End Sub

    Private Sub ShowDesktopPreviewActive(ByVal sender As Object, ByVal e As System.EventArgs) Handles PbPreheaderDesktopPreview.MouseEnter
        'Mouse Enter Active Image
        Try
            ' No hover change in Desktop mode, so the active icon set by UpdatePreviewLabels is
            ' not overwritten.
            If (m_ePreheaderPreviewMode = PreviewMode.Desktop) Then Exit Sub

            Me.PbPreheaderDesktopPreview.Image = m_tPreheaderPreviewIcons.DesktopActive
            Me.PbPreheaderDesktopPreview.ForeColor = Color.White

        Catch ex As Exception
            AppUtilities.LogError(ex, $"##Mail Error In PbPreheaderDesktopPreview_MouseEnter()", "", False)
        End Try
    End Sub

    Private Sub ShowDesktopPreviewInactive(ByVal sender As Object, ByVal e As System.EventArgs) Handles PbPreheaderDesktopPreview.MouseLeave
        'Mouse Leave -  Inactive Image
        Try
            If (m_ePreheaderPreviewMode = PreviewMode.Desktop) Then Exit Sub

            Me.PbPreheaderDesktopPreview.Image = m_tPreheaderPreviewIcons.DesktopInactive
            Me.PbPreheaderDesktopPreview.ForeColor = AppUtilities.LabelGrayLightLines

        Catch ex As Exception
            AppUtilities.LogError(ex, $"##Mail Error In PbPreheaderDesktopPreview_MouseLeave()", "", False)
        End Try
    End Sub

    Private Sub ShowMobilePreviewActive(ByVal sender As Object, ByVal e As System.EventArgs) Handles PbPreheaderMobilePreview.MouseEnter

        ' Mouse Enter Active Image
        Try

            ' On hover, chooses the active icon that matches the mode and orientation; the text
            ' turns white in every mode.
            Select Case m_ePreheaderPreviewMode
                ' ###  Case I.) Mode IsNot MOBILE
                Case PreviewMode.Desktop
                    Me.PbPreheaderMobilePreview.Image = m_tPreheaderPreviewIcons.MobileActive
                Case PreviewMode.Mobile
                    If (m_ePreheaderPreviewMobile = MobileOrientation.Horizontal) Then
                        Me.PbPreheaderMobilePreview.Image = m_tPreheaderPreviewIcons.MobileHorizontalActive
                    Else
                        Me.PbPreheaderMobilePreview.Image = m_tPreheaderPreviewIcons.MobileVerticalActive
                    End If
            End Select

            Me.PbPreheaderMobilePreview.ForeColor = Color.White

        Catch ex As Exception
            AppUtilities.LogError(ex, $"##Mail Error In PbPreheaderMobilePreview_MouseEnter()", "", False)
        End Try

    End Sub

    Private Sub ShowMobilePreviewInactive(ByVal sender As Object, ByVal e As System.EventArgs) Handles PbPreheaderMobilePreview.MouseLeave
        'Mouse Leave
        'StateInactive
        Try

            ' When the mouse leaves in Desktop mode, the generic inactive icon and grey text come
            ' back; in Mobile mode only the icon for the current orientation goes inactive, and
            ' the text colour is left as it is.
            Select Case m_ePreheaderPreviewMode
                ' Case I.) Mode IsNot MOBILE
                Case PreviewMode.Desktop
                    Me.PbPreheaderMobilePreview.Image = m_tPreheaderPreviewIcons.MobileInactive
                    Me.PbPreheaderMobilePreview.ForeColor = AppUtilities.LabelGrayLightLines

                    ' ### Case II.) Mode Is Mobile - But the Submode - Where the cursor is - Is either Vertical or Horizontal 
                Case PreviewMode.Mobile
                    If (m_ePreheaderPreviewMobile = MobileOrientation.Horizontal) Then
                        Me.PbPreheaderMobilePreview.Image = m_tPreheaderPreviewIcons.MobileHorizontalInactive
                    Else
                        Me.PbPreheaderMobilePreview.Image = m_tPreheaderPreviewIcons.MobileVerticalInactive
                    End If
            End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, $"##Mail Error In PbPreheaderMobilePreview_MouseLeave()", "", False)
        End Try
    End Sub


#End Region ' Preview Mode

End Class
