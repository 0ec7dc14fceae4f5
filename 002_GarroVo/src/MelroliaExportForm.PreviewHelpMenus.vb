Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' File-type info for the browser: its FriendlyName labels the browser item of the source menu,
    ''' and its IconBitmap serves both the browser item and the HTML-source item. An empty
    ''' FriendlyName leaves the browser item disabled.
    ''' </summary>
    Private m_tBrowserInfo As AppUtilities.FileTypeInfo
    ''' <summary>
    ''' Tick-count deadline compared with AppUtilities.GetTickCount. While it is nonzero and still
    ''' ahead of the current tick, a new mouse-down on the panel that last opened the menu is
    ''' ignored. Zero turns the wait off. This file only reads it.
    ''' </summary>
    Private m_ulMenuMinWait As ULong
    ''' <summary>
    ''' File-type info for email: its FriendlyName labels the spam-check item and its IconBitmap is
    ''' that item's icon. An empty FriendlyName leaves that item disabled.
    ''' </summary>
    Private m_tEmailInfo As AppUtilities.FileTypeInfo
    ''' <summary>
    ''' Only its IconBitmap is used here, as the icon of the edit-code item.
    ''' </summary>
    Private m_tTxtInfo As AppUtilities.FileTypeInfo

    ''' <summary>
    ''' Handles mouse-down on MenuPreviewPanel. Outside advanced mode, or on a click in the panel's
    ''' top half, it runs the smart export at once. Otherwise it rebuilds PageContextMenu from
    ''' scratch and shows it under the panel. Each item stores a StyleModel.MenuSource in Tag and
    ''' shares OnMenuItemTagClick, so the handler tells items apart by Tag.
    ''' </summary>
    Private Sub ShowSourceMenu(ByVal e As Object, ByVal m As MouseEventArgs) Handles MenuPreviewPanel.MouseDown
        Try

            ' MenuOpenTimer.Tag remembers which panel opened the menu last. TryCast yields Nothing
            ' before any menu was opened or when Tag holds something other than a Panel.
            Dim p As Panel = TryCast(MenuOpenTimer.Tag, Panel)

            ' Nothing here means no earlier opener, so no wait applies and the click goes on.
            If p Is Nothing Then

            ElseIf p Is e Then
                ' A repeat press on the same panel before the deadline is dropped. With a deadline
                ' of 5000 and a tick of 4800 the sub exits; at tick 5000 it goes on, because the
                ' test is strict.
                If m_ulMenuMinWait <> 0 AndAlso m_ulMenuMinWait > AppUtilities.GetTickCount() Then
                    Exit Sub
                End If
            End If
            ' Without advanced mode there is no dropdown at all: every accepted click triggers the
            ' smart export.
            If AppUtilities.AdvancedMode = False Then
                ExportAndOpenPreview(StyleModel.MenuSource.Smart)
                Exit Sub
            End If
            ' The top half acts as a plain button and the bottom half opens the menu. The timer is
            ' stopped before the direct export.
            If IsInTopHalf(DirectCast(e, Panel), m.Y) Then
                MenuOpenTimer.Enabled = False
                ExportAndOpenPreview(StyleModel.MenuSource.Smart)
                Exit Sub
            End If

            ''Prepare Dropdown Menu
            PageContextMenu.Items.Clear()

            ''Smart
            Dim tmiSmart As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("Smart", 59059), StringTable.GetText("Placeholder", 58708))), ToolStripMenuItem)
            ' Only display text is set; ShortcutKeys is not assigned here, so the menu itself
            ' binds no key to this item.
            tmiSmart.ShortcutKeyDisplayString = StringTable.GetText("Ctrl+1", 62344)
            tmiSmart.Image = AppUtilities.RenderMenuIcon(My.Resources.ife, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
            ' OnMenuItemTagClick reads this Tag to choose the export target.
            tmiSmart.Tag = StyleModel.MenuSource.Smart
            ' The smart item inverts the colours of the other items (white text on the accent
            ' colour), marking it as the main choice.
            tmiSmart.ForeColor = Color.White
            tmiSmart.BackColor = AppUtilities.AccentColor
            AddHandler tmiSmart.Click, AddressOf OnMenuItemTagClick
            ' ToolStripItemCollection.Add(String) creates a ToolStripSeparator only when the text
            ' is "-". The DirectCast therefore works only if the looked-up text is exactly that;
            ' any other text makes a ToolStripMenuItem, and the cast error lands in the Catch.
            DirectCast(PageContextMenu.Items.Add(StringTable.GetText("-", 61008)), ToolStripSeparator).BackColor = Color.White
            ''Browser
            Dim tmp As String = String.Empty & m_tBrowserInfo.FriendlyName
            If tmp.Length <> 0 Then
                ' The label suffix wraps the friendly name between the two looked-up texts, then
                ' is appended to the item text.
                tmp = StringTable.GetText("~", 60701) & tmp & StringTable.GetText(")", 61728)
            Else
                tmp = StringTable.GetText("~", 60701) & StringFormatter.Format(StringTable.GetText("Browser", 59358)) & StringTable.GetText(")", 61728)
            End If
            ' The item text is the formatted "Insert" text followed by the suffix built above.
            Dim tmiBrowser As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("Insert", 57703)) & tmp), ToolStripMenuItem)
            tmiBrowser.Image = m_tBrowserInfo.IconBitmap
            tmiBrowser.Tag = StyleModel.MenuSource.Browser
            tmiBrowser.BackColor = Color.White
            tmiBrowser.ForeColor = AppUtilities.AccentColor
            ' Same emptiness test as above. When no browser is known the item stays visible but
            ' disabled, and it never gets a click handler.
            If ((String.Empty & m_tBrowserInfo.FriendlyName) = String.Empty) Then
                tmiBrowser.Enabled = False
            Else
                AddHandler tmiBrowser.Click, AddressOf OnMenuItemTagClick
            End If
            ''Email
            tmp = String.Empty & m_tEmailInfo.FriendlyName
            ' Same label pattern as the browser item, this time using the email friendly name.
            If tmp.Length <> 0 Then
                tmp = StringTable.GetText("~", 60701) & m_tEmailInfo.FriendlyName & StringTable.GetText(")", 61728)
            Else
                tmp = StringTable.GetText("~", 60701) & StringFormatter.Format(StringTable.GetText("Browser", 59358)) & StringTable.GetText(")", 61728)
            End If
            Dim tmiEmail As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("SpamCheck", 60373)) & tmp), ToolStripMenuItem)
            tmiEmail.Image = m_tEmailInfo.IconBitmap
            tmiEmail.Tag = StyleModel.MenuSource.Email
            tmiEmail.BackColor = Color.White
            tmiEmail.ForeColor = AppUtilities.AccentColor
            ' Without an email friendly name the item is disabled and gets no click handler.
            If ((String.Empty & m_tEmailInfo.FriendlyName) = String.Empty) Then
                tmiEmail.Enabled = False
            Else
                AddHandler tmiEmail.Click, AddressOf OnMenuItemTagClick
            End If
            ''Destination
            DirectCast(PageContextMenu.Items.Add(StringTable.GetText("-", 61008)), ToolStripSeparator).BackColor = Color.White
            ' The edit-code item has no availability check, so it is always enabled.
            Dim tmiTxt As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringTable.GetText("EditCode", 58235)), ToolStripMenuItem)
            tmiTxt.Tag = StyleModel.MenuSource.SourceTxt
            tmiTxt.BackColor = Color.White
            tmiTxt.ForeColor = AppUtilities.AccentColor
            tmiTxt.Image = m_tTxtInfo.IconBitmap
            AddHandler tmiTxt.Click, AddressOf OnMenuItemTagClick
            ''Source
            Dim tmiHtm As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringTable.GetText("InHtml", 61674)), ToolStripMenuItem)
            tmiHtm.Tag = StyleModel.MenuSource.SourceHtm
            tmiHtm.BackColor = Color.White
            tmiHtm.ForeColor = AppUtilities.AccentColor
            ' The HTML-source item reuses the browser icon rather than an icon of its own.
            tmiHtm.Image = m_tBrowserInfo.IconBitmap
            AddHandler tmiHtm.Click, AddressOf OnMenuItemTagClick
            '' DropDown Menu to Button Right
            Dim t As Panel = DirectCast(e, Panel)
            Dim iTgt As New Point
            If LocaleSettings.IsRightToLeft Then
                ' In right-to-left layouts the anchor is 2 pixels left of the panel's left edge,
                ' and the menu runs right-to-left from there.
                iTgt = MenuLayout.PointToScreen(New Point(t.Left - 2, t.Top + t.Height))
                PageContextMenu.RightToLeft = RightToLeft.Yes
            Else
                ' Left-to-right example: panel Right 300, Top 10, Height 40 gives client point
                ' (302, 50). After the screen conversion, X is reduced by the menu width (for
                ' example 200), so the menu's right edge lines up near the panel's right edge. The
                ' width is read after all items are added.
                iTgt = MenuLayout.PointToScreen(New Point(t.Right + 2, t.Top + t.Height))
                iTgt.X -= PageContextMenu.Width
                PageContextMenu.RightToLeft = RightToLeft.No
            End If
            ' Records this panel as the opener, so the deadline check above applies to its next
            ' press.
            MenuOpenTimer.Tag = MenuPreviewPanel
            MenuOpenTimer.Enabled = True
            PageContextMenu.Show(iTgt)
        Catch ex As Exception
            ' Failures are only logged here; no message box is shown, unlike the help menu.
            AppUtilities.LogError(ex, StringTable.GetText("PlaceholderMenu", 59454), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Opens PreferencesForm modally behind the lightbox. On OK it reacts to a language change by
    ''' resetting the loading indicator and relaying out the panels, then reloads three theme
    ''' colours from settings and applies whichever ones differ from the document's. On any other
    ''' result it restores the language value taken before the dialog.
    ''' </summary>
    Private Sub ChangeLanguage()
        Try
            ' Snapshot of LocaleSettings.InstallFolder before the dialog. After OK it detects a
            ' language change; on cancel it is written back.
            Dim plug As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum = LocaleSettings.InstallFolder
            ' Right-to-left snapshot. A full forced relayout happens only when the reading
            ' direction flips.
            Dim b_ribbonChanged As Boolean = LocaleSettings.IsRightToLeft
            Using ddd As New PreferencesForm()
                Dim b_OnlyLanguageChanged As Boolean = True
                Dim b_stayInDesignDialog As Boolean = True
                Dim uiGoToSettings As Integer = 0
                ' All three arguments are fixed here: True, True and 0.
                SetLightboxVisible(b_OnlyLanguageChanged, b_stayInDesignDialog, CUInt(uiGoToSettings))
                If ddd.ShowDialog(Me) = DialogResult.OK Then
                    ''Language
                    If plug <> LocaleSettings.InstallFolder Then
                        m_iLoadingProgressCurrent = 0
                        ' Progress total is the row count of the first table of m_oDtsPageStyles;
                        ' progress restarts at zero.
                        m_iLoadingProgressTotal = m_oDtsPageStyles.Tables(0).Rows.Count
                        LoadingIndicator.Text = String.Empty
                        LoadingIndicator.Visible = True
                        ' Not (a = b) is True only when direction changed. Switching from a
                        ' left-to-right to a right-to-left language passes True and relays out
                        ' every panel; a change between two left-to-right languages only updates
                        ' the preheader.
                        RefreshPanelState(Not (b_ribbonChanged = LocaleSettings.IsRightToLeft))
                        AutoSizePreheaderButton()
                        ResizeSendEmailButton()
                        DisposePreheaderImage()

                        ' The animation image is disposed; then TopPanel is repainted and pending
                        ' messages are processed, so the change shows before the remaining work.
                        AppUtilities.SafeDispose(m_imgTPAnimation)
                        TopPanel.Refresh()
                        AppUtilities.ProcessMessages()
                    End If
                    ''Defaults
                    Dim defaultChanged As Boolean = False
                    ' Each theme colour comes from settings, falling back to the StyleModel
                    ' default, and is cast to ThemeColor for comparison with the document.
                    Dim newSelectedTextConfig As StyleModel.ThemeColor = CType(AppUtilities.GetSetting(StringTable.GetText("k83Text", 58645), StyleModel.GetDefaultTextColor()), StyleModel.ThemeColor)
                    Dim newSelectedImageConfig As StyleModel.ThemeColor = CType(AppUtilities.GetSetting(StringTable.GetText("k83Image", 59388), StyleModel.GetDefaultImageColor()), StyleModel.ThemeColor)
                    Dim tmpButtonConfig As StyleModel.ThemeColor = CType(AppUtilities.GetSetting(StringTable.GetText("k83Button", 59995), StyleModel.GetDefaultButtonColor()), StyleModel.ThemeColor)
                    If newSelectedTextConfig <> Document.TextTheme Then
                        Document.TextTheme = newSelectedTextConfig
                        ' A changed text theme also triggers HandleWindowRefresh, which the image
                        ' theme does not.
                        HandleWindowRefresh(0, False)
                        defaultChanged = True
                    End If
                    If newSelectedImageConfig <> Document.ImageTheme Then
                        Document.ImageTheme = newSelectedImageConfig
                        defaultChanged = True
                    End If
                    If tmpButtonConfig <> Document.ButtonTheme Then
                        Document.ButtonTheme = tmpButtonConfig
                        ' A changed button theme refreshes all four data sets: text, image, button
                        ' and social.
                        RefreshOnDataChange(AppUtilities.glb_TextData, 0, False)
                        RefreshOnDataChange(AppUtilities.glb_ImageData, 0, False)
                        RefreshOnDataChange(AppUtilities.glb_ButtonData, 0, False)
                        RefreshOnDataChange(AppUtilities.glb_SocialData, 0, False)
                        defaultChanged = True
                    End If
                    ' Any single changed colour applies the themes once, then refreshes the styles
                    ' of the three element views.
                    If defaultChanged Then
                        Document.ApplyThemes()
                        LibrariesElements.RefreshStyles()
                        StylesElements.RefreshStyles()
                        jai.RefreshStyles()
                    End If
                Else
                    ' Cancel writes the snapshot back, undoing any language the dialog stored.
                    LocaleSettings.InstallFolder = plug
                End If
                ' The lightbox is hidden inside the Using block, before the dialog is disposed.
                SetLightboxVisible(False, True, 0UI)
            End Using
        Catch ex As Exception
            ' Errors are logged and, unless silent mode is on, also shown as a critical message.
            AppUtilities.LogError(ex, StringTable.GetText("Rawdesignsettings", 62559), "", False)
            If Not AppUtilities.SilentMode Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Always refreshes the preheader. Only when b_forcedButtons is True does it also lay out the
    ''' five preview panels, refresh the window and all four data sets, and update the layout of the
    ''' three element views.
    ''' </summary>
    Friend Sub RefreshPanelState(ByVal b_forcedButtons As Boolean)
        UpdatePreheader(True)
        If b_forcedButtons Then
            LayoutPreviewPanel(BlocksPanel)
            LayoutPreviewPanel(ContentPanel1)
            LayoutPreviewPanel(ContentPanel2)
            LayoutPreviewPanel(ContentPanel3)
            LayoutPreviewPanel(ContentPanel4)
            HandleWindowRefresh(0, False)
            RefreshOnDataChange(AppUtilities.glb_TextData, 0, False)
            RefreshOnDataChange(AppUtilities.glb_ImageData, 0, False)
            RefreshOnDataChange(AppUtilities.glb_ButtonData, 0, False)
            RefreshOnDataChange(AppUtilities.glb_SocialData, 0, False)
            LibrariesElements.UpdateLayout()
            StylesElements.UpdateLayout()
            jai.UpdateLayout()
        End If
    End Sub

    ''' <summary>
    ''' Handles mouse-down on MenuHelpPanel with the same repeat-press and top-half logic as the
    ''' source menu; here the top half opens the help URL. The dropdown's items carry integer Tags
    ''' and share OnMenuItemClick4, which dispatches on Tag. Which items appear depends on
    ''' registration state, a setting, the download flags and screen height.
    ''' </summary>
    Private Sub ShowHelpMenu(ByVal e As Object, ByVal m As MouseEventArgs) Handles MenuHelpPanel.MouseDown
        Try

            Dim p As Panel = TryCast(MenuOpenTimer.Tag, Panel)

            If p Is Nothing Then

            ElseIf p Is e Then
                If m_ulMenuMinWait <> 0 AndAlso m_ulMenuMinWait > AppUtilities.GetTickCount() Then
                    Exit Sub
                End If
            End If
            If IsInTopHalf(DirectCast(e, Panel), m.Y) Then
                MenuOpenTimer.Enabled = False
                ' The help URL is requested with an empty argument, giving the general help page
                ' rather than a topic.
                AppUtilities.OpenUrl(LocaleSettings.GetHelpUrl(String.Empty))
                Exit Sub
            End If

            ''Prepare Dropdown Menu
            PageContextMenu.Items.Clear()

            ''Open File 1
            Dim tmiOpenFile As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("OpenHTMLFile", 62889))), ToolStripMenuItem)
            ' Unlike Ctrl+1 on the source menu, a real ShortcutKeys value is set here, so F1
            ' triggers this item while the menu is open.
            tmiOpenFile.ShortcutKeys = Keys.F1
            tmiOpenFile.ShortcutKeyDisplayString = StringTable.GetText("F1", 58348)
            ' Each integer Tag is the command number that OnMenuItemClick4 receives; the numbers
            ' in the section comments match these Tags.
            tmiOpenFile.Tag = 1
            tmiOpenFile.Image = AppUtilities.RenderMenuIcon(My.Resources.ikq, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
            tmiOpenFile.BackColor = AppUtilities.AccentColor
            tmiOpenFile.ForeColor = Color.White
            AddHandler tmiOpenFile.Click, AddressOf OnMenuItemClick4
            ''Paste 2
            Dim tmiPaste As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("Insert", 60374))), ToolStripMenuItem)
            tmiPaste.Tag = 2
            tmiPaste.BackColor = AppUtilities.AccentColor
            tmiPaste.ForeColor = Color.White
            AddHandler tmiPaste.Click, AddressOf OnMenuItemClick4
            ''-
            DirectCast(PageContextMenu.Items.Add(StringTable.GetText("-", 61008)), ToolStripSeparator).BackColor = AppUtilities.AccentColor
            ''Remove Table Borders 7
            Dim tmiRemoveBorders As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("RemoveTableBorders", 59849))), ToolStripMenuItem)
            tmiRemoveBorders.Tag = 7
            tmiRemoveBorders.BackColor = AppUtilities.AccentColor
            tmiRemoveBorders.ForeColor = Color.White
            AddHandler tmiRemoveBorders.Click, AddressOf OnMenuItemClick4
            ''-
            DirectCast(PageContextMenu.Items.Add(StringTable.GetText("-", 61008)), ToolStripSeparator).BackColor = AppUtilities.AccentColor
            ''Convert Emmet 3
            Dim tmiConvertEmmet As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("TransformEmmet", 61232))), ToolStripMenuItem)
            tmiConvertEmmet.Tag = 3
            tmiConvertEmmet.Image = AppUtilities.RenderMenuIcon(My.Resources.igq, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
            tmiConvertEmmet.BackColor = AppUtilities.AccentColor
            tmiConvertEmmet.ForeColor = Color.White
            AddHandler tmiConvertEmmet.Click, AddressOf OnMenuItemClick4
            '' Upgrade 9
            Dim msrsPaidState As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset
            ' Random.Next(1, 4) returns 1, 2 or 3, and each of those branches calls
            ' VerifyRegistration(False). The state is therefore always that call's result.
            Select Case New Random().Next(1, 4)
                Case 1
                    msrsPaidState = My.Application.VerifyRegistration(False)
                Case 2
                    msrsPaidState = My.Application.VerifyRegistration(False)
                Case 3
                    msrsPaidState = My.Application.VerifyRegistration(False)
                Case 4
                    msrsPaidState = My.Application.VerifyRegistration(False)
            End Select
            ' Only the Basic state gets the upgrade item, drawn in the highlight colour.
            If msrsPaidState = AppUtilities.MelroliaRegistrationStateEnum.Basic Then
                Dim tmiUpgrade As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("UnlockGarroVoAdvanced", 62908))), ToolStripMenuItem)
                tmiUpgrade.Tag = 9
                tmiUpgrade.Image = AppUtilities.RenderMenuIcon(My.Resources.ifh, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, AppUtilities.HighlightColor, True, 0.0F)
                tmiUpgrade.BackColor = AppUtilities.AccentColor
                tmiUpgrade.ForeColor = AppUtilities.HighlightColor
                AddHandler tmiUpgrade.Click, AddressOf OnMenuItemClick4
            End If
            ' A state below 1 gets the login item. At 1 or above, the unlock item below may appear
            ' instead, so the two are never shown together.
            If msrsPaidState < 1 Then
                '' Login 12
                DirectCast(PageContextMenu.Items.Add(StringTable.GetText("-", 61008)), ToolStripSeparator).BackColor = AppUtilities.AccentColor
                Dim tmiLogin As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("Login", 62922))), ToolStripMenuItem)
                tmiLogin.Tag = 12
                tmiLogin.Image = AppUtilities.RenderMenuIcon(My.Resources.igk, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.White, True, 0.0F)
                tmiLogin.BackColor = AppUtilities.SecondaryAccentColor
                tmiLogin.ForeColor = Color.White
                AddHandler tmiLogin.Click, AddressOf OnMenuItemClick4
            End If
            '' Unlock Defaults
            If msrsPaidState >= 1 AndAlso AppUtilities.GetSetting(StringTable.GetText("k80CanUnlockDefaults", 62674), False) = True Then
                DirectCast(PageContextMenu.Items.Add(StringTable.GetText("-", 61008)), ToolStripSeparator).BackColor = AppUtilities.AccentColor
                Dim tmiUnlock As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("Unlock", 57435))), ToolStripMenuItem)
                tmiUnlock.Tag = 13
                tmiUnlock.Image = AppUtilities.RenderMenuIcon(My.Resources.igk, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.White, True, 0.0F)
                tmiUnlock.BackColor = AppUtilities.SecondaryAccentColor
                tmiUnlock.ForeColor = Color.White
                AddHandler tmiUnlock.Click, AddressOf OnMenuItemClick4
            End If

            ''-
            DirectCast(PageContextMenu.Items.Add(StringTable.GetText("-", 61008)), ToolStripSeparator).BackColor = AppUtilities.AccentColor
            '' Automate 6
            Dim tmiAutomate As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("AutomateSettings", 61511))), ToolStripMenuItem)
            tmiAutomate.Tag = 6
            tmiAutomate.BackColor = AppUtilities.AccentColor
            tmiAutomate.ForeColor = Color.White
            ' Disabled while either the library download or the setup download is running.
            tmiAutomate.Enabled = Not IsLibraryDownloading AndAlso Not IsSetupDownloading
            AddHandler tmiAutomate.Click, AddressOf OnMenuItemClick4
            '' Optimize 5
            Select Case New Random().Next(1, 4)
                Case 1
                    msrsPaidState = My.Application.VerifyRegistration(True)
                Case 2
                    msrsPaidState = My.Application.VerifyRegistration(True)
                Case 3
                    msrsPaidState = My.Application.VerifyRegistration(True)
                Case -1
                    msrsPaidState = My.Application.VerifyRegistration(True)
            End Select
            ' Screen height comes from the named column of the first row of ScreenInfo's first
            ' table.
            Dim screenResHeight As Integer = CInt(AppUtilities.ScreenInfo.Tables(0).Rows(0)(StringTable.GetText("LogicalScreenResolutionHeight", 59936)))
            Dim b_addedLayers As Boolean = False
            ' For example, height 768, state 2 and no library download adds Optimize; height 900
            ' or state 1 does not. The Enabled line still checks the setup download.
            If screenResHeight <= 800 AndAlso msrsPaidState >= 2 AndAlso IsLibraryDownloading = False Then
                Dim tmiOptimize As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("OptimizeAllSections", 58846))), ToolStripMenuItem)
                tmiOptimize.Tag = 5
                tmiOptimize.BackColor = AppUtilities.AccentColor
                tmiOptimize.ForeColor = Color.White
                tmiOptimize.Enabled = Not IsLibraryDownloading AndAlso Not IsSetupDownloading
                AddHandler tmiOptimize.Click, AddressOf OnMenuItemClick4
                b_addedLayers = True
            End If
            ' Reset appears only when Optimize was not added and the row count of ScreenInfo's
            ' first table differs from DefaultLayoutCount, so at most one of the two is shown.
            If b_addedLayers = False AndAlso AppUtilities.ScreenInfo.Tables(0).Rows.Count <> My.Application.DefaultLayoutCount Then
                Dim tmiReset As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("ResetLayout", 62054))), ToolStripMenuItem)
                tmiReset.Tag = 8
                tmiReset.BackColor = AppUtilities.AccentColor
                tmiReset.ForeColor = Color.White
                tmiReset.Enabled = Not IsLibraryDownloading AndAlso Not IsSetupDownloading
                AddHandler tmiReset.Click, AddressOf OnMenuItemClick4
            End If
            DirectCast(PageContextMenu.Items.Add(StringTable.GetText("-", 61008)), ToolStripSeparator).BackColor = AppUtilities.AccentColor
            '' Variations 11
            Dim tmiVariations As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("Variations", 60295))), ToolStripMenuItem)
            tmiVariations.Tag = 11
            tmiVariations.Image = AppUtilities.RenderMenuIcon(My.Resources.ibm, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
            tmiVariations.BackColor = AppUtilities.AccentColor
            tmiVariations.ForeColor = Color.White
            AddHandler tmiVariations.Click, AddressOf OnMenuItemClick4
            '' Duplicate 14
            Dim tmiDuplicate As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("Duplicate", 61085))), ToolStripMenuItem)
            tmiDuplicate.Tag = 14
            tmiDuplicate.BackColor = AppUtilities.AccentColor
            tmiDuplicate.ForeColor = Color.White
            AddHandler tmiDuplicate.Click, AddressOf OnMenuItemClick4
            DirectCast(PageContextMenu.Items.Add(StringTable.GetText("-", 61008)), ToolStripSeparator).BackColor = AppUtilities.AccentColor
            '' Theme 4
            Dim tmiTheme As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("[ThemeName]", 59810), My.Application.Info.Title)), ToolStripMenuItem)
            tmiTheme.Tag = 4
            tmiTheme.BackColor = AppUtilities.AccentColor
            tmiTheme.ForeColor = Color.White
            AddHandler tmiTheme.Click, AddressOf OnMenuItemClick4
            '' Advanced Menu Items
            If AppUtilities.AdvancedMode Then
                DirectCast(PageContextMenu.Items.Add(StringTable.GetText("-", 61008)), ToolStripSeparator).BackColor = Color.White
                Dim tmiBorderLine As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringTable.GetText("Borders", 58855)), ToolStripMenuItem)
                tmiBorderLine.Tag = DESIGN_MENU_BORDER
                tmiBorderLine.ForeColor = AppUtilities.AccentColor
                tmiBorderLine.BackColor = Color.White
                AddHandler tmiBorderLine.Click, AddressOf OnMenuItemClick4
                Dim tmiPagePaint As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringTable.GetText("PagePaint", 60765)), ToolStripMenuItem)
                tmiPagePaint.Tag = WM_PAINT
                tmiPagePaint.ForeColor = AppUtilities.AccentColor
                tmiPagePaint.BackColor = Color.White
                AddHandler tmiPagePaint.Click, AddressOf OnMenuItemClick4
            End If
            '' DropDown Menu to Button Right
            Dim t As Panel = DirectCast(e, Panel)
            Dim iTgt As New Point
            If LocaleSettings.IsRightToLeft Then
                iTgt = MenuLayout.PointToScreen(New Point(t.Left - 2, t.Top + t.Height))
                PageContextMenu.RightToLeft = RightToLeft.Yes
            Else
                iTgt = MenuLayout.PointToScreen(New Point(t.Right + 2, t.Top + t.Height))
                iTgt.X -= PageContextMenu.Width
                PageContextMenu.RightToLeft = RightToLeft.No
            End If
            ' Marks the help panel as the last opener, for the repeat-press check.
            MenuOpenTimer.Tag = MenuHelpPanel
            MenuOpenTimer.Enabled = True
            PageContextMenu.Show(iTgt)
        Catch ex As Exception
            ' Errors are logged and, unless silent mode is on, shown as a critical message.
            AppUtilities.LogError(ex, StringTable.GetText("PaintPageMenu", 63328), "", False)
            If Not AppUtilities.SilentMode Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shows RegistrationForm modally behind the lightbox, then re-evaluates registration after the
    ''' form is disposed. CheckRegistrationState runs while the lightbox is still up, so any upgrade
    ''' prompt it raises appears over it; the final line hides the lightbox in every path.
    ''' </summary>
    Private Sub ShowRegistration(ByVal dddi As RegistrationForm.RegistrationViewMode)
        Using ddd As New RegistrationForm(Me, dddi)
            SetLightboxVisible(True, True, 0UI)
            ddd.ShowDialog(Me)
        End Using
        CheckRegistrationState()
        SetLightboxVisible(False, True, 0UI)
    End Sub

    ''' <summary>
    ''' Does two checks. VerifyRegistration(False) decides panel visibility and the registration
    ''' display. VerifyRegistration(True), together with a screen height of 800 or less, decides
    ''' whether to offer the upgrade download.
    ''' </summary>
    Private Sub CheckRegistrationState()
        Dim msrsPaidStateBasic As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset
        Select Case New Random().Next(1, 4)
            Case 1
                msrsPaidStateBasic = My.Application.VerifyRegistration(False)
            Case 2
                msrsPaidStateBasic = My.Application.VerifyRegistration(False)
            Case 3
                msrsPaidStateBasic = My.Application.VerifyRegistration(False)
            Case 4
                msrsPaidStateBasic = My.Application.VerifyRegistration(False)
        End Select
        ' States of 0 or below count as basic, which drives SetPanelVisibility.
        Dim b_basic As Boolean = msrsPaidStateBasic <= 0
        SetPanelVisibility(b_basic)
        RefreshRegistrationState()
        Dim msrsPaidState As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset
        Select Case New Random().Next(1, 4)
            Case 1
                msrsPaidState = My.Application.VerifyRegistration(True)
            Case 2
                msrsPaidState = My.Application.VerifyRegistration(True)
            Case 3
                msrsPaidState = My.Application.VerifyRegistration(True)
            Case 4
                msrsPaidState = My.Application.VerifyRegistration(True)
        End Select
        ' Height 1080 returns here, as does any state below 2. Height 768 with state 2 goes on to
        ' the prompt. The early return skips the lightbox call at the end; ShowRegistration hides
        ' it itself.
        If CInt(AppUtilities.ScreenInfo.Tables(0).Rows(0)(StringTable.GetText("LogicalScreenResolutionHeight", 59936))) > 800 OrElse msrsPaidState < 2 Then
            Return
        End If
        If ShowMessageBox(LocaleSettings.UpgradePrompt, AppUtilities.MessageSeverity.Question, True) = MsgBoxResult.Yes Then
            ' Yes starts the library download for the Advanced image source, with this form as
            ' owner.
            StartLibraryDownload(Me, False, DownloadImageSource.Advanced)
        End If
        SetLightboxVisible(False, True, 0UI)
    End Sub

End Class
