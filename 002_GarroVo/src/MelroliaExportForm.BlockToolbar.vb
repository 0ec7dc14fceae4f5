Imports msplugin.clsMsPlugin

Partial Friend Class MelroliaExportForm
    Implements IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Guard flag read by the font family and font size handlers: while it is True they return at
    ''' once, so a combo change raised while a size is being applied is ignored instead of starting
    ''' a second apply.
    ''' </summary>
    Private m_bHoldComboEvents As Boolean
    ''' <summary>
    ''' Runs when any of the ten block panel buttons changes its Enabled state, not when it is
    ''' clicked. Items with no Tag or an empty Tag text are left alone, and the rest get their image
    ''' reset through SetItemImageFromTag. Any exception is logged and not raised.
    ''' </summary>
    Private Sub OnToolItemClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlockPanelButton1.EnabledChanged, BlockPanelButton2.EnabledChanged, BlockPanelButton3.EnabledChanged, BlockPanelButton4.EnabledChanged, BlockPanelButton5.EnabledChanged, BlockPanelButton6.EnabledChanged, BlockPanelButton7.EnabledChanged, BlockPanelButton8.EnabledChanged, BlockPanelButton9.EnabledChanged, BlockPanelButton10.EnabledChanged
        Try
            Dim o As ToolStripItem = TryCast(sender, ToolStripItem)
            If o Is Nothing Then Exit Sub
            If o.Tag Is Nothing Then Exit Sub
            If o.Tag.ToString() = String.Empty Then Exit Sub
            SetItemImageFromTag(o, "")
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Chooses a design command from the numeric Tag of the clicked menu item. The first five tags
    ''' each apply one StyleModel.StyleOption to the document, 20 resets the block style and 21
    ''' applies the content style. Tags 22 to 25 pass the four combinations of the two lock flags to
    ''' ApplyBlockLockState.
    ''' </summary>
    Private Sub OnDesignMenuClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not Document.SelectedElementId.StartsWith("") Then Exit Sub
            Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            Dim o As ToolStripMenuItem = menuItem
            If o Is Nothing Then Exit Sub
            Dim z As Object = o.Tag
            Select Case z
                Case DESIGN_MENU_BORDER
                    Document.ApplyBlockStyleOption(False, False, StyleModel.StyleOption.BlockStyle)
                Case 11
                    Document.ApplyBlockStyleOption(False, False, StyleModel.StyleOption.StyleBorders)
                Case 12
                    Document.ApplyBlockStyleOption(False, False, StyleModel.StyleOption.StyleMargins)
                Case 13
                    Document.ApplyBlockStyleOption(False, False, StyleModel.StyleOption.StyleBackground)
                Case 14
                    Document.ApplyBlockStyleOption(False, False, StyleModel.StyleOption.BlockStyleLayout)
                Case 20
                    ResetBlockStyle()
                Case 21
                    ApplyBlockContentStyle()
                Case 22
                    ' Tags 22 to 25 form a two-flag truth table: 22 is (False, False), 23 is
                    ' (False, True), 24 is (True, False) and 25 is (True, True). For example, tag
                    ' 24 sets the first flag and clears the second.
                    ApplyBlockLockState(False, False)
                Case 23
                    ApplyBlockLockState(False, True)
                Case 24
                    ApplyBlockLockState(True, False)
                Case 25
                    ApplyBlockLockState(True, True)
            End Select
            ' Runs after every branch, including a Tag that matches no case, so the menu state
            ' always reflects the block as it is after the command.
            UpdateTableMenuState()
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Block panel button 1 reads the selected id once, then applies the block style to that same
    ''' element.
    ''' </summary>
    Private Sub OnPreviewLinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlockPanelButton1.Click
        Try
            Dim sElementId As String = Document.SelectedElementId
            If Not sElementId.StartsWith("") Then Exit Sub
            ApplyBlockStyle(sElementId)
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Button 2 opens the link editor for the selected block through EditBlockLink, which selects
    ''' the element again if needed.
    ''' </summary>
    Private Sub OnEditLinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlockPanelButton2.Click
        Try
            Dim sElementId As String = Document.SelectedElementId
            If Not sElementId.StartsWith("") Then Exit Sub
            EditBlockLink(sElementId)
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Button 6 pastes content into the selected block, passing False to PasteContent.
    ''' </summary>
    Private Sub OnRefreshClicked2(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlockPanelButton6.Click
        Try
            If Not Document.SelectedElementId.StartsWith("") Then Exit Sub
            PasteContent(False)
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Button 3 calls ApplyBlockStyleOption with the first flag True and StyleOption.None, then
    ''' refreshes the table menu. Unlike its neighbours it has no Try, so an exception here is not
    ''' logged by this handler.
    ''' </summary>
    Private Sub OnResetClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlockPanelButton3.Click
        Document.ApplyBlockStyleOption(True, False, StyleModel.StyleOption.None)
        UpdateTableMenuState()
    End Sub
    ''' <summary>
    ''' Button 10 passes the selected element id to DeleteBlockItem with True as the second
    ''' argument.
    ''' </summary>
    Private Sub OnOpenClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlockPanelButton10.Click
        Try
            Dim sElementId As String = Document.SelectedElementId
            If Not sElementId.StartsWith("") Then Exit Sub
            DeleteBlockItem(sElementId, True)
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub
    Private Sub OnCloseClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ApplyHtmlStyleChange()
    End Sub
