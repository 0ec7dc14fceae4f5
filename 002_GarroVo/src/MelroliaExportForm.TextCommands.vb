Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

#Region "toolbar button clicked"
    ''' <summary>
    ''' a menu item was clicked
    ''' </summary>
    Private Sub OnMenuItemClick3(ByVal sender As Object, ByVal e As EventArgs)
        ' Dispatches a clicked menu item by its Tag. Single tags pick a style, alignment, list,
        ' direction or editing command. Tag ranges carry a value in the number itself, such as a
        ' size, a line height or a choice kind. Senders that are not a ToolStripMenuItem are
        ' ignored, and any exception refreshes UndoRedo before it is logged.
        Try
            Dim tsi As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            If tsi Is Nothing Then
                Return
            End If
            Select Case tsi.Tag
                Case 1
                    ApplyStyleByName(StringTable.GetString("", 62760))
                Case 2
                    ApplyStyleByName(StringTable.GetString("", 61367))
                Case 3
                    ApplyStyleByName(StringTable.GetString("", 58895))
                Case 4
                    ApplyStyleByName(StringTable.GetString("", 62282))
                Case 5
                    ApplyStyleByName(StringTable.GetString("", 57608))
                ' Tags 6 and 7 share one call: 6 inserts an ordered list and 7 an unordered one.
                Case 6, 7
                    ApplyListType(tsi.Tag = 6)
                ' Tag 9 outdents and tag 8 indents. This matches the tag 9 given to the list-state
                ' item in BuildDropDownMenu.
                Case 8, 9
                    ApplyListState(tsi.Tag = 9)
                Case DESIGN_MENU_BORDER
                    ApplyFormatCommand(StyleModel.Alignment.Left)
                Case 11
                    ApplyFormatCommand(StyleModel.Alignment.Center)
                Case 12
                    ApplyFormatCommand(StyleModel.Alignment.Right)
                Case 13
                    InsertOrEditLink()
                Case 14
                    ApplyFormatCommand(StyleModel.Alignment.Full)
                Case 15
                    EditTextItem()
                Case 20, 21
                    ' Direction changes follow the same before/after undo pattern as
                    ' ApplyTextEdit, but they record direction values instead of HTML. The
                    ' document's current direction opens the step. The requested direction (21
                    ' gives right-to-left, 20 left-to-right) closes it only if
                    ' SetParagraphTextDirection reports success; otherwise UndoRedo.Refresh is
                    ' called instead. Without a current text block nothing is recorded.
                    Dim oTextBlock As HtmlElement = Document.GetCurrentTextBlock()
                    If oTextBlock Is Nothing Then
                        Return
                    End If
                    Dim texttd As StyleModel.TextDirection = StyleModel.TextDirection.LeftToRight
                    If tsi.Tag = 21 Then
                        texttd = StyleModel.TextDirection.RightToLeft
                    End If
                    Dim oStyleDefTextDir As StyleModel.TextDirection = Document.GetTextDirection()
                    ApplyStyle(StringTable.GetString("", 58169), HistoryState.ChangeKind.ParagraphRTL, oStyleDefTextDir, False, ElementHelper.GetElementId(oTextBlock), Nothing, "", "", False, Nothing, 0)
                    If Document.SetParagraphTextDirection(texttd) Then
                        ApplyStyle(StringTable.GetString("", 58169), HistoryState.ChangeKind.ParagraphRTL, texttd, True, ElementHelper.GetElementId(oTextBlock), Nothing, "", "", False, Nothing, 0)
                    Else
                        UndoRedo.Refresh()
                    End If
                Case 22
                    InsertSymbol(CharacterPickerDialog.ViewMode.SpecialCharacters)
                Case 23
                    InsertSymbol(CharacterPickerDialog.ViewMode.Emoji)
                Case 30
                    ApplyTextEdit2()
                Case 31
                    ResetEditorState()
                Case 32
                    PasteTextEdit()
                Case 33
                    Document.CleanSelectedBlocks()
                Case 34
                    ToggleElementAttribute()
                Case 35
                    ApplyDocumentPart()
                Case 36
                    ApplyTextEdit()
                Case 37
                    ApplyCellEdit()
                Case 109 To 136
                    ' The tag carries the size. For example, tag 112 gives Val(112) - 100 = 12, so
                    ' the range 109 to 136 maps to 9 to 36.
                    Dim iContBlockType As Integer = CInt(Val(tsi.Tag) - 100)
                    ApplySizeChange(iContBlockType)
                Case 201 To 214
                    ' Items 201 to 214 apply their own caption text, with -1 cast to ChoiceKind.
                    ' The 1200 range below passes a real kind instead.
                    ApplyStyleSelection(tsi.Text, CType(-1, Choices.ChoiceKind))
                Case 300 To 307
                    ' Tags 300 to 307 map onto line-height steps offset by 302. Tag 300 gives -2,
                    ' 302 gives 0 and 307 gives 5.
                    Dim eLineHeight As FontSettings.LineHeightStep = CType(Val(tsi.Tag) - 302, FontSettings.LineHeightStep)
                    ApplyTextEdit(eLineHeight)
                Case 310
                    ' The flag is True when the item currently shows no image.
                    ApplyFormatFlag(tsi.Image Is Nothing)
                Case 401
                    ApplyTextEditWithOptions(StyleModel.DocumentPart.Header)
                Case 402
                    ApplyTextEditWithOptions(StyleModel.DocumentPart.Footer)
                Case 403
                    ApplyTextEditWithOptions(StyleModel.DocumentPart.Body)
                Case 404
                    ApplyTextEditWithOptions(StyleModel.DocumentPart.Title)
                Case 1000
                    ' Tags 1000 to 1002 act on the word and mouse position kept from the last text
                    ' context menu. They replace that word with the item's text, add the word to
                    ' the spell checker, or ignore it.
                    Document.ReplaceWordAt(m_tLastTextContextMousePos, tsi.Text)
                Case 1001
                    My.Application.SpellCheck.AddWord(m_sLastTextContextWord)
                Case 1002
                    My.Application.SpellCheck.IgnoreWord(m_sLastTextContextWord)
                Case 1100 To 1199
                    ' Any tag from 1100 to 1199 sets the spell-check language to the item's
                    ' caption.
                    My.Application.SpellCheck.LanguageTag = tsi.Text
                Case 1200 To 1299
                    ' The tag minus 1200 is the choice kind, so 1203 gives kind 3. Only kinds from
                    ' 0 to DESIGN_MENU_LABEL_HEIGHT are applied, and the choice's name is passed
                    ' along with the kind.
                    Dim kind As Choices.ChoiceKind = CType(tsi.Tag - 1200, Choices.ChoiceKind)
                    Select Case kind
                        Case 0 To DESIGN_MENU_LABEL_HEIGHT
                            ApplyStyleSelection(AppUtilities.GetChoice(kind).Name, kind)
                    End Select
            End Select
        Catch ex As Exception
            UndoRedo.Refresh()
            AppUtilities.LogError(ex, StringTable.GetString("", 58177), "", False)
        End Try

    End Sub
#End Region

#Region "Methods"

#Region "GUI"

#Region "InitGUI"

#Region "InitMelrolia"

    ''' <summary>
    '''     initializes the tags of the menu panels
    ''' </summary>
    Private Sub ApplyButtonTags()
        ' Each menu panel's Tag gets a PanelItem holding its caption, icon, colours and three
        ' flags. The two extra panels use the dark tooltip colours, and the others use the 3D
        ' tooltip colours.
        MenuExtraPanel2.Tag = New PanelItem(StringTable.GetString("", 62922), My.Resources.igk, AppUtilities.ToolTipDarkBack, AppUtilities.ToolTipDarkBack,
                                AppUtilities.ToolTipDarkBorder, Color.White, True, True, True)
        MenuExtraPanel1.Tag = New PanelItem(StringTable.GetString("", 60506), My.Resources.igk, AppUtilities.ToolTipDarkBack, AppUtilities.ToolTipDarkBack,
                                AppUtilities.ToolTipDarkBorder, Color.White, True, True, True)
        MenuOpenPanel.Tag = New PanelItem(StringTable.GetString("", 60461), My.Resources.igs, Color.White, AppUtilities.ToolTip3dFgDisabled, AppUtilities.ToolTip3dBottomLight, AppUtilities.ToolTip3dTopDark, False, False, True)
        MenuSavePanel.Tag = New PanelItem(StringTable.GetString("", 60971), My.Resources.igv, Color.White, AppUtilities.ToolTip3dFgDisabled, AppUtilities.ToolTip3dBottomLight, AppUtilities.ToolTip3dTopDark, False, False, True)
        ' The preview panel's first flag is the inverse of the global borders setting, where its
        ' neighbours pass a fixed False.
        MenuPreviewPanel.Tag = New PanelItem(StringTable.GetString("", 60895), My.Resources.igu, Color.White, AppUtilities.ToolTip3dFgDisabled, AppUtilities.ToolTip3dBottomLight, AppUtilities.ToolTip3dTopDark, Not AppUtilities.gbBordersShow, False, True)
        MenuHelpPanel.Tag = New PanelItem(StringTable.GetString("", 62883), My.Resources.igp, Color.White, AppUtilities.ToolTip3dFgDisabled, AppUtilities.ToolTip3dBottomLight, AppUtilities.ToolTip3dTopDark, False, False, True)
        ' Run mode 3 gives the export panel another icon, the split-button colours and different
        ' flags. Every other mode styles it like the Open and Save panels.
        Select Case m_eRunMode
            Case 3
                MenuExportPanel.Tag = New PanelItem(StringTable.GetString("", 63393), My.Resources.igo, AppUtilities.BackColorTBSplit, AppUtilities.BackColorTBSplit, AppUtilities.BackColorTBSplitBorder, Color.White, True, False, False)
            Case Else
                MenuExportPanel.Tag = New PanelItem(StringTable.GetString("", 63393), My.Resources.ign, Color.White, AppUtilities.ToolTip3dFgDisabled, AppUtilities.ToolTip3dBottomLight, AppUtilities.ToolTip3dTopDark, False, False, True)
        End Select
        ' All tags, including the template row's, are set before any panel is painted. Every panel
        ' is painted with the same False, True arguments.
        ApplyTemplateTag(TemplateRowIndex)
        PaintPanel(MenuExtraPanel2, False, True)
        PaintPanel(MenuExtraPanel1, False, True)
        PaintPanel(MenuOpenPanel, False, True)
        PaintPanel(MenuSavePanel, False, True)
        PaintPanel(MenuExportPanel, False, True)
        PaintPanel(MenuPreviewPanel, False, True)
        PaintPanel(MenuHelpPanel, False, True)
    End Sub
