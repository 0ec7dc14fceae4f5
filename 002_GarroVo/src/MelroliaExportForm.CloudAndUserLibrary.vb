Partial Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Name of the last cloud file saved or opened through FileBrowserForm. A successful save or
    ''' open sets it, and a save uses it as the default name, falling back to CurrentFile when it is
    ''' blank.
    ''' </summary>
    Private m_sCloudFileName As String = String.Empty
    ''' <summary>
    ''' Last percentage pushed to the loading indicator by OnStreamReadProgress. It is reset to 0
    ''' before each deserialization so throttling starts fresh.
    ''' </summary>
    Private m_iStreamReadPercent As Integer

    ''' <summary>
    ''' Called when a menu item from the 'Load Library from Melrolia' drop down is pressed.
    ''' </summary>
    Private Sub ExportItemClick(sender As Object, e As EventArgs)
        ' The menu item's Tag must hold an ExportNode; any other sender or tag throws and is
        ' logged and shown below.
        Try
            Dim melroliaLibraryNode As ExportNodeGroup.ExportNode = CType(DirectCast(sender, ToolStripMenuItem).Tag(), ExportNodeGroup.ExportNode)
            ' Creates the library folder if needed so the dialog can start inside it.
            If Not My.Computer.FileSystem.DirectoryExists(melroliaLibraryNode.Path) Then
                My.Computer.FileSystem.CreateDirectory(melroliaLibraryNode.Path)
            End If
            Dim sSelectedFileName As String = String.Empty
            With ofdOpen
                .FileName = String.Empty
                .Title = StringFormatter.Format("Select Melrolia User Library ({0}) to open", melroliaLibraryNode.Name)
                .Filter = StringFormatter.Format("Melrolia User Library File (*.mnl)|*.mnl") & "|All Files (*.*)|*.*"
                ' The remembered folder is stored per library under a key built from a table
                ' prefix plus the node name with one table substring removed. The library path is
                ' the default when nothing is saved.
                .InitialDirectory = CStr(AppUtilities.GetSetting(StringTable.GetString("", 63728) & melroliaLibraryNode.Name.Replace(StringTable.GetString("", 62573), String.Empty), melroliaLibraryNode.Path))
                ' The lightbox is shown before the modal dialog and hidden again on cancel.
                SetLightboxVisible(True, True, 0UI)
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                    SetLightboxVisible(False, True, 0UI)
                    Return
                End If
                sSelectedFileName = .FileName
            End With
            If sSelectedFileName = String.Empty Then Return
            ' The check is a plain prefix match on the path strings. Files outside the library
            ' need confirmation, and their folder is not remembered.
            If Not sSelectedFileName.StartsWith(melroliaLibraryNode.Path) Then
                Dim sMsg As String = StringFormatter.Format("The selected file is not in the '{0}' Melrolia User Library. Do you still want to open it?", melroliaLibraryNode.Name) & vbNewLine & vbNewLine & StringFormatter.Format("Press 'OK' to load the file, otherwise press 'Cancel' to cancel the load.")
                If ShowMessageBox(sMsg, AppUtilities.MessageSeverity.QuestionOKCancel, True) = MsgBoxResult.Cancel Then Return
            Else
                ' Only files inside the library update the remembered folder, which becomes the
                ' parent of the chosen file.
                AppUtilities.SaveSetting(StringTable.GetString("", 63728) & melroliaLibraryNode.Name.Replace(StringTable.GetString("", 62573), String.Empty), My.Computer.FileSystem.GetParentPath(sSelectedFileName))
            End If
            LoadDocument(sSelectedFileName, False, True, True, True, True, Nothing, False, False)
        Catch ex As Exception
            AppUtilities.LogError(ex, "Failed to load Melrolia User Library", "", False)
            If Not AppUtilities.SilentMode Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try
    End Sub


    Private Sub ApplyMenuChoiceClick(sender As Object, e As EventArgs)
        Try
            Dim tsmiSender As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            ' DirectCast already throws for a sender of another type, so this check only stops a
            ' null sender.
            If tsmiSender Is Nothing Then Return
            ' Val reads the Tag text as a number, with a missing or non-numeric tag giving 0. Only
            ' Save and Open are acted on; any other mode is ignored.
            Dim m_lDialogResponse As FileBrowserForm.DialogMode = CType(CInt(Val(tsmiSender.Tag)), FileBrowserForm.DialogMode)
            Select Case m_lDialogResponse
                Case FileBrowserForm.DialogMode.Save, FileBrowserForm.DialogMode.Open
                    RunCloudAction(m_lDialogResponse)
            End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, "Failed save to Melrolia Library.", "", False)
        End Try
    End Sub

    Private Sub RunCloudAction(e As FileBrowserForm.DialogMode)
        Try
            ' Both modes need a document, for the save data and for the dialogs.
            If Document Is Nothing Then Return
            Select Case e
                Case FileBrowserForm.DialogMode.Save
                    Me.Cursor = Cursors.WaitCursor
                    ' Pending field and text edits are committed first, so the thumbnail and the
                    ' collected images match what is saved.
                    CommitFields(True)
                    CommitPendingTextEdit()

                    ' A TemplateId is assigned before the image loop because GetImageFilePath
                    ' derives embedded file paths from it.
                    If Document.TemplateId = String.Empty Then
                        Document.TemplateId = Guid.NewGuid().ToString()
                    End If

                    Dim bThumbnail As Byte() = Nothing
                    Using imgThumbnail As Image = Document.RenderNewsletterImage()
                        bThumbnail = DpiScaler.ImageToBytes(imgThumbnail)
                    End Using
                    ' An empty thumbnail aborts the save: the exception is caught below, logged
                    ' and shown.
                    If bThumbnail.Length = 0 Then
                        Throw New Exception(StringFormatter.Format(StringTable.GetString("", 58266)))
                    End If

                    Dim imgHTMLImages As New List(Of String)
                    Dim lstSaveFiles As New List(Of StyleModel.EmbeddedFile)
                    Dim lstTemplateSaved As New List(Of String)

                    Dim sImageSource As String
                    Dim sBase64Path As String
                    Dim sImageFile As String
                    Dim fiImage As System.IO.FileInfo
                    ' Every element with a non-empty source attribute goes into imgHTMLImages,
                    ' duplicates included. Elements whose flag attribute reads as 1 also
                    ' contribute their file as an EmbeddedFile. lstTemplateSaved limits that to
                    ' one per path, so two elements using the same existing file give two image
                    ' entries but one EmbeddedFile.
                    For Each heImage As HtmlElement In MainBrowser.Document.GetElementsByTagName(StringTable.GetString("", 57770))
                        sImageSource = heImage.GetAttribute(StringTable.GetString("", 63012))
                        If sImageSource IsNot Nothing AndAlso sImageSource <> String.Empty Then
                            imgHTMLImages.Add(sImageSource)
                        End If
                        ' A missing flag attribute reads as "", which Val turns into 0, so such
                        ' elements embed nothing.
                        If Val(heImage.GetAttribute(StringTable.GetString("", 60951))) = 1 Then
                            sBase64Path = Choices.GetAttribute(heImage, StringTable.GetString("", 63471))
                            sImageFile = ElementContent.GetImageFilePath(heImage, Document.TemplateId)
                            If System.IO.File.Exists(sImageFile) AndAlso Not lstTemplateSaved.Contains(sImageFile) Then
                                fiImage = New System.IO.FileInfo(sImageFile)
                                lstSaveFiles.Add(New StyleModel.EmbeddedFile() With {.FileName = sImageFile, .Base64Path = sBase64Path, .Extension = fiImage.Extension})
                                lstTemplateSaved.Add(sImageFile)
                            End If
                        End If
                    Next
                    lstTemplateSaved.Clear()

                    SetLightboxVisible(True, True, 0UI)
                    Dim sCloudFilename As String = m_sCloudFileName
                    If sCloudFilename.Trim = String.Empty Then sCloudFilename = CurrentFile

                    Using dlg As New FileBrowserForm(sCloudFilename, MainBrowser.Document.GetElementById(StringTable.GetString("", 60187)), imgHTMLImages, lstSaveFiles, Document, Me)
                        dlg.ShowDialog()
                        ' Only a non-empty returned name counts as a save: the undo history is
                        ' marked saved and the name is kept for the next save.
                        If (dlg.sReturnFileName <> String.Empty) Then
                            If (UndoRedo IsNot Nothing) Then UndoRedo.MarkSaved()
                            m_sCloudFileName = dlg.sReturnFileName
                        End If
                    End Using
                Case FileBrowserForm.DialogMode.Open
                    ' Declining or cancelling the unsaved-changes prompt stops here; Finally still
                    ' resets the cursor and hides the lightbox.
                    If Not PromptSaveChanges() Then Return
                    SetLightboxVisible(True, True, 0UI)
                    Dim sOpenedCloudFileName As String = String.Empty
                    Dim bFileBytes As Byte() = Nothing
                    Using dlg As New FileBrowserForm(Document, Me)
                        dlg.ShowDialog()
                        bFileBytes = dlg.ReturnFileBytes
                        sOpenedCloudFileName = dlg.sReturnFileName
                    End Using
                    ' No bytes means the dialog was left without a file, and the current document
                    ' stays as it was.
                    If bFileBytes Is Nothing OrElse bFileBytes.Length <= 0 Then Return
                    m_sNewProgressCaption = StringTable.GetString("", 62235)
                    ' The document is loaded from the returned bytes under a table name rather
                    ' than a disk path. A failed load returns before any state below changes.
                    If Not LoadDocument(StringTable.GetString("", 60060), True, True, False, True, True, bFileBytes, False, False) Then Return
                    CloseDocument()
                    ' After a successful load, the document is detached from any local file, the
                    ' text-edit timer stops and change tracking restarts. The cloud name becomes
                    ' the default for the next save.
                    CurrentFile = String.Empty
                    TextEditTimer.Enabled = False
                    Document.ResetChanges()
                    m_sCloudFileName = sOpenedCloudFileName
            End Select
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60704), "", False)
            Me.Cursor = Cursors.Default
            ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
        Finally
            ' Runs on every exit, including the early Returns, so neither the wait cursor nor the
            ' lightbox is left behind.
            Me.Cursor = Cursors.Default
            SetLightboxVisible(False, True, 0UI)
        End Try
    End Sub

    Private Sub RunDebugTrace(sender As Object, e As EventArgs)
        Try
            If ShowMessageBox(StringFormatter.Format("Are you sure you want to create 50 test Melrolia User Libraries?"), AppUtilities.MessageSeverity.QuestionOKCancel, True) = MsgBoxResult.Cancel Then Return
            ' Writes one setting per counter value from 1 to DESIGN_MENU_BORDER, each with an
            ' empty value. The keys are a fixed prefix plus the counter.
            For iTestCounter As Integer = 1 To DESIGN_MENU_BORDER
                AppUtilities.SaveSetting("X:\WebSoftware\MM\VELTALIX\RESULTS_FILES\Test" & CStr(iTestCounter), String.Empty)
            Next
        Catch ex As Exception
            AppUtilities.LogError(ex, "Failed while creating Melrolia Library Tests.", "", False)
            If Not AppUtilities.SilentMode Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' With True, the user picks a library file that is deserialized and checked, and the chosen
    ''' categories are imported. With False, no file is read and LibraryImportDialog opens with a
    ''' null library. The import steps after it are skipped.
    ''' </summary>
    Private Sub LoadLibraryFile(ByVal bLoadPreviousVersions As Boolean)
        Try
            Dim sFileToOpen As String = String.Empty
            Dim mulToLoad As GarroVo.MelroliaUserLibrary = Nothing

            Select Case bLoadPreviousVersions
                Case True
                    sFileToOpen = OpenNewFileAndShowDialog()
                    If (sFileToOpen = String.Empty) Then Return
                    If (System.IO.File.Exists(sFileToOpen) = True) Then
                        SetLightboxVisible(True, True, 0UI)

                        Dim sFileToOpenInfo As New System.IO.FileInfo(sFileToOpen)
                        m_iLoadingProgressTotal = 0
                        LoadingIndicator.Text = StringFormatter.Format("Loading `{0}` ...", sFileToOpenInfo.Name.Substring(0, sFileToOpenInfo.Name.Length - sFileToOpenInfo.Extension.Length))
                        LoadingIndicator.Visible = True
                        LoadingIndicator.Refresh()

                        Dim sErrorMessage As String = String.Empty
                        Try
                            ' Reading through ProgressStream lets OnStreamReadProgress drive the
                            ' loading indicator while BinaryFormatter consumes the file;
                            ' LibrarySerializationBinder is set as the binder.
                            Using fsStream As System.IO.Stream = System.IO.File.OpenRead(sFileToOpen), psStream As New ProgressStream(fsStream)
                                m_iStreamReadPercent = 0
                                AddHandler psStream.ReadProgress, AddressOf OnStreamReadProgress

                                Dim bfMelroliaLibrary As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                                bfMelroliaLibrary.Binder = New LibrarySerializationBinder()
                                mulToLoad = CType(bfMelroliaLibrary.Deserialize(psStream), GarroVo.MelroliaUserLibrary)
                                fsStream.Close()
                                RemoveHandler psStream.ReadProgress, AddressOf OnStreamReadProgress
                            End Using
                        Catch ex As Exception
                            ' The error is kept rather than rethrown, so the taskbar reset and
                            ' indicator hide run first. The null check below then throws with this
                            ' message attached.
                            sErrorMessage = ex.Message
                        End Try
                        DirectCast(Me, msplugin.clsMsPlugin.IMelroliaExportPluginHost).Win7TaskBarReset()
                        LoadingIndicator.Visible = False

                        If (mulToLoad Is Nothing) Then Throw New Exception(StringFormatter.Format("Unable to load the specified Melrolia User Library.") & vbNewLine & sErrorMessage)

                        ' Check that the Melrolia Library contains some information to load.
                        If mulToLoad.BlockCount = 0 AndAlso mulToLoad.ImageCount = 0 AndAlso mulToLoad.ButtonCount = 0 AndAlso mulToLoad.TextCount = 0 AndAlso mulToLoad.SocialCount = 0 Then
                            Throw New Exception(StringFormatter.Format("Selected Melrolia User Library does not contain any Blocks, Images Buttons, Text or Socials to import."))
                        End If

                        Dim sMelroliaExtractorVersion As String = String.Empty
                        With My.Application.Info.Version
                            ' Each version part is formatted with the same table format string and
                            ' joined into one string.
                            sMelroliaExtractorVersion = .Major.ToString(StringTable.GetString("", 61625)) & .Minor.ToString(StringTable.GetString("", 61625)) & .Build.ToString(StringTable.GetString("", 61625)) & .Revision.ToString(StringTable.GetString("", 61625))
                        End With

                        ' Check the Melrolia Library was not made with a higher version of Melrolia Extractor
                        If mulToLoad.Version > sMelroliaExtractorVersion Then
                            Dim sHighVersionMsg As String = StringFormatter.Format("The Melrolia User Library was created with a higher version of Melrolia.") & vbNewLine & vbNewLine & StringFormatter.Format("Please update Melrolia Extractor to the latest version.")
                            ShowMessageBox(sHighVersionMsg, AppUtilities.MessageSeverity.Exclamation, True)
                            Return
                        End If
                    Else
                        Return
                    End If
            End Select

            ' Import the selected Melrolia Library.
            Using dlg As New LibraryImportDialog(Me, bLoadPreviousVersions, mulToLoad)
                SetLightboxVisible(True, True, 0UI)
                dlg.ShowDialog(Me)
                If (bLoadPreviousVersions = True) Then
                    Dim lImportTotal As Integer = 0
                    ' Each selected category adds 2 to the progress total, so Blocks plus Images
                    ' gives 4. Only the Blocks branch below advances m_iLoadingProgressCurrent,
                    ' once per step.
                    If (dlg.ImportLibs And LibraryImportDialog.ImportOptions.ImportBlocks) <> 0 Then lImportTotal += 2
                    If (dlg.ImportLibs And LibraryImportDialog.ImportOptions.ImportImages) <> 0 Then lImportTotal += 2
                    If (dlg.ImportLibs And LibraryImportDialog.ImportOptions.ImportButtons) <> 0 Then lImportTotal += 2
                    If (dlg.ImportLibs And LibraryImportDialog.ImportOptions.ImportTexts) <> 0 Then lImportTotal += 2
                    If (dlg.ImportLibs And LibraryImportDialog.ImportOptions.ImportSocials) <> 0 Then lImportTotal += 2

                    m_iLoadingProgressTotal = lImportTotal
                    m_iLoadingProgressCurrent = 0

                    ' Holds the first category imported. Each later branch switches the library
                    ' view, and the final SetLibraryView returns the panel to this one.
                    Dim lastMelroliaUserLibraryView As MelroliaLibraryViewEnum = Nothing
                    ' BLOCKS
                    If (dlg.ImportLibs And LibraryImportDialog.ImportOptions.ImportBlocks) = LibraryImportDialog.ImportOptions.ImportBlocks Then
                        LoadingIndicator.Text = StringFormatter.Format("Updating Melrolia Blocks Library ...")
                        LoadingIndicator.Visible = True
                        LoadingIndicator.Refresh()
                        ' DoEvents lets the indicator repaint with its new text before the import
                        ' work blocks the UI thread.
                        Application.DoEvents()

                        PopulateLibraryCombo(dlg.cImportBlocks, True)
                        m_iLoadingProgressCurrent += 1

                        LoadingIndicator.Refresh()

                        HandleWindowRefresh(dlg.cImportBlocksUsed, True)
                        m_iLoadingProgressCurrent += 1

                        LoadingIndicator.Refresh()
                        If (lastMelroliaUserLibraryView = Nothing) Then lastMelroliaUserLibraryView = MelroliaLibraryViewEnum.Blocks
                    End If

                    ' IMAGES
                    If (dlg.ImportLibs And LibraryImportDialog.ImportOptions.ImportImages) = LibraryImportDialog.ImportOptions.ImportImages Then
                        LoadingIndicator.Text = StringFormatter.Format("Updating Melrolia Images Library ...")
                        LoadingIndicator.Visible = True
                        LoadingIndicator.Refresh()
                        Application.DoEvents()

                        SetLibraryView(MelroliaLibraryViewEnum.Images)
                        ' Each non-block category goes through the same sequence: switch to its
                        ' view, fill its combo box from the dialog's chosen items, then refresh
                        ' its global data list with the items marked as used.
                        PopulateLibraryCombo(AppUtilities.glb_ImageData, ContentComboBox3, dlg.cImportImages, False)
                        RefreshOnDataChange(AppUtilities.glb_ImageData, dlg.cImportImagesUsed, True)
                        If (lastMelroliaUserLibraryView = Nothing) Then lastMelroliaUserLibraryView = MelroliaLibraryViewEnum.Images
                    End If

                    ' BUTTONS
                    If (dlg.ImportLibs And LibraryImportDialog.ImportOptions.ImportButtons) = LibraryImportDialog.ImportOptions.ImportButtons Then
                        LoadingIndicator.Text = StringFormatter.Format("Updating Melrolia Buttons Library ...")
                        LoadingIndicator.Visible = True
                        LoadingIndicator.Refresh()
                        Application.DoEvents()

                        SetLibraryView(MelroliaLibraryViewEnum.Buttons)
                        PopulateLibraryCombo(AppUtilities.glb_ButtonData, ContentComboBox2, dlg.cImportButtons, False)
                        RefreshOnDataChange(AppUtilities.glb_ButtonData, dlg.cImportButtonsUsed, True)
                        If (lastMelroliaUserLibraryView = Nothing) Then lastMelroliaUserLibraryView = MelroliaLibraryViewEnum.Buttons
                    End If

                    ' TEXTS
                    If (dlg.ImportLibs And LibraryImportDialog.ImportOptions.ImportTexts) = LibraryImportDialog.ImportOptions.ImportTexts Then
                        LoadingIndicator.Text = StringFormatter.Format("Updating Melrolia Texts Library ...")
                        LoadingIndicator.Visible = True
                        LoadingIndicator.Refresh()
                        Application.DoEvents()

                        SetLibraryView(MelroliaLibraryViewEnum.Texts)
                        PopulateLibraryCombo(AppUtilities.glb_TextData, ContentComboBox1, dlg.cImportTexts, False)
                        RefreshOnDataChange(AppUtilities.glb_TextData, dlg.cImportTextsUsed, True)
                        If (lastMelroliaUserLibraryView = Nothing) Then lastMelroliaUserLibraryView = MelroliaLibraryViewEnum.Texts
                    End If

                    ' SOCIAL
                    If (dlg.ImportLibs And LibraryImportDialog.ImportOptions.ImportSocials) = LibraryImportDialog.ImportOptions.ImportSocials Then
                        LoadingIndicator.Text = StringFormatter.Format("Updating Melrolia Social Library ...")
                        LoadingIndicator.Visible = True
                        LoadingIndicator.Refresh()
                        Application.DoEvents()

                        SetLibraryView(MelroliaLibraryViewEnum.Socials)
                        PopulateLibraryCombo(AppUtilities.glb_SocialData, ContentComboBox4, dlg.cImportSocial, False)
                        RefreshOnDataChange(AppUtilities.glb_SocialData, dlg.cImportSocialsUsed, True)
                        If (lastMelroliaUserLibraryView = Nothing) Then lastMelroliaUserLibraryView = MelroliaLibraryViewEnum.Socials
                    End If

                    If (lastMelroliaUserLibraryView <> Nothing) Then SetLibraryView(lastMelroliaUserLibraryView)

                End If
                ' The lightbox is hidden for both modes once the dialog closes.
                SetLightboxVisible(False, True, 0UI)
            End Using

        Catch ex As Exception
            AppUtilities.LogError(ex, "Failed to load Melrolia User Library", "", False)
            ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
        End Try
    End Sub

    Private Sub OnStreamReadProgress(ByVal sender As Object, e As StreamProgressEventArgs)
        Try
            ' A zero total is skipped, because 0/0 gives NaN and CInt would throw.
            If e.TotalBytes = 0 Then Return
            ' The percentage uses floating division before rounding: 512 of 1024 bytes gives 50.
            Dim iOverallPercent As Integer = CInt(e.BytesRead / e.TotalBytes * 100)
            ' Reads of 99 or more are reported as 100, so the last small step is not held back by
            ' the throttle.
            If iOverallPercent >= 99 Then iOverallPercent = 100
            ' Updates only when the new value exceeds the last reported one by more than
            ' DESIGN_MENU_BORDER. After 100 is reached, every later call returns here.
            If iOverallPercent <= m_iStreamReadPercent + DESIGN_MENU_BORDER Then Return
            m_iStreamReadPercent = iOverallPercent
            m_iLoadingProgressTotal = 100
            m_iLoadingProgressCurrent = iOverallPercent
            LoadingIndicator.Refresh()
        Catch ex As Exception
            AppUtilities.LogError(ex, "Failed while Updating the Melrolia Library Load progress.", "", False)
        End Try
    End Sub


    ''' <summary>
    ''' Asks for a user library file to open; String.Empty when none was chosen.
    ''' </summary>
    Private Function OpenNewFileAndShowDialog() As String
        ' ofdOpen is shared with ExportItemClick, and Title and InitialDirectory are not reset
        ' here, so they carry over from its last use.
        With ofdOpen
            .FileName = String.Empty
            .Filter = StringFormatter.Format("Melrolia User Library File (*.mnl)|*.mnl") & "|All Files (*.*)|*.*"
            SetLightboxVisible(True, True, 0UI)
            Dim eResult As DialogResult = .ShowDialog(Me)
            SetLightboxVisible(False, True, 0UI)
            ' Any result other than OK, including Cancel, returns String.Empty, which
            ' LoadLibraryFile treats as no selection.
            If eResult <> DialogResult.OK Then Return String.Empty
            Return .FileName
        End With
    End Function
End Class