#Region " Font "
    ''' <summary>
    ''' Button 9 passes the selected element id to EditBlockItem.
    ''' </summary>
    Private Sub OnSaveClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlockPanelButton9.Click
        Try
            Dim sElementId As String = Document.SelectedElementId
            If Not sElementId.StartsWith("") Then Exit Sub
            EditBlockItem(sElementId)
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub
    Private Sub OnReloadClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        FocusBrowserDocument()
    End Sub
    Private Sub OnStyleSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles icbFontFamily.SelectedIndexChanged
        ' Both guards must pass: the form must have finished loading, and no apply may already be
        ' running.
        If m_bLoaded = False Then Exit Sub
        If m_bHoldComboEvents = True Then Exit Sub
        Try
            Dim sFontName As String = String.Empty
            Dim eConfig As Choices.ChoiceKind = Choices.ChoiceKind.Configuration_000
            With icbFontFamily
                ' The selected row must hold a FontListItem. A SelectedIndex of -1 makes the Items
                ' lookup throw, and the Catch below logs it.
                Dim item As FontListItem = TryCast(.Items(CType(icbFontFamily, ComboBox).SelectedIndex), FontListItem)
                If item Is Nothing Then
                    Exit Sub
                End If
                ' Val reads the Tag's leading number, so a tag with no leading digits gives 0.
                ' That value then picks between a stored choice and the item's own display text.
                eConfig = CType(Val(item.Tag), Choices.ChoiceKind)
                sFontName = item.DisplayText
            End With
            ' A choice above Configuration_000 takes its family from the stored choice. Otherwise
            ' the display text read above is used as the font name.
            If eConfig > Choices.ChoiceKind.Configuration_000 Then
                sFontName = AppUtilities.GetChoice(eConfig).FontFamily
            End If
            ' An empty name leaves the document untouched.
            If sFontName = String.Empty Then Exit Sub
            ApplyStyleSelection(sFontName, eConfig)
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Applies a font family through the two-snapshot undo pattern shared with ApplySizeChange. The
    ''' element's OuterHtml is recorded before the change and again after it, and the pending entry
    ''' is discarded if the format is not applied or anything throws. The Finally hides the lightbox
    ''' on every exit, including the early return after Cancel.
    ''' </summary>
    Private Sub ApplyStyleSelection(ByVal sFont As String, ByVal eConfig As Choices.ChoiceKind)
        Try
            Dim familyElement As HtmlElement = Document.GetSelectedTextElement()
            If (familyElement Is Nothing) Then Exit Sub
            Dim UseGFonts As Boolean = AppUtilities.glb_bFontUseGoogleFonts
            ' The Google Fonts notice can only appear when the global Google Fonts flag is on and
            ' the chosen font's origin is GoogleFont. It is then shown only while the saved
            ' FontUseGoogleFonts setting is False.
            If UseGFonts = True Then
                Dim config As AppUtilities.FontOrigin = AppUtilities.GetChoice(eConfig).FontType
                Select Case config
                    Case AppUtilities.FontOrigin.GoogleFont
                        Dim showNotice As Boolean = False
                        showNotice = (AppUtilities.GetSetting("FontUseGoogleFonts", False) = False)
                        If showNotice = True Then
                            Dim complexMsg As String = StringFormatter.Format("This font is only available from Google Fonts.", New String() {}) + vbCrLf + StringFormatter.Format("If you want to use this font, you must turn on the ""Use Google Fonts"" preference.", New String() {})
                            Dim btnText As String = StringFormatter.Format("Preferences...", New String() {})
                            Dim bFlag As Boolean = False
                            ' The lightbox is shown for the length of the modal message and hidden
                            ' right after it. The Finally hides it again whatever happens.
                            SetLightboxVisible(True, True, 0UI)
                            Dim r As MsgBoxResult = AppUtilities.ShowMessage(Me, complexMsg, 49, btnText, bFlag)
                            ' If bFlag comes back True, the preference is saved before the Cancel
                            ' test, so it is stored even when the user cancels.
                            If bFlag Then AppUtilities.SaveSetting("FontUseGoogleFonts", True)
                            SetLightboxVisible(False, True, 0UI)
                            If r = MsgBoxResult.Cancel Then
                                ' Cancelling resets the format controls so the combo stops showing
                                ' the font that was not applied.
                                RefreshFormatControls()
                                Exit Sub
                            End If
                        End If
                End Select
            End If
            ' Undo snapshot taken before the change (fourth argument False). It is keyed by the
            ' element id, so the after snapshot can be paired with it.
            ApplyStyle("", HistoryState.ChangeKind.TextEdit, familyElement.OuterHtml, False, ElementHelper.GetElementId(familyElement), Nothing, "", "", False, Nothing, 0)
            If Document.ApplyFormat(StyleModel.ColorMode.Family, sFont) = True Then
                Document.CleanupContent()
                Document.UpdateSelection()
                ' After cleanup the element is looked up again by its id, so the redo snapshot
                ' reads the DOM as it now stands. If the id is gone, the throw sends control to
                ' the Catch, which drops the pending undo entry.
                familyElement = MainBrowser.Document.GetElementById(ElementHelper.GetElementId(familyElement))
                If (familyElement Is Nothing) Then Throw New Exception(StringFormatter.Format("Internal error", New String() {}))
                ApplyStyle("", HistoryState.ChangeKind.TextEdit, familyElement.OuterHtml, True, ElementHelper.GetElementId(familyElement), Nothing, "", "", False, Nothing, 0)
                RefreshFormatControls()
            Else
                ' ApplyFormat returned False, so the before snapshot is discarded and no empty
                ' undo step is left behind.
                UndoRedo.DiscardPending()
            End If
        Catch ex As Exception
            UndoRedo.DiscardPending()
            AppUtilities.LogError(ex, "", "", False)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try
    End Sub
    ''' <summary>
    ''' Lets only the digits 0 to 9 and Backspace through, and swallows every other key. Text can
    ''' still arrive by other means, which is why OnSizeTextChanged parses with Val.
    ''' </summary>
    Private Sub OnSizeKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbxFontSize.KeyPress
        Select Case e.KeyChar
            Case "0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c, ControlChars.Back
            Case Else
                e.KeyChar = String.Empty
                e.Handled = True
        End Select
    End Sub
    Private Sub OnSizeTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxFontSize.TextChanged
        If m_bLoaded = False Then Exit Sub
        If m_bHoldComboEvents = True Then Exit Sub
        Try
            ' Val takes the leading digits: "12abc" gives 12, and empty or non-numeric text gives
            ' 0. Anything below 1 leaves through Exit Try without applying a size.
            Dim iValue As Integer = Val(cbxFontSize.Text)
            If iValue < 1 Then Exit Try
            ' Set only once a size will really be applied, so TextChanged events raised during the
            ' apply are ignored. The line after the Try clears it again on every path, because the
            ' Catch swallows any exception.
            m_bHoldComboEvents = True
            ApplySizeChange(iValue)
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
        m_bHoldComboEvents = False
    End Sub
    ''' <summary>
    ''' Applies a font size in points through the same before and after undo snapshots as
    ''' ApplyStyleSelection, using ColorMode.Size and the integer size. If no text element is
    ''' selected, nothing is recorded.
    ''' </summary>
    Private Sub ApplySizeChange(ByVal iSize As Integer)
        Try
            Dim sizeElement As HtmlElement = Document.GetSelectedTextElement()
            If sizeElement Is Nothing Then Exit Sub
            ApplyStyle("", HistoryState.ChangeKind.TextEdit, sizeElement.OuterHtml, False, ElementHelper.GetElementId(sizeElement), Nothing, "", "", False, Nothing, 0)
            If Document.ApplyFormat(StyleModel.ColorMode.Size, iSize) = True Then
                Document.CleanupContent()
                Document.UpdateSelection()
                sizeElement = MainBrowser.Document.GetElementById(ElementHelper.GetElementId(sizeElement))
                If (sizeElement Is Nothing) Then Throw New Exception(StringFormatter.Format("Internal error", New String() {}))
                ApplyStyle("", HistoryState.ChangeKind.TextEdit, sizeElement.OuterHtml, True, ElementHelper.GetElementId(sizeElement), Nothing, "", "", False, Nothing, 0)
                RefreshFormatControls()
            Else
                UndoRedo.DiscardPending()
            End If
        Catch ex As Exception
            UndoRedo.DiscardPending()
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub
#End Region
    ' Begin text method.
    Private Sub ApplyButtonAction(ByVal element As HtmlElement, ByVal eAlign As StyleModel.Alignment)
        ' Climbs from the element's parent, so the element itself is never tested, until an
        ' ancestor's id passes the prefix test. If no ancestor qualifies, it returns without
        ' touching undo. Otherwise it snapshots that ancestor, asks the document to create a link
        ' with the given alignment, and records the redo snapshot only when CreateLink succeeds.
        Try
            Dim parentElement As HtmlElement = element.Parent
            While parentElement IsNot Nothing
                Dim sParentTextElementid As String = ElementHelper.GetElementId(parentElement)
                If sParentTextElementid.StartsWith("") = True Then
                    ' This is a text object we can edit.
                    Exit While
                Else
                    parentElement = parentElement.Parent
                End If
            End While
            If parentElement Is Nothing Then Exit Sub
            ' Grab the undo buffer.
            ApplyStyle("Create link", HistoryState.ChangeKind.Button, parentElement.OuterHtml, False, ElementHelper.GetElementId(parentElement), Nothing, "", "", False, Nothing, 0)
            ' Make the link.
            If Document.CreateLink(parentElement, eAlign) = True Then
                ' Store the redo buffer.
                ApplyStyle("Create link", HistoryState.ChangeKind.Button, parentElement.OuterHtml, True, ElementHelper.GetElementId(parentElement), Nothing, "", "", False, Nothing, 0)
                UpdateLinkState()
            Else
                ' CreateLink reported failure, so the "Create link" undo snapshot taken above is
                ' discarded.
                UndoRedo.DiscardPending()
            End If
        Catch ex As Exception
            UndoRedo.DiscardPending()
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub
    ' End text method.
    ' Begin table subfunction.
    Friend Function FindStyleElement(ByVal element As HtmlElement, ByVal useFirstPrefix As Boolean) As HtmlElement
        ' Returns Nothing when the element is missing, has no id, fails the id prefix test, or any
        ' step throws. Otherwise a search id is built from the element's id with a prefix removed
        ' and another put in front, and the result of the browser document's All lookup is
        ' returned as is.
        Dim foundElement As HtmlElement = Nothing
        Try
            If (element Is Nothing) Then Exit Try
            If element.Id Is Nothing Then Exit Try
            If ElementHelper.GetElementId(element).StartsWith("") = False Then Exit Try
            Dim sElementId As String = element.Id.Replace("", String.Empty)
            Dim sSearchId As String = String.Empty
            If useFirstPrefix = True Then
                sSearchId = "" + sElementId
            Else
                sSearchId = "" + sElementId
            End If
            foundElement = MainBrowser.Document.All(sSearchId)
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
        ' Every early exit uses Exit Try rather than Return, so this single return point hands
        ' back either the lookup result or Nothing.
        Return foundElement
    End Function
    Friend Function FindAlternateStyleElement(ByVal element As HtmlElement, ByVal useFirstPrefix As Boolean) As HtmlElement
        ' Follows the same guard, strip and prefix lookup steps as FindStyleElement, with its own
        ' search prefixes.
        Dim foundElement As HtmlElement = Nothing
        Try
            If (element Is Nothing) Then Exit Try
            If element.Id Is Nothing Then Exit Try
            If ElementHelper.GetElementId(element).StartsWith("") = False Then Exit Try
            Dim sElementId As String = element.Id.Replace("", String.Empty)
            Dim sSearchId As String = String.Empty
            If useFirstPrefix = True Then
                sSearchId = "" + sElementId
            Else
                sSearchId = "" + sElementId
            End If
            foundElement = MainBrowser.Document.All(sSearchId)
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
        Return foundElement
    End Function
    ' End table subfunction.

    ''' <summary>
    ''' Shows on the text toolbar whether the selection now carries a link.
    ''' </summary>
    Private Sub UpdateLinkState()
        RefreshFormatControls()
    End Sub

    ''' <summary>
    ''' Edits the link of the element sElementId: selects it, then opens the link editor.
    ''' </summary>
    Private Sub EditBlockLink(ByVal sElementId As String)
        ' Does nothing when the id is not in the browser document. The element is selected only
        ' when it is not already the selection, so InsertOrEditLink runs with this element
        ' selected.
        Dim oElement As HtmlElement = MainBrowser.Document.GetElementById(sElementId)
        If oElement Is Nothing Then Exit Sub
        If Document.SelectedElementId <> sElementId Then Document.SelectElement(oElement, False, False)
        InsertOrEditLink()
    End Sub
End Class
