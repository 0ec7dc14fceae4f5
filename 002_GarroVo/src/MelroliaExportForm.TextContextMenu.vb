Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Implements IDocumentHost
    Implements IEditorHost
    ''' <summary>
    ''' Word under the pointer when the text context menu was last built; it is reset to empty at
    ''' the start of each BuildTextContextMenu, so it stays empty when spell checking is off or
    ''' GetWordAt fails.
    ''' </summary>
    Private m_sLastTextContextWord As String = String.Empty
    ''' <summary>
    ''' Point passed to the last BuildTextContextMenu call, kept on the form after the method
    ''' returns.
    ''' </summary>
    Private m_tLastTextContextMousePos As Point


#Region "MMC - Main Menu Context Menu"

    ''' <summary>
    ''' Rebuilds PageContextMenu from scratch for the point e: an optional spell-checking section
    ''' first, then formatting items built from the current state of the toolbar controls and
    ''' Document. Every leaf item gets OnMenuItemClick3 as its click handler, and the numeric
    ''' argument of AddMenuItem follows fixed ranges, such as 100 plus the size for font sizes, 1100
    ''' plus the index for languages and 1200 plus the font ID for fonts. The two parts sit in
    ''' separate Try blocks, so a failure in the spelling part is logged and the formatting part is
    ''' still built.
    ''' </summary>
    Private Sub BuildTextContextMenu(ByVal e As Point)
        Me.Cursor = Cursors.WaitCursor

        ' Reset text context variables
        m_tLastTextContextMousePos = e
        ' PageContextMenu is shared with ShowItemContextMenu, so old items from either menu must
        ' be cleared before anything is added.
        PageContextMenu.Items.Clear()
        m_sLastTextContextWord = String.Empty

        ' Show spell checking menus
        If My.Application.SpellCheck IsNot Nothing Then
            ' Any exception inside this block is logged and ends only the spelling section; items
            ' already added stay in the menu.
            Try
                ' Initialize word to use for suggestions and errors
                m_sLastTextContextWord = Document.GetWordAt(e)

                ' Check errors
                Dim alRet As List(Of String) = Nothing
                Dim alSugs As List(Of String) = Nothing

                Dim bHasErrors As Boolean = False
                Dim bHasSuggestions As Boolean = False
                ' An empty word skips both queries and leaves both flags False, so the "No
                ' spelling suggestions" branch runs.
                If m_sLastTextContextWord.Length > 0 Then
                    alRet = My.Application.SpellCheck.GetErrors(m_sLastTextContextWord)
                    ' A Nothing result and an empty list are treated the same.
                    bHasErrors = (alRet IsNot Nothing AndAlso alRet.Count > 0)

                    alSugs = My.Application.SpellCheck.GetSuggestions(m_sLastTextContextWord)
                    bHasSuggestions = (alSugs IsNot Nothing AndAlso alSugs.Count > 0)
                End If

                ' Records whether any error or suggestion entry was added, which decides whether
                ' separators go in front of the later groups.
                Dim bAdded As Boolean = False

                ' Add section header
                Dim tsmi As ToolStripMenuItem = Nothing
                ' Disabled, bold header item that starts the spelling section.
                tsmi = AddMenuItem("", My.Resources.hzb, 0, True, Nothing, False, False)
                tsmi.Enabled = False
                tsmi.Font = New Font(tsmi.Font, FontStyle.Bold)
                tsmi.Name = ""

                ' Suggestions (max 4)
                If bHasErrors OrElse bHasSuggestions Then
                    ' The count starts at 1 and the loops stop at 5, so errors and suggestions
                    ' together give at most four entries, with errors first. Example: 3 non-empty
                    ' errors and 6 suggestions add the 3 errors (count 4), then one suggestion
                    ' (count 5), and stop.
                    Dim iSugCount As Integer = 1
                    If bHasErrors Then
                        For Each sError In alRet
                            ' Empty error strings are skipped and do not count towards the limit;
                            ' the suggestion loop has no such check.
                            If sError.Length > 0 Then
                                Dim tMenuitem As ToolStripMenuItem = AddMenuItem(sError, Nothing, 1000, True, Nothing, True, False)
                                tMenuitem.Font = New Font(tMenuitem.Font, FontStyle.Italic)
                                AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
                                bAdded = True
                                iSugCount += 1
                                If iSugCount = 5 Then
                                    Exit For
                                End If
                            End If
                        Next

                    End If

                    ' Skipped when the errors already used all four slots.
                    If bHasSuggestions AndAlso iSugCount < 5 Then
                        For Each sSuggestion In alSugs
                            Dim tMenuitem As ToolStripMenuItem = AddMenuItem(sSuggestion, Nothing, 1000, True, Nothing, True, False)
                            tMenuitem.Font = New Font(tMenuitem.Font, FontStyle.Italic)
                            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
                            bAdded = True
                            iSugCount += 1
                            If iSugCount = 5 Then
                                Exit For
                            End If
                        Next

                    End If

                    ' Add options for current word
                    If m_sLastTextContextWord.Length > 0 Then
                        If bHasErrors Then
                            ' When errors exist but none was added because all were empty, no
                            ' separator is placed before these items.
                            If bAdded Then AddMenuSeparator(Nothing)
                            Dim sAdd As String = StringFormatter.Format("Add '{0}' to Dictionary", New String() {m_sLastTextContextWord})
                            Dim tMenuitem As ToolStripMenuItem = AddMenuItem(sAdd, Nothing, 1001, True, Nothing, True, False)
                            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

                            sAdd = StringFormatter.Format("Ignore All Instances of '{0}'", New String() {m_sLastTextContextWord})
                            tMenuitem = AddMenuItem(sAdd, Nothing, 1002, True, Nothing, True, False)
                            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
                        End If
                    End If
                Else
                    ' Reached when the word is empty or the spell checker returned nothing. The
                    ' fourth argument, which other calls fill from flags such as bHasLink, is
                    ' False here.
                    Dim tMenuitem As ToolStripMenuItem = AddMenuItem("No spelling suggestions", Nothing, 0, False, Nothing, False, False)
                    AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
                End If

                ' Language
                Dim alLanguages As List(Of String) = Nothing
                Dim sCurrentLanguage As String = ""

                alLanguages = My.Application.SpellCheck.SupportedLanguages
                sCurrentLanguage = My.Application.SpellCheck.LanguageTag

                ' The language submenu is built only when at least one language is reported.
                If alLanguages IsNot Nothing AndAlso alLanguages.Count > 0 Then
                    If bAdded Then AddMenuSeparator(Nothing)

                    Dim tsmiSh As ToolStripMenuItem = AddSubMenuItem("Spell Checking Language", Nothing, True)
                    For i As Integer = 0 To alLanguages.Count - 1
                        Dim sLanguageTagName As String = alLanguages(i)

                        ' Each language gets 1100 plus its list index, so the third language gets
                        ' 1102; only the entry equal to LanguageTag gets the My.Resources.hyx
                        ' image.
                        Dim tMenuitem As ToolStripMenuItem = AddMenuItem(sLanguageTagName, IIf(sCurrentLanguage = sLanguageTagName, My.Resources.hyx, Nothing), 1100 + i, True, tsmiSh, True, False)
                        AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
                    Next
                End If

                ' Closes the spelling section; this line is reached only if nothing above threw.
                AddMenuSeparator(Nothing).Name = ""

            Catch ex As Exception
                AppUtilities.LogError(ex, "", "", False)
            End Try
        End If

        Try
            ' FONTS
            Dim tMenuitem As ToolStripMenuItem
            Dim tsmiFont As ToolStripMenuItem = Nothing

            tsmiFont = AddSubMenuItem("", Nothing, True)

            ' With the global Google-fonts flag on, the font submenu has two groups, each under a
            ' disabled bold header: FontType 0 fonts, then Google fonts. Each group is a separate
            ' pass over glb_sdcHtmlFonts. With the flag off, only FontType 0 fonts are listed.
            If AppUtilities.glb_bFontUseGoogleFonts Then
                tMenuitem = AddMenuItem("Normal Fonts (Safe)", Nothing, 0, False, tsmiFont, False, False)
                tMenuitem.Font = New Font(tMenuitem.Font, FontStyle.Bold)
                tMenuitem.Name = ""
                For Each de In AppUtilities.glb_sdcHtmlFonts
                    Dim [oF] As AppUtilities.FontInfo = de.Value
                    ' Show only the safe fonts
                    If [oF].FontType = 0 Then
                        ' Font ids are 1200 plus FontInfo.ID. The current font is found by
                        ' comparing normalized names with icbFontFamily.Text, not the raw text.
                        tMenuitem = AddMenuItem([oF].Name, IIf(StringFormatter.Normalize(icbFontFamily.Text) = StringFormatter.Normalize([oF].Name), My.Resources.hyx, Nothing), 1200 + [oF].ID, True, tsmiFont, True, False)
                        AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
                    End If
                Next

                tMenuitem = AddMenuItem("Google Fonts", Nothing, 0, False, tsmiFont, False, False)
                tMenuitem.Font = New Font(tMenuitem.Font, FontStyle.Bold)
                tMenuitem.Name = ""

                ' Display Google Fonts
                For Each de In AppUtilities.glb_sdcHtmlFonts
                    Dim [oF] As AppUtilities.FontInfo = de.Value
                    If [oF].FontType = AppUtilities.FontOrigin.GoogleFont Then
                        tMenuitem = AddMenuItem([oF].Name, IIf(StringFormatter.Normalize(icbFontFamily.Text) = StringFormatter.Normalize([oF].Name), My.Resources.hyx, Nothing), 1200 + [oF].ID, True, tsmiFont, True, False)
                        AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
                    End If
                Next

            Else
                ' Use only normal fonts
                For Each de In AppUtilities.glb_sdcHtmlFonts
                    Dim [oF] As AppUtilities.FontInfo = de.Value
                    ' Show only the safe fonts
                    If [oF].FontType = 0 Then
                        tMenuitem = AddMenuItem([oF].Name, IIf(StringFormatter.Normalize(icbFontFamily.Text) = StringFormatter.Normalize([oF].Name), My.Resources.hyx, Nothing), 1200 + [oF].ID, True, tsmiFont, True, False)
                        AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
                    End If
                Next
            End If

            tsmiFont = AddSubMenuItem("", Nothing, True)

            ' Use common font sizes because they are universally recognized and supported
            tMenuitem = AddMenuItem("9", IIf(Val(cbxFontSize.Text) = 9, My.Resources.hyx, Nothing), 109, True, tsmiFont, True, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("10", IIf(Val(cbxFontSize.Text) = 10, My.Resources.hyx, Nothing), 110, True, tsmiFont, True, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("12", IIf(Val(cbxFontSize.Text) = 12, My.Resources.hyx, Nothing), 112, True, tsmiFont, True, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("14", IIf(Val(cbxFontSize.Text) = 14, My.Resources.hyx, Nothing), 114, True, tsmiFont, True, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("16", IIf(Val(cbxFontSize.Text) = 16, My.Resources.hyx, Nothing), 116, True, tsmiFont, True, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("18", IIf(Val(cbxFontSize.Text) = 18, My.Resources.hyx, Nothing), 118, True, tsmiFont, True, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("24", IIf(Val(cbxFontSize.Text) = 24, My.Resources.hyx, Nothing), 124, True, tsmiFont, True, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("36", IIf(Val(cbxFontSize.Text) = 36, My.Resources.hyx, Nothing), 136, True, tsmiFont, True, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            ' Bold, italic, underline and strikethrough
            tsmiFont = AddSubMenuItem("", Nothing, True)

            ' The toggle state of each style is read from whether the matching toolbar button's
            ' ForeColor is White; ids 1 to 4 follow the bold, italic, underline and strikethrough
            ' buttons in that order.
            tMenuitem = AddMenuItem("", IIf(FontBoldButton.ForeColor = Color.White, GetOnOffButtonImage(""), GetOnOffButtonImage("")), 1, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            tMenuitem = AddMenuItem("", IIf(FontItalicButton.ForeColor = Color.White, GetOnOffButtonImage(""), GetOnOffButtonImage("")), 2, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            tMenuitem = AddMenuItem("", IIf(FontUnderlineButton.ForeColor = Color.White, GetOnOffButtonImage(""), GetOnOffButtonImage("")), 3, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            tMenuitem = AddMenuItem("", IIf(FontStrikeThroughButton.ForeColor = Color.White, GetOnOffButtonImage(""), GetOnOffButtonImage("")), 4, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            ' A Static local keeps its value across calls. The picker buttons of both color
            ' controls are therefore set up on every build until the flag is set True further
            ' down; if a build fails before that point, the next build sets them up again.
            Static bColorImagesSet As Boolean = False
            If bColorImagesSet = False Then
                ContextMenuTextColor.SetPickerButton(AppUtilities.RenderMenuIcon(My.Resources.iom, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F), StringFormatter.Format("", New String() {}))
            End If

            tsmiFont = AddSubMenuItem(" Font Color", My.Resources.ion, True)
            ' Both color submenus get the same DropDownOpening and DropDownOpened handlers before
            ' their swatch control is placed into them by AddColorSwatchToMenu.
            AddHandler tsmiFont.DropDownOpening, AddressOf OnDropDownOpening
            AddHandler tsmiFont.DropDownOpened, AddressOf OnDropDownOpened
            ' The swatch shows the last recorded text color from m_oLastTextForeColor; the
            ' background swatch below does the same with m_oLastTextBackColor.
            ContextMenuTextColor.ShownColor = m_oLastTextForeColor
            AddColorSwatchToMenu(tsmiFont, ContextMenuTextColor)

            If bColorImagesSet = False Then
                ContextMenuTextBackColor.SetPickerButton(AppUtilities.RenderMenuIcon(My.Resources.iom, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F), StringFormatter.Format("", New String() {}))
            End If

            tsmiFont = AddSubMenuItem(" Background Color", My.Resources.ioj, True)
            AddHandler tsmiFont.DropDownOpening, AddressOf OnDropDownOpening
            AddHandler tsmiFont.DropDownOpened, AddressOf OnDropDownOpened
            ContextMenuTextBackColor.ShownColor = m_oLastTextBackColor
            AddColorSwatchToMenu(tsmiFont, ContextMenuTextBackColor)

            ' Split line formating
            AddMenuSeparator(Nothing)
            tMenuitem = AddMenuItem("ctxDesignClearFormat", My.Resources.hzc, 33, True, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            ' IsEditorModified picks both the image and the enabled state; the paste item below
            ' follows the same pattern with CanPasteFromClipboard.
            tMenuitem = AddMenuItem("ctxDesignWordWrap", IIf(IsEditorModified, DpiScaler.ScaleImage(GetOnOffButtonImage("")), DpiScaler.ScaleImage(GetOnOffButtonImage(""))), 30, IsEditorModified, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("ctxDesignImgAT", IIf(IsEditorModified, DpiScaler.ScaleImage(GetOnOffButtonImage("")), DpiScaler.ScaleImage(GetOnOffButtonImage(""))), 31, IsEditorModified, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("", IIf(CanPasteFromClipboard, DpiScaler.ScaleImage(GetOnOffButtonImage("")), DpiScaler.ScaleImage(GetOnOffButtonImage(""))), 32, CanPasteFromClipboard, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            AddMenuSeparator(Nothing)
            tMenuitem = AddMenuItem("", My.Resources.iox, 13, True, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            Dim oLink As LinkData = Document.CurrentLink
            ' The item with id 36 is enabled only when Document reports a current link with a
            ' non-empty Href.
            Dim bHasLink As Boolean = oLink IsNot Nothing AndAlso oLink.Href.Length > 0
            tMenuitem = AddMenuItem("", My.Resources.ipj, 36, bHasLink, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            ' Alignment
            AddMenuSeparator(Nothing)
            tsmiFont = AddSubMenuItem("", Nothing, True)
            ' Alignment state is read from the ForeColor of the four alignment buttons, as with
            ' the style toggles above.
            tMenuitem = AddMenuItem("", IIf(TextPanelButton4.ForeColor = Color.White, GetOnOffButtonImage(""), GetOnOffButtonImage("")), 14, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("", IIf(FontJustifyLeftButton.ForeColor = Color.White, GetOnOffButtonImage(""), GetOnOffButtonImage("")), 10, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("", IIf(FontJustifyCenterButton.ForeColor = Color.White, GetOnOffButtonImage(""), GetOnOffButtonImage("")), 11, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("", IIf(FontJustifyRightButton.ForeColor = Color.White, GetOnOffButtonImage(""), GetOnOffButtonImage("")), 12, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            ' Lists
            AddMenuSeparator(Nothing)
            tMenuitem = AddMenuItem("", My.Resources.ioo, 6, True, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("", My.Resources.ioy, 7, True, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("", IIf(FontOrderListButton.ForeColor = Color.White, GetOnOffButtonImage(""), GetOnOffButtonImage("")), 8, True, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("", IIf(FontUnorderListButton.ForeColor = Color.White, GetOnOffButtonImage(""), GetOnOffButtonImage("")), 9, True, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            ' Line and Paragraph spacing
            Dim eLineSpacing As FontSettings.LineHeightStep = Document.GetLineHeightStep()
            ' eSpacing starts at Normal and is stepped forward in the loop below, so the enum
            ' needs Normal followed by five consecutive members for the labels and marks to line
            ' up.
            Dim eSpacing As FontSettings.LineHeightStep = FontSettings.LineHeightStep.Normal
            tsmiFont = AddSubMenuItem("ctxDesignLineSpacing", My.Resources.iow, True)
            tMenuitem = AddMenuItem("ctxDesignLineSpacing1", IIf(eLineSpacing = FontSettings.LineHeightStep.Less25Percent, My.Resources.hyx, Nothing), 300, True, tsmiFont, True, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("ctxDesignLineSpacing1.75", IIf(eLineSpacing = FontSettings.LineHeightStep.Less10Percent, My.Resources.hyx, Nothing), 301, True, tsmiFont, True, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            ' Ids 300 and 301 are fixed, and the Normal entry uses 302.
            tMenuitem = AddMenuItem("ctxDesignLineSpacing2", IIf(eSpacing = eLineSpacing, My.Resources.hyx, Nothing), 302, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            For iPercent As Integer = 10 To 50 Step 10
                ' Each pass moves one enum member past Normal. The id is 302 plus that member's
                ' integer value, and the label is "ctxDesignLineSpacing" followed by 10, 20, 30,
                ' 40 or 50 and an asterisk, for example "ctxDesignLineSpacing30*".
                eSpacing = CType(eSpacing + 1, FontSettings.LineHeightStep)
                tMenuitem = AddMenuItem("ctxDesignLineSpacing" & iPercent & "*", IIf(eSpacing = eLineSpacing, My.Resources.hyx, Nothing), 302 + CInt(eSpacing), True, tsmiFont, True, False)
                AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            Next
            tMenuitem = AddMenuItem("ctxDesignLineSpacingDecreaseParaSpace", IIf(Document.HasDecreasedParagraphSpace(), My.Resources.hyx, Nothing), 310, True, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            ' Paragraph formatting
            AddMenuSeparator(Nothing)
            tsmiFont = AddSubMenuItem(" Font Color", My.Resources.iko, True)
            ' The document part at the current position decides which of the four entries, ids 401
            ' to 404, gets the image.
            Dim ppParagraphPos As StyleModel.DocumentPart = Document.GetCurrentDocumentPart()
            tMenuitem = AddMenuItem("ctxDesignTextPos0", IIf(ppParagraphPos = StyleModel.DocumentPart.Header, My.Resources.hyx, Nothing), 401, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("ctxDesignTextPos1", IIf(ppParagraphPos = StyleModel.DocumentPart.Footer, My.Resources.hyx, Nothing), 402, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("ctxDesignTextPos2", IIf(ppParagraphPos = StyleModel.DocumentPart.Body, My.Resources.hyx, Nothing), 403, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("ctxDesignTextPos3", IIf(ppParagraphPos = StyleModel.DocumentPart.Title, My.Resources.hyx, Nothing), 404, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            ' Set only here, after both color pickers were set up, so their setup is skipped on
            ' later builds.
            bColorImagesSet = True

            ' Information
            tMenuitem = AddMenuItem("ctxInfo", My.Resources.iom, 5, Document.CanRemoveFormat(), Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            ' Success/Failure Styling
            Dim bShowSuccessFailureMsg As Boolean = Document.HasSuccessFailureStyle()
            ' Both branches use id 34 and differ only in text and icon; the next item is enabled
            ' only when the document has no success/failure style.
            If bShowSuccessFailureMsg Then
                tMenuitem = AddMenuItem("ctxSuccessFailureAutoStyle", My.Resources.ilj, 34, True, Nothing, False, False)
            Else
                tMenuitem = AddMenuItem("ctxSuccessFailureUpgrade", My.Resources.ilk, 34, True, Nothing, False, False)
            End If
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            ' Use inline styling or classes only
            tMenuitem = AddMenuItem("ctxInlineStyleOnly", My.Resources.iof, 11, Not bShowSuccessFailureMsg, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            ' Split line view
            AddMenuSeparator(Nothing)
            tMenuitem = AddMenuItem("ctxViewUnformatted", My.Resources.ipb, 15, True, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("ctxViewComment", My.Resources.igm, 37, True, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            ' Split line what's this
            AddMenuSeparator(Nothing)
            tMenuitem = AddMenuItem("ctxWhatsThis", My.Resources.hyz, 23, True, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("ctxWhatsNew", My.Resources.hza, 22, True, Nothing, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3

            ' Rightdir (RTL support)
            tsmiFont = AddSubMenuItem("ctxDesignDirection", Nothing, True)
            Dim bMenuIcon As Byte() = Nothing
            Dim bMenuIcon2 As Byte() = Nothing
            ' Exactly one of the two direction entries gets My.Resources.hyx, and the other gets
            ' Nothing.
            If Document.GetTextDirection() = StyleModel.TextDirection.RightToLeft Then
                bMenuIcon2 = My.Resources.hyx
            Else
                bMenuIcon = My.Resources.hyx
            End If
            tMenuitem = AddMenuItem("ctxDesignDirectionLTR", bMenuIcon, 20, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
            tMenuitem = AddMenuItem("ctxDesignDirectionRTL", bMenuIcon2, 21, True, tsmiFont, False, False)
            AddHandler tMenuitem.Click, AddressOf OnMenuItemClick3
        Catch ex As Exception
            AppUtilities.LogError(ex, "clsErrorsProcessFormatStyleCommand", "", False)
        End Try
    End Sub

#End Region

End Class
