Partial Class MelroliaExportForm
   Inherits System.Windows.Forms.Form
   Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

#Region "Export"
   ''' <summary>
   ''' Handles a press on the export panel as a split button. In MenuPopup run mode, unless Ctrl is
   ''' held, it runs the SendBlaster4 export at once. Otherwise a press in the panel's top half runs
   ''' the standard export. A press in the lower half builds the export drop-down and shows it; each
   ''' entry's Tag carries the command number that OnExportMenuItemClick acts on.
   ''' </summary>
   Private Sub ShowExportMenu2(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MenuExportPanel.MouseDown
      Try
         If m_eRunMode = msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum.MenuPopup AndAlso Not My.Computer.Keyboard.CtrlKeyDown Then
            RunExport(ExportForm.WorkingMode.SendBlaster4)
         Else

            ' MenuOpenTimer.Tag holds the panel whose menu was opened last, set further down. A
            ' second press on that same panel before the m_ulMenuMinWait tick deadline returns at
            ' once. A deadline of zero turns this guard off.
            Dim menuPanel As Panel = TryCast(MenuOpenTimer.Tag, Panel)
            If menuPanel IsNot Nothing Then
               If menuPanel Is sender AndAlso m_ulMenuMinWait <> 0 AndAlso m_ulMenuMinWait > AppUtilities.GetTickCount() Then
                  ' To not destroy the previously open
                  Return
               End If
            End If
            ' IsInTopHalf takes the press's e.Y and decides which half was hit. The timer is
            ' disabled before the direct export so no menu-open state carries over.
            If IsInTopHalf(CType(sender, Panel), e.Y) Then
               MenuOpenTimer.Enabled = False
               RunExport(ExportForm.WorkingMode.Standard)
               Return
            End If

            ' The menu is cleared and rebuilt on every open, so the plugin entries always match
            ' the current My.Application.Plugins.
            PageContextMenu.Items.Clear()
            Dim menuRegular As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("", 62151), {}) & StringTable.GetText("", 59775)), ToolStripMenuItem)
            menuRegular.Image = AppUtilities.RenderMenuIcon(My.Resources.ign, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.White, True, 0.0F)
            menuRegular.ShortcutKeyDisplayString = StringTable.GetText("", 61710)
            ' Built-in entries use the Tags 0 and -1 to -8, while plugin entries use their
            ' PluginId. OnExportMenuItemClick tests the fixed codes first, so a plugin reaches its
            ' own branch only if its id is none of these values.
            menuRegular.Tag = 0
            menuRegular.BackColor = AppUtilities.MenuBackColor
            menuRegular.ForeColor = Color.White
            AddHandler menuRegular.Click, AddressOf Me.OnExportMenuItemClick

            ' Adds one entry per loaded plugin, in enumeration order, between the standard entry
            ' and the -2 entry.
            For Each plugin As msplugin.clsMsPlugin.IMelroliaExportPlugin In My.Application.Plugins
               Dim pluginItem As ToolStripMenuItem = CType(PageContextMenu.Items.Add(plugin.MenuText(LocaleSettings.InstallFolder)), ToolStripMenuItem)
               pluginItem.Image = plugin.Icon16(AppUtilities.IconScale)
               pluginItem.Tag = plugin.PluginId
               pluginItem.BackColor = AppUtilities.MenuBackColor
               pluginItem.ForeColor = Color.White
               AddHandler pluginItem.Click, AddressOf Me.OnExportMenuItemClick
            Next plugin

            Dim menuCloud As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("", 59375), {}) & StringTable.GetText("", 59775)), ToolStripMenuItem)
            menuCloud.Image = AppUtilities.RenderMenuIcon(My.Resources.igo, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.Empty, True, 0.0F)
            menuCloud.Tag = -2
            menuCloud.BackColor = AppUtilities.MenuBackColor
            menuCloud.ForeColor = Color.White
            AddHandler menuCloud.Click, AddressOf Me.OnExportMenuItemClick

            ' The cast to ToolStripSeparator works only when Items.Add makes a separator for this
            ' text. Any other item type makes the cast throw, and the Catch below handles it.
            CType(PageContextMenu.Items.Add(StringTable.GetText("", 61008)), ToolStripSeparator).BackColor = AppUtilities.MenuBackColor

            Dim menuGeneric As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("", 59553), {}) & StringTable.GetText("", 59775)), ToolStripMenuItem)
            menuGeneric.Image = AppUtilities.RenderMenuIcon(My.Resources.ikv, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.Empty, True, 0.0F)
            menuGeneric.Tag = -7
            menuGeneric.BackColor = AppUtilities.MenuBackColor
            menuGeneric.ForeColor = Color.White
            AddHandler menuGeneric.Click, AddressOf Me.OnExportMenuItemClick

            CType(PageContextMenu.Items.Add(StringTable.GetText("", 61008)), ToolStripSeparator).BackColor = AppUtilities.MenuBackColor

            Dim menuGMail As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("", 59511), {}) & StringTable.GetText("", 59775)), ToolStripMenuItem)
            menuGMail.Image = AppUtilities.RenderMenuIcon(My.Resources.hzs, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.Empty, True, 0.0F)
            ' The e-mail client entries use Tags -4, -5 and -6, which the dispatcher maps to the
            ' Gmail, Thunderbird and Outlook working modes.
            menuGMail.Tag = -4
            menuGMail.BackColor = AppUtilities.MenuBackColor
            menuGMail.ForeColor = Color.White
            AddHandler menuGMail.Click, AddressOf Me.OnExportMenuItemClick

            Dim menuTBird As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("", 58134), {}) & StringTable.GetText("", 59775)), ToolStripMenuItem)
            menuTBird.Image = AppUtilities.RenderMenuIcon(My.Resources.hzx, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.Empty, True, 0.0F)
            menuTBird.Tag = -5
            menuTBird.BackColor = AppUtilities.MenuBackColor
            menuTBird.ForeColor = Color.White
            AddHandler menuTBird.Click, AddressOf Me.OnExportMenuItemClick

            Dim menuOutlook As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("", 63040), {}) & StringTable.GetText("", 59775)), ToolStripMenuItem)
            menuOutlook.Image = AppUtilities.RenderMenuIcon(My.Resources.hzv, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.Empty, True, 0.0F)
            menuOutlook.Tag = -6
            menuOutlook.BackColor = AppUtilities.MenuBackColor
            menuOutlook.ForeColor = Color.White
            AddHandler menuOutlook.Click, AddressOf Me.OnExportMenuItemClick

            CType(PageContextMenu.Items.Add(StringTable.GetText("", 61008)), ToolStripSeparator).BackColor = AppUtilities.MenuBackColor

            Dim menuReport As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("", 61468), {}) & StringTable.GetText("", 59775)), ToolStripMenuItem)
            menuReport.Image = AppUtilities.RenderMenuIcon(My.Resources.hzw, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.Empty, True, 0.0F)
            ' Tag -1 opens the report dialog, and Tag -3 on the next entry saves the page as an
            ' image.
            menuReport.Tag = -1
            menuReport.BackColor = AppUtilities.MenuBackColor
            menuReport.ForeColor = Color.White
            AddHandler menuReport.Click, AddressOf Me.OnExportMenuItemClick

            Dim menuImage As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("", 58144), {}) & StringTable.GetText("", 59775)), ToolStripMenuItem)
            menuImage.Image = AppUtilities.RenderMenuIcon(My.Resources.ify, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.White, True, 0.0F)
            menuImage.Tag = -3
            menuImage.BackColor = AppUtilities.MenuBackColor
            menuImage.ForeColor = Color.White
            AddHandler menuImage.Click, AddressOf Me.OnExportMenuItemClick

            CType(PageContextMenu.Items.Add(StringTable.GetText("", 61008)), ToolStripSeparator).BackColor = AppUtilities.MenuBackColor

            Dim menuHtml As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetText("", 60808), {}) & StringTable.GetText("", 59775)), ToolStripMenuItem)
            menuHtml.Image = AppUtilities.RenderMenuIcon(My.Resources.igl, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Color.White, True, 0.0F)
            ' Tag -8 opens the plugin setup rather than running an export.
            menuHtml.Tag = -8
            menuHtml.BackColor = AppUtilities.MenuBackColor
            menuHtml.ForeColor = Color.White
            AddHandler menuHtml.Click, AddressOf Me.OnExportMenuItemClick


            ' The menu drops just below the sender panel. With right-to-left layout, the menu's
            ' right edge lines up with the panel's right edge. Example: panel Left 100, Width 40
            ' and menu Width 200 give x = 100 - 160 + 2 = -58 (RTL) or 98 (LTR), before
            ' PointToScreen converts from MenuLayout coordinates.
            Dim senderPanel As Panel = CType(sender, Panel)
            Dim menuLocation As Point = Point.Empty
            If LocaleSettings.IsRightToLeft Then
               menuLocation = MenuLayout.PointToScreen(New Point(senderPanel.Left - (PageContextMenu.Width - senderPanel.Width) + 2, senderPanel.Top + senderPanel.Height))
               CType(PageContextMenu, ToolStripDropDown).RightToLeft = RightToLeft.Yes
            Else
               menuLocation = MenuLayout.PointToScreen(New Point(senderPanel.Left - 2, senderPanel.Top + senderPanel.Height))
               CType(PageContextMenu, ToolStripDropDown).RightToLeft = RightToLeft.No
            End If

            ' Stores the panel so the guard at the top can spot a repeat press on it while the
            ' menu is open.
            MenuOpenTimer.Tag = MenuExportPanel

            MenuOpenTimer.Enabled = True

            PageContextMenu.Show(menuLocation)
         End If
      Catch ex As Exception
         ' Each exception is logged and, unless SilentMode is set, shown in a box, so none leaves
         ' the mouse handler.
         AppUtilities.LogError(ex, StringTable.GetText("", 61044), "", False)
         If Not AppUtilities.SilentMode Then
            ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
         End If
      End Try
   End Sub

   ''' <summary>
   ''' Acts on a click in the export menu using the clicked item's Tag. The fixed codes 0 and -1 to
   ''' -8 go to built-in actions. Any other value is matched against the loaded plugins' PluginId.
   ''' </summary>
   Private Sub OnExportMenuItemClick(sender As Object, e As EventArgs)
      Try

         ' The Tags set in ShowExportMenu2 are boxed Integers, and Val turns them back into a
         ' number.
         Dim commandId As Integer = CInt(Val(CType(sender, ToolStripMenuItem).Tag))
         Select Case commandId

            Case -1
               ShowReportDialog()

            Case 0
               RunExport(ExportForm.WorkingMode.Standard)

            Case -2
               RunExport(ExportForm.WorkingMode.SendBlaster4)

            Case -3
               SaveImageAs()

            Case -4
               RunExport(ExportForm.WorkingMode.Gmail)
            Case -5
               RunExport(ExportForm.WorkingMode.Thunderbird)
            Case -6
               RunExport(ExportForm.WorkingMode.Outlook)

            Case -7
               RunExport(ExportForm.WorkingMode.Email)
            Case -8
               ShowPluginSetup(Me)

            Case Else
               ' A linear search where the first plugin with a matching id wins. If no plugin
               ' matches, the click does nothing.
               Dim selectedPlugin As msplugin.clsMsPlugin.IMelroliaExportPlugin = Nothing
               For Each candidate As msplugin.clsMsPlugin.IMelroliaExportPlugin In My.Application.Plugins
                  If commandId = candidate.PluginId Then
                     selectedPlugin = candidate
                     Exit For
                  End If
               Next candidate
               If selectedPlugin IsNot Nothing Then

                  ' Registration is checked before any plugin export. On failure the method
                  ' returns, and Finally still hides the lightbox.
                  If Not CheckRegistration() Then
                     Return
                  End If

                  Select Case selectedPlugin.PluginId
                     ' Only the Marketo plugin gets a check of the body HTML. Any status other
                     ' than Valid asks the user to confirm, and Cancel stops the export before any
                     ' field is committed.
                     Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum.Marketo
                        ' Check for formless HTML content that this host does not support.
                        Dim bodyHtml As String = MainBrowser.Document.Body.OuterHtml
                        Dim contentStatus As StyleModel.ValidationResult = Document.CheckFormContent(bodyHtml)
                        If contentStatus <> StyleModel.ValidationResult.Valid Then
                           SetLightboxVisible(True, True, 0UI)
                           If AppUtilities.ConfirmFormlessContent(contentStatus, selectedPlugin.PluginId, Me) = MsgBoxResult.Cancel Then
                              SetLightboxVisible(False, True, 0UI)
                              Return
                           End If
                        End If
                  End Select


                  ' The plugin gets two HTML forms: the export HTML taken here, and the live
                  ' browser body HTML. It also gets the title, preheader, body width, cloud image
                  ' mode and last DPI.
                  Dim exportHtml As String = Document.GetExportHtml()

                  CommitFields(True)

                  SetLightboxVisible(True, True, 0UI)
                  ' A True result is written to the journal under the plugin's Name. A False
                  ' result records nothing.
                  If selectedPlugin.ShowExportForm(Me, Me, LocaleSettings.InstallFolder, MainBrowser.Document.Body.OuterHtml,
                                                   exportHtml, Document.Title, Document.Preheader, Document.BodyWidth,
                                                   AppUtilities.glb_CloudImageMode, m_snLastDpi, 1.0F) Then
                     AppUtilities.AddJournalEntry(AppUtilities.CommandKind.Export, selectedPlugin.Name)
                  End If
                  SetLightboxVisible(False, True, 0UI)

               End If

         End Select

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetText("", 57479), "", False)
         If Not AppUtilities.SilentMode Then
            ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
         End If
      Finally
         ' Hides the lightbox on every exit, including the early Returns and any exception after
         ' it was shown.
         SetLightboxVisible(False, True, 0UI)
      End Try
   End Sub

   ''' <summary>
   ''' Renders the document to an image and saves it as JPEG, PNG or BMP, chosen by the dialog's
   ''' filter index 1 to 3. The last folder and filter index are saved in settings and used as the
   ''' defaults next time.
   ''' </summary>
   Private Sub SaveImageAs()
      Try
         If Not CheckRegistration() Then
            Return
         End If
         Dim imageFile As String = String.Empty
         Dim index As Integer

         ' A stored index outside 1 to 3, such as 0 or 5, falls back to 1.
         index = CInt(AppUtilities.GetSetting(StringTable.GetText("", 57446), 1))
         If index < 1 OrElse index > 3 Then
            index = 1
         End If

         With sfdSave
            .Title = StringFormatter.Format(StringTable.GetText("", 58144), {})
            ' The three filter pairs must stay in the same order as Cases 1 to 3 below: JPEG, then
            ' PNG, then BMP.
            .Filter = StringFormatter.Format(StringTable.GetText("", 59631), {}) & StringTable.GetText("", 59217) &
                      StringFormatter.Format(StringTable.GetText("", 59787), {}) & StringTable.GetText("", 62826) &
                      StringFormatter.Format(StringTable.GetText("", 57457), {}) & StringTable.GetText("", 59551)
            .FilterIndex = index
            .InitialDirectory = CStr(AppUtilities.GetSetting(StringTable.GetText("", 57565), My.Computer.FileSystem.SpecialDirectories.MyPictures))
            ' Suggests the current document's name without its extension, for example "letter.htm"
            ' gives "letter". This happens only while that file still exists; Dir with Hidden also
            ' finds hidden files.
            If CurrentFile.Length <> 0 AndAlso Dir(CurrentFile, FileAttribute.Hidden) <> String.Empty Then
               Dim file As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(CurrentFile)
               .FileName = file.Name.Substring(0, file.Name.Length - file.Extension.Length)
            Else
               .FileName = String.Empty
            End If

            SetLightboxVisible(True, True, 0UI)
            ' The lightbox covers the form only while the modal dialog is open, and is hidden
            ' again whatever the result.
            Dim dialogResult As DialogResult = .ShowDialog(Me)
            SetLightboxVisible(False, True, 0UI)
            If dialogResult = Windows.Forms.DialogResult.Cancel Then

               Return

            End If

            imageFile = .FileName
            index = .FilterIndex
            ' Folder and filter index are saved only after OK, so Cancel keeps the earlier
            ' settings.
            AppUtilities.SaveSetting(StringTable.GetText("", 57565), My.Computer.FileSystem.GetParentPath(imageFile))
            AppUtilities.SaveSetting(StringTable.GetText("", 57446), .FilterIndex)
         End With

         If imageFile = String.Empty Then
            Return
         End If
         If index < 1 OrElse index > 3 Then
            Return
         End If

         ' Holds selection updates while the document renders. Finally clears the flag even if
         ' rendering or saving throws.
         m_bHoldSelectionUpdate = True
         ' Using disposes the rendered image. If RenderImage returns Nothing, no file is written
         ' and no journal entry is made.
         Using image As Image = Document.RenderImage()
            If image IsNot Nothing Then
               Dim imgFormatDesc As String = String.Empty

               Select Case index
                  Case 1
                     image.Save(imageFile, System.Drawing.Imaging.ImageFormat.Jpeg)
                     imgFormatDesc = StringTable.GetText("", 62658)
                  Case 2
                     image.Save(imageFile, System.Drawing.Imaging.ImageFormat.Png)
                     imgFormatDesc = StringTable.GetText("", 62569)
                  Case 3
                     image.Save(imageFile, System.Drawing.Imaging.ImageFormat.Bmp)
                     imgFormatDesc = StringTable.GetText("", 62995)
               End Select
               AppUtilities.AddJournalEntry(AppUtilities.CommandKind.Export, imgFormatDesc)
            End If

         End Using

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetText("", 60383), "", False)
         ' This message box is shown whatever SilentMode says.
         ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
      Finally
         m_bHoldSelectionUpdate = False
      End Try
   End Sub
#End Region

End Class
