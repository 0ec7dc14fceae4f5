Imports System.IO
Imports msplugin.clsMsPlugin

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Builds the New menu of the template button and routes each choice into the document-loading
    ''' code. A mouse-down on the upper half of the button opens the template selection dialog. The
    ''' lower half rebuilds a context menu: a new-template item, the personal default file when
    ''' present, the shipped default, one item per plugin, and the document defaults. Each item's
    ''' Tag holds an integer action code or a LibraryTooltipData, and tsmTemplateItem_MouseDown
    ''' handles them all. m_frmTemplates holds the dialog only while its results are read, then it
    ''' is disposed.
    ''' </summary>
    Private m_frmTemplates As TemplateSelectionForm

    Private Sub ShowExportMenu(sender As System.Object, e As MouseEventArgs) Handles MenuNewPanel.MouseDown
        Try
            Dim tpnButton As Panel = TryCast(MenuNewPanel.Tag, Panel)
            If tpnButton IsNot Nothing Then
                If tpnButton Is TryCast(sender, Panel) Then
                    ' Clicks are ignored while m_ulMenuMinWait is a nonzero tick count still
                    ' ahead, but only when MenuNewPanel.Tag is the sender panel itself.
                    If m_ulMenuMinWait <> 0 AndAlso m_ulMenuMinWait > AppUtilities.GetTickCount() Then
                        Exit Sub
                    End If
                End If
            End If
            If IsInTopHalf(CType(sender, Panel), e.Y) Then
                ' Do toggle manipulation
                MenuOpenTimer.Enabled = False

                Call ShowTemplatesDialog()
            Else
                ' Create and populate context menu
                PageContextMenu.Items.Clear()

                Dim tsmnNewItem As ToolStripMenuItem

                ' The menu is rebuilt on every open, so the file and plugin items match the
                ' current state. Tag 1 makes this item open the templates dialog.
                tsmnNewItem = CType(PageContextMenu.Items.Add(StringFormatter.Format("MenuNewTemplate")), ToolStripMenuItem)
                tsmnNewItem.Image = AppUtilities.RenderMenuIcon(My.Resources.bullet_add, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.White, True, 0.0F)
                tsmnNewItem.Tag = 1
                tsmnNewItem.BackColor = AppUtilities.MenuBackColor
                tsmnNewItem.ForeColor = Color.White
                tsmnNewItem.ToolTipText = StringFormatter.Format("MenuCreateTheNewTemplate")
                AddHandler tsmnNewItem.Click, AddressOf tsmTemplateItem_MouseDown

                CType(PageContextMenu.Items.Add("-"), ToolStripSeparator).BackColor = AppUtilities.MenuBackColor

                Dim tempLocalParams As LibraryTooltipData

                ' This item is added only when the data-directory file exists, and it carries Id
                ' 2.
                Dim tmpFile As String = Path.Combine(AppUtilities.DataDirectory, "DefaultTemplateFile")
                Dim bHasSeparator As Boolean = False

                If File.Exists(tmpFile) Then
                    tsmnNewItem = CType(PageContextMenu.Items.Add(StringFormatter.Format("MenuDefaultTemplate")), ToolStripMenuItem)
                    tsmnNewItem.ShortcutKeyDisplayString = "MenuKeybF5"
                    tsmnNewItem.Image = AppUtilities.RenderMenuIcon(My.Resources.document_reload, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.White, True, 0.0F)
                    tsmnNewItem.BackColor = AppUtilities.MenuBackColor
                    tsmnNewItem.ForeColor = Color.White

                    tempLocalParams = New LibraryTooltipData
                    With tempLocalParams
                        .Category = StringFormatter.Format("MenuGroupDefault")
                        .Description = StringFormatter.Format("ButtonTooltipStdTemplate")
                        .HasData = True
                        .TooltipFile = tmpFile
                        .ToolTipType = LibraryTooltipType.Templates
                        .SelectionColor = AppUtilities.NoSelectionColor

                        .Owner = Me
                        .Id = 2
                    End With

                    tsmnNewItem.Tag = tempLocalParams
                    tsmnNewItem.ToolTipText = tmpFile

                    AddHandler tsmnNewItem.Click, AddressOf tsmTemplateItem_MouseDown

                    ' Marks that the personal item exists; the shipped item then shows
                    ' MenuKeybCTRLF5 instead of MenuKeybF5.
                    bHasSeparator = True
                End If

                Dim tmpPath As String = String.Empty

                ' Default Template
                Select Case LocaleSettings.InstallFolder
                    Case IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Czech '1
                        tmpPath = "DefaultTemplateCSFile"
                    Case IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Hungarian '3
                        tmpPath = "DefaultTemplateHUFile"
                    Case IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Norwegian '6
                        tmpPath = "DefaultTemplateNOFile"
                    Case IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Danish '5
                        tmpPath = "DefaultTemplateDAFile"
                    Case IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Dutch '7
                        tmpPath = "DefaultTemplateNLFile"
                    Case Else
                        tmpPath = "DefaultTemplateFile"
                End Select
                ' A missing localized file falls back to the generic name; for example, a
                ' Hungarian install without DefaultTemplateHUFile gets DefaultTemplateFile. This
                ' item is added even when neither file exists.
                tmpPath = My.Computer.FileSystem.CombinePath(Application.StartupPath, tmpPath)
                If Not File.Exists(tmpPath) Then
                    tmpPath = My.Computer.FileSystem.CombinePath(Application.StartupPath, "DefaultTemplateFile")
                End If

                tsmnNewItem = CType(PageContextMenu.Items.Add(StringFormatter.Format("MenuDefaultTemplateMelrolia")), ToolStripMenuItem)
                tsmnNewItem.Image = AppUtilities.RenderMenuIcon(My.Resources.melrolia, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
                tsmnNewItem.BackColor = AppUtilities.MenuBackColor
                tsmnNewItem.ForeColor = Color.White

                If Not bHasSeparator Then
                    tsmnNewItem.ShortcutKeyDisplayString = "MenuKeybF5"
                Else
                    tsmnNewItem.ShortcutKeyDisplayString = "MenuKeybCTRLF5"
                End If

                tempLocalParams = New LibraryTooltipData
                With tempLocalParams
                    .Category = StringFormatter.Format("MenuDefaultTemplateMelroliaCategory")
                    .Description = StringFormatter.Format("MenuDefaultTemplateMelroliaDescr")
                    .HasData = True
                    .TooltipFile = tmpPath
                    .ToolTipType = LibraryTooltipType.Templates
                    .SelectionColor = AppUtilities.NoSelectionColor
                    .Owner = Me
                    .Id = 3
                End With

                tsmnNewItem.Tag = tempLocalParams
                tsmnNewItem.ToolTipText = tmpPath

                AddHandler tsmnNewItem.Click, AddressOf tsmTemplateItem_MouseDown

                ' Each plugin item has Id set to the negated PluginId and the plugin's
                ' DefaultFileXml2 bytes in PluginTempate. Its TooltipFile is the shipped default
                ' path from above.
                For Each tmpPlugin As IMelroliaExportPlugin In My.Application.Plugins
                    tsmnNewItem = CType(PageContextMenu.Items.Add(StringFormatter.Format("MenuTemplatePlugin", tmpPlugin.Name)), ToolStripMenuItem)
                    tsmnNewItem.Image = tmpPlugin.Icon16(AppUtilities.IconScale)

                    tempLocalParams = New LibraryTooltipData
                    With tempLocalParams
                        .Category = tmpPlugin.Name
                        .Description = StringFormatter.Format("MenuTemplatePluginDescr", tmpPlugin.Name)
                        .HasData = True
                        .TooltipFile = tmpPath
                        .ToolTipType = LibraryTooltipType.Templates
                        .SelectionColor = AppUtilities.NoSelectionColor

                        .Owner = Me
                        .Id = -tmpPlugin.PluginId  ' Melrolia System Plugin
                        .PluginTempate = tmpPlugin.DefaultFileXml2
                    End With

                    tsmnNewItem.Tag = tempLocalParams
                    tsmnNewItem.ToolTipText = tmpPlugin.Name

                    tsmnNewItem.BackColor = AppUtilities.MenuBackColor
                    tsmnNewItem.ForeColor = Color.White

                    AddHandler tsmnNewItem.Click, AddressOf tsmTemplateItem_MouseDown
                Next

                CType(PageContextMenu.Items.Add("-"), ToolStripSeparator).BackColor = AppUtilities.MenuBackColor

                tsmnNewItem = CType(PageContextMenu.Items.Add(StringFormatter.Format("MenuDocumentDefaults")), ToolStripMenuItem)
                tsmnNewItem.Image = AppUtilities.RenderMenuIcon(My.Resources.text_easy_script, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.White, True, 0.0F)
                tsmnNewItem.Tag = 4
                tsmnNewItem.BackColor = AppUtilities.MenuBackColor
                tsmnNewItem.ForeColor = Color.White
                tsmnNewItem.ToolTipText = StringFormatter.Format("MenuDocumentDefaultsTooltip")

                tsmnNewItem.ShortcutKeyDisplayString = "MenuKeybF6"

                AddHandler tsmnNewItem.Click, AddressOf tsmTemplateItem_MouseDown

                ' Show the context menu
                Dim pnt As System.Drawing.Point = Nothing
                ' The right-to-left layout aligns the menu's right edge with the panel's. For
                ' example, Left 100, panel width 40 and menu width 200 give x = 100 − 160 + 2 =
                ' −58, so the menu ends at 142, two pixels past the panel's right edge.
                If LocaleSettings.IsRightToLeft Then
                    pnt = MenuLayout.PointToScreen(New System.Drawing.Point((MenuNewPanel.Left - (PageContextMenu.Width - MenuNewPanel.Width)) + 2, MenuNewPanel.Top + MenuNewPanel.Height))
                    PageContextMenu.RightToLeft = RightToLeft.Yes
                Else
                    pnt = MenuLayout.PointToScreen(New System.Drawing.Point(MenuNewPanel.Left - 2, MenuNewPanel.Top + MenuNewPanel.Height))
                    PageContextMenu.RightToLeft = RightToLeft.No
                End If

                MenuOpenTimer.Tag = MenuNewPanel

                MenuOpenTimer.Enabled = True
                PageContextMenu.Show(pnt)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, "ErrorTemplateButtonMenuFailed", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the lightbox, runs the modal template dialog, and loads the chosen template unless the
    ''' choice is None. Finally hides the lightbox and restores the cursor on every exit, including
    ''' the early ones.
    ''' </summary>
    Private Sub ShowTemplatesDialog()
        Try
            If Not PromptSaveChanges() Then
                Exit Sub
            End If

            Cursor = Cursors.WaitCursor

            Dim strTempName As String = String.Empty
            Dim strTemplateFile As String = strTempName
            Dim bShow As Boolean = True
            Dim bFade As Boolean = True
            Dim nOpacity As Integer = 0

            Call SetLightboxVisible(bShow, bFade, CUInt(nOpacity))

            ' The dialog gets the current Document, the background kept from its last opening, and
            ' whether BackgroundWorker1 is busy; the returned background is stored for the next
            ' opening.
            m_frmTemplates = New TemplateSelectionForm(Me, Document, m_tTemplateBackground, BackgroundWorker1.IsBusy)

            m_frmTemplates.ShowDialog(Me)
            MenuNewPanel.Tag = New PanelItem("ButtonTooltipTemplates", My.Resources.bullet_add, Color.White, AppUtilities.TemplateButtonBack, AppUtilities.TemplateButtonColBack, AppUtilities.TemplateButtonIndicatorBack, False, False, True)

            PaintPanel(MenuNewPanel, False, False)

            ' All results are read before SafeDispose releases the dialog.
            Dim tChoice As TemplateSelectionForm.TemplateChoice = m_frmTemplates.Choice

            Dim bEpsRes As Boolean = m_frmTemplates.ConvertEpsResources

            strTemplateFile = m_frmTemplates.TemplateFile

            m_tTemplateBackground = m_frmTemplates.TemplateBackground

            Call AppUtilities.SafeDispose(m_frmTemplates)

            If tChoice = TemplateSelectionForm.TemplateChoice.None Then
                Return
            End If

            ' Resets history, overlay and autosave before loading. LoadDocument then calls
            ' PromptSaveChanges again and, for the Template kind, matches strTemplateFile as a
            ' library template id.
            UndoRedo.Clear()
            Call UpdateMapOverlay(True)
            Call ResetAutoSave(True)
            Call UpdateUndoRedoButtons()

            Call LoadDocument(ExportKind.Template, True, IMelroliaExportPlugin.MelroliaPluginEnum.None, strTemplateFile, False)
        Catch ex As Exception
            Call SetLightboxVisible(False, True, 0UI)
            AppUtilities.LogError(ex, "ErrorTemplateFailed", "", False)
        Finally
            Call SetLightboxVisible(False, True, 0UI)
            Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' An item of the New menu: 1 opens the templates, 4 the document defaults, and a template item
    ''' (its LibraryTooltipData) opens a copy of that template.
    ''' </summary>
    Private Sub tsmTemplateItem_MouseDown(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The LibraryTooltipData test runs first, so items with Id 2, 3 or a negated plugin id
            ' all go to the path-based load with the item's PluginTempate bytes.
            Dim oTag As Object = CType(sender, ToolStripItem).Tag
            Dim oTemplate As LibraryTooltipData = TryCast(oTag, LibraryTooltipData)
            If oTemplate IsNot Nothing Then
                If Not PromptSaveChanges() Then Exit Sub
                LoadDocument(oTemplate.TooltipFile, True, True, False, True, True, oTemplate.PluginTempate, True, False)
            ElseIf CInt(Val(oTag)) = 1 Then
                ShowTemplatesDialog()
            ElseIf CInt(Val(oTag)) = 4 Then
                EditDocumentBodyStyle(sender, e)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub
End Class