#End Region

#Region "InitStyles"
    ''' <summary>
    ''' sets the fonts of the form, its labels and its toolbars
    ''' </summary>
    Private Sub ApplyFonts()
        ' Three fonts are made: 8 pt regular for the small style labels, 13 pt bold for the two
        ' titles, and 9 pt regular for the form.
        Dim fontXx2 As Font = AppUtilities.CreateFont(8.0F, FontStyle.Regular)
        Dim fontXx1 As Font = AppUtilities.CreateFont(13.0F, FontStyle.Bold)
        Me.Font = AppUtilities.CreateFont(9.0F, FontStyle.Regular)
        StyleBackColorLabel.Font = fontXx2
        StylePaletteLabel.Font = fontXx2
        LibrariesTitleLabel.Font = fontXx1
        StylesTitleLabel.Font = fontXx1
        StyleExpandLabel.Font = fontXx2
        ' Font here is the form's Font, which was just set to 9 pt, so every toolbar and panel
        ' below gets the form's font.
        ToolPanel1.Font = Font
        TextPanel.Font = Font
        ToolPanel2.Font = Font
        tspUndo.Font = Font
        ToolPanel3.Font = Font
        ToolPanel4.Font = Font
        BlockPanel.Font = Font
    End Sub

    ''' <summary>
    ''' builds the drop-down menus
    ''' </summary>
    Private Sub BuildDropDownMenu()
        ' The items are cleared first, so calling this again rebuilds the list instead of adding a
        ' second set.
        With ToolPanel4Button7.DropDownItems
            .Clear()
        End With

        ToolPanel4Button7.ShowDropDownArrow = False
        ToolPanel4Button7.DropDown.BackColor = AppUtilities.BackColor4d2Side

        ' Every item gets white text, a numeric Tag, an unrotated icon from RenderMenuIcon, and
        ' OnStyleItemClicked as its click handler. The tag numbers here (5, 6, 7, 4) also appear
        ' as cases in OnMenuItemClick3.
        Dim tsiTable50 As ToolStripItem = ToolPanel4Button7.DropDownItems.Add(StringFormatter.Format(StringTable.GetString("", 59726)))
        tsiTable50.ForeColor = Color.White
        tsiTable50.Tag = 5
        tsiTable50.Image = AppUtilities.RenderMenuIcon(My.Resources.imr, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
        AddHandler tsiTable50.Click, AddressOf OnStyleItemClicked

        Dim tsiTable200 As ToolStripItem = ToolPanel4Button7.DropDownItems.Add(StringFormatter.Format(StringTable.GetString("", 61257)))
        tsiTable200.ForeColor = Color.White
        tsiTable200.Tag = 6
        tsiTable200.Image = AppUtilities.RenderMenuIcon(My.Resources.imq, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
        AddHandler tsiTable200.Click, AddressOf OnStyleItemClicked

        Dim tsiFrame50 As ToolStripItem = ToolPanel4Button7.DropDownItems.Add(StringFormatter.Format(StringTable.GetString("", 60763)))
        tsiFrame50.ForeColor = Color.White
        tsiFrame50.Tag = 7
        tsiFrame50.Image = AppUtilities.RenderMenuIcon(My.Resources.imo, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
        AddHandler tsiFrame50.Click, AddressOf OnStyleItemClicked

        Dim tsiPlainText As ToolStripItem = ToolPanel4Button7.DropDownItems.Add(StringFormatter.Format(StringTable.GetString("", 58591)))
        tsiPlainText.ForeColor = Color.White
        tsiPlainText.Tag = 4
        tsiPlainText.Image = AppUtilities.RenderMenuIcon(My.Resources.imp, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
        AddHandler tsiPlainText.Click, AddressOf OnStyleItemClicked

        ' The second button's list is cleared and styled the same way. Its items carry
        ' DESIGN_MENU_BORDER, 11, 12 and 9.
        ToolPanel4Button8.DropDownItems.Clear()
        ToolPanel4Button8.ShowDropDownArrow = False
        ToolPanel4Button8.DropDown.BackColor = AppUtilities.BackColor4d2Side

        Dim tsiAlignLeft As ToolStripItem = ToolPanel4Button8.DropDownItems.Add(StringFormatter.Format(StringTable.GetString("", 62561)))
        tsiAlignLeft.ForeColor = Color.White
        tsiAlignLeft.Tag = DESIGN_MENU_BORDER
        tsiAlignLeft.Image = AppUtilities.RenderMenuIcon(My.Resources.imm, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
        AddHandler tsiAlignLeft.Click, AddressOf OnStyleItemClicked

        Dim tsiAlignCenter As ToolStripItem = ToolPanel4Button8.DropDownItems.Add(StringFormatter.Format(StringTable.GetString("", 61345)))
        tsiAlignCenter.ForeColor = Color.White
        tsiAlignCenter.Tag = 11
        tsiAlignCenter.Image = AppUtilities.RenderMenuIcon(My.Resources.iml, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
        AddHandler tsiAlignCenter.Click, AddressOf OnStyleItemClicked

        Dim tsiAlignRight As ToolStripItem = ToolPanel4Button8.DropDownItems.Add(StringFormatter.Format(StringTable.GetString("", 57430)))
        tsiAlignRight.ForeColor = Color.White
        tsiAlignRight.Tag = 12
        tsiAlignRight.Image = AppUtilities.RenderMenuIcon(My.Resources.imj, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
        AddHandler tsiAlignRight.Click, AddressOf OnStyleItemClicked

        Dim tsiListState As ToolStripItem = ToolPanel4Button8.DropDownItems.Add(StringFormatter.Format(StringTable.GetString("", 59184)))
        tsiListState.ForeColor = Color.White
        tsiListState.Tag = 9
        tsiListState.Image = AppUtilities.RenderMenuIcon(My.Resources.imk, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
        AddHandler tsiListState.Click, AddressOf OnStyleItemClicked
    End Sub

#End Region

#Region "Update Styles Toolbar"
    ''' <summary>
    ''' Refreshes the element toolbar for the selected element. Only ids that start with a fixed
    ''' prefix are handled. The element is resolved through the browser's All collection. It is then
    ''' summarized in an ElementContent built from the element, its first and last style elements,
    ''' and the active part.
    ''' </summary>
    Private Sub UpdateSelectedElementControls()
        Dim sElementId As String = Document.SelectedElementId
        If Not sElementId.StartsWith(StringTable.GetString("", 58975)) Then
            Return
        End If
        Dim currentSyleObject As HtmlElement = MainBrowser.Document.All(sElementId)
        If currentSyleObject Is Nothing Then
            Return
        End If
        Dim firstStyleElement As HtmlElement = FindStyleElement(currentSyleObject, True)
        Dim lastStyleElement As HtmlElement = FindStyleElement(currentSyleObject, False)

        Dim cs As New ElementContent(currentSyleObject, firstStyleElement, lastStyleElement, Document.ActivePart)
        If cs Is Nothing Then
            Return
        End If

        ' A positive VideoImageSource hides the sources, the crop separator and the options menu.
        ' Otherwise they are shown, and the options menu is enabled only when VideoKeyframes has
        ' at least one entry.
        If cs.VideoImageSource > 0 Then
            tbdSources.Visible = False
            tbdSep_LockMedia_Crop.Visible = False
            tbbOptionsPopupMenu.Visible = False
        Else
            tbbOptionsPopupMenu.Enabled = cs.VideoKeyframes.Length > 0
            tbdSources.Visible = True
            tbdSep_LockMedia_Crop.Visible = True
            tbbOptionsPopupMenu.Visible = True
        End If

        ' The lock button's Tag and tooltip switch with the Locked state. SetItemImageFromTag uses
        ' that Tag in its image key while the button is disabled.
        If cs.Locked Then
            ToolPanel1Button5.Tag = StringTable.GetString("", 61446)
            ToolPanel1Button5.ToolTipText = StringFormatter.Format(StringTable.GetString("", 60053))
        Else
            ToolPanel1Button5.Tag = StringTable.GetString("", 59693)
            ToolPanel1Button5.ToolTipText = StringFormatter.Format(StringTable.GetString("", 60502))
        End If
        ApplyPrefixedItemForeColor(ToolPanel1Button5, False, StringTable.GetString("", 62758))

        ' Paste is enabled when the clipboard holds data in any one of three formats.
        ToolPanel1Button12.Enabled = Clipboard.ContainsData(StringTable.GetString("", 58843)) OrElse Clipboard.ContainsData(StringTable.GetString("", 62721)) OrElse
                                Clipboard.ContainsData(StringTable.GetString("", 58803))
        ' Each alignment button is highlighted only when ParagraphAlignment equals its value, so
        ' at most one of the five is lit. Full alignment lights none of them.
        ApplyPrefixedItemForeColor(ToolPanel1Button6, cs.ParagraphAlignment = StyleModel.Alignment.Left, StringTable.GetString("", 62758))
        ApplyPrefixedItemForeColor(ToolPanel1Button7, cs.ParagraphAlignment = StyleModel.Alignment.Center, StringTable.GetString("", 62758))
        ApplyPrefixedItemForeColor(ToolPanel1Button8, cs.ParagraphAlignment = StyleModel.Alignment.Right, StringTable.GetString("", 62758))
        ApplyPrefixedItemForeColor(ToolPanel1Button9, cs.ParagraphAlignment = StyleModel.Alignment.FloatLeft, StringTable.GetString("", 62758))
        ApplyPrefixedItemForeColor(ToolPanel1Button10, cs.ParagraphAlignment = StyleModel.Alignment.FloatRight, StringTable.GetString("", 62758))

        ' The border button switches Tag and tooltip like the lock button. Button 14 is enabled
        ' only when the element has no border.
        If cs.Bordered Then
            ToolPanel1Button13.Tag = StringTable.GetString("", 61332)
            ToolPanel1Button13.ToolTipText = StringFormatter.Format(StringTable.GetString("", 59021))
        Else
            ToolPanel1Button13.Tag = StringTable.GetString("", 58519)
            ToolPanel1Button13.ToolTipText = StringFormatter.Format(StringTable.GetString("", 61713))
        End If
        ToolPanel1Button14.Enabled = Not cs.Bordered
        ApplyPrefixedItemForeColor(ToolPanel1Button13, False, StringTable.GetString("", 62758))
    End Sub

#End Region

#Region "UpdateGui"

    ''' <summary>
    ''' Runs whenever any of the sixteen ToolPanel1 buttons changes its Enabled state, so each
    ''' button's image follows enabling and disabling. Items without a Tag are skipped, and errors
    ''' are only logged.
    ''' </summary>
    Private Sub OnToolItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolPanel1Button1.EnabledChanged, ToolPanel1Button2.EnabledChanged, ToolPanel1Button3.EnabledChanged, ToolPanel1Button4.EnabledChanged, ToolPanel1Button5.EnabledChanged, ToolPanel1Button6.EnabledChanged, ToolPanel1Button7.EnabledChanged, ToolPanel1Button8.EnabledChanged, ToolPanel1Button9.EnabledChanged, ToolPanel1Button10.EnabledChanged, ToolPanel1Button11.EnabledChanged, ToolPanel1Button12.EnabledChanged, ToolPanel1Button13.EnabledChanged, ToolPanel1Button14.EnabledChanged, ToolPanel1Button15.EnabledChanged, ToolPanel1Button16.EnabledChanged
        Try
            Dim cTsi As ToolStripItem = TryCast(sender, ToolStripItem)
            If cTsi Is Nothing OrElse cTsi.Tag Is Nothing OrElse cTsi.Tag.ToString = String.Empty Then
                Return
            End If
            SetItemImageFromTag(cTsi, StringTable.GetString("", 62758))
        Catch exnfc As Exception
            AppUtilities.LogError(exnfc, StringTable.GetString("", 57432), "", False)
        End Try
    End Sub

    Private Sub SetItemImageFromTag(ByVal cTsi As ToolStripItem, ByVal sFocus As String)
        ' Does nothing until the on/off image collection holds entries.
        If m_oOnOffBtnColl.Count = 0 Then
            Return
        End If
        If Not cTsi.Enabled Then
            ' A disabled item gets an image looked up by a normalized key made of fixed pieces,
            ' the focus prefix and the item's Tag. An enabled item goes to
            ' ApplyPrefixedItemForeColor instead, with its current white fore colour passed as the
            ' highlight flag.
            Dim sImgTxt As String = StringTable.GetString("", 58140) & sFocus & StringTable.GetString("", 63279) & cTsi.Tag & StringTable.GetString("", 60663)
            cTsi.Image = GetOnOffButtonImage(StringFormatter.Normalize(sImgTxt))
            Return
        End If
        ApplyPrefixedItemForeColor(cTsi, cTsi.ForeColor.Equals(Color.White), sFocus)
    End Sub
#End Region

#End Region

#End Region
#End Region

    ''' <summary>
    ''' Runs a browser editing command (Bold, Italic, JustifyLeft, InsertOrderedList ...) on the selected
    ''' text, with an undo step around it.
    ''' </summary>
    Private Sub ExecuteTextCommand(ByVal sCommand As String)
        ' Wraps every command in one undo step keyed by the element id. The selected text
        ' element's outer HTML is recorded before ExecCommand and again after it.
        Try
            Dim element As HtmlElement = Document.GetSelectedTextElement()
            If element Is Nothing OrElse MainBrowser.Document Is Nothing Then Exit Sub
            Dim sId As String = ElementHelper.GetElementId(element)
            ApplyStyle(sCommand, HistoryState.ChangeKind.TextEdit, element.OuterHtml, False, sId, Nothing, "", "", False, Nothing, 0)
            MainBrowser.Document.ExecCommand(sCommand, False, Nothing)
            ' ExecCommand can replace the element, so it is looked up again by id. If none
            ' remains, the pending step is dropped instead of completed.
            element = MainBrowser.Document.GetElementById(sId)
            If element Is Nothing Then
                UndoRedo.DropPendingStep()
                Exit Sub
            End If
            ApplyStyle(sCommand, HistoryState.ChangeKind.TextEdit, element.OuterHtml, True, sId, Nothing, "", "", False, Nothing, 0)
            RefreshFormatControls()
        Catch ex As Exception
            ' A failure at any point drops the pending step, then logs the error with the command
            ' name as its message.
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, sCommand, "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the name straight through, so the caller's string must be an ExecCommand command
    ''' name.
    ''' </summary>
    Private Sub ApplyStyleByName(ByVal sCommand As String)
        ExecuteTextCommand(sCommand)
    End Sub

    Private Sub ApplyFormatCommand(ByVal eAlignment As StyleModel.Alignment)
        ' Only Center, Right and Full have their own commands. Left and every other value,
        ' including FloatLeft and FloatRight, fall back to JustifyLeft.
        Select Case eAlignment
            Case StyleModel.Alignment.Center
                ExecuteTextCommand("JustifyCenter")
            Case StyleModel.Alignment.Right
                ExecuteTextCommand("JustifyRight")
            Case StyleModel.Alignment.Full
                ExecuteTextCommand("JustifyFull")
            Case Else
                ExecuteTextCommand("JustifyLeft")
        End Select
    End Sub

    Private Sub ApplyListType(ByVal bOrdered As Boolean)
        ' True inserts an ordered list. From the menu, tag 6 passes True and tag 7 passes False.
        ExecuteTextCommand(If(bOrdered, "InsertOrderedList", "InsertUnorderedList"))
    End Sub

    Private Sub ApplyListState(ByVal bOutdent As Boolean)
        ' True outdents. From the menu, tag 9 passes True and tag 8 passes False.
        ExecuteTextCommand(If(bOutdent, "Outdent", "Indent"))
    End Sub
End Class
