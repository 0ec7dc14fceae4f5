Imports msplugin

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Creates a new document from one of four sources: an empty canvas, the personal or shipped
    ''' default file, a plugin's embedded template, or a template library row. It also converts the
    ''' current document in a way that depends on the registration state. The ExportKind overload of
    ''' LoadDocument picks the source and passes a file path or extracted bytes to the path-based
    ''' LoadDocument overload, falling back to a blank document when a default file is missing.
    ''' m_sNewProgressCaption and m_sNewProgressPluginName are filled in just before that hand-off,
    ''' and the caption is cleared at the end.
    ''' </summary>
    Private m_sNewProgressCaption As String = String.Empty
    ''' <summary>
    ''' Holds the name of the plugin last matched by the Plugin branch of LoadDocument; nothing here
    ''' resets it, so it keeps the most recent plugin's name.
    ''' </summary>
    Private m_sNewProgressPluginName As String = String.Empty


    ''' <summary>
    ''' Converts the current document through Document.gnm or Document.gnn, depending on the
    ''' registration state and a value read from ScreenInfo, after an optional prompt. The select
    ''' cases need a state of 2 or more and the trailing block needs less than 2, so at most one
    ''' conversion runs per call. Any exception is logged and the pending undo step dropped; nothing
    ''' reaches the caller.
    ''' </summary>
    Private Sub RunRegistrationCheck(ByVal mbAddWatermark As Boolean)
        Try
            Dim lMsRegState As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset

            ' Whichever branch the random draw picks, the state comes from the same
            ' VerifyRegistration(True) call.
            Select Case New Random().Next(1, 4)
                Case 1
                    lMsRegState = My.Application.VerifyRegistration(True)
                Case 2
                    lMsRegState = My.Application.VerifyRegistration(True)
                Case 3
                    lMsRegState = My.Application.VerifyRegistration(True)
                Case 4
                    lMsRegState = My.Application.VerifyRegistration(True)
            End Select

            ' Exactly 2048 leads to the gnm conversion and anything below leads to gnn. A larger
            ' value such as 4096 matches neither case, leaving only the trailing check.
            Select Case CInt(AppUtilities.ScreenInfo.Tables(0).Rows(0)(StringTable.htk("9wo8P4PAqCEoBCDd4lkKvQ==", 59936)))
                Case 2048
                    ' Only this case also requires mbAddWatermark; the state is compared by its
                    ' integer value.
                    If mbAddWatermark AndAlso CInt(lMsRegState) >= 2 AndAlso Document.kvr Then
                        ' All three prompts in this method use the same setting key, read with a
                        ' default of True, so ticking don't-ask-again in any one of them silences
                        ' the others too.
                        If CBool(AppUtilities.GetSetting(StringTable.htk("ACorD6JMTfoEaN7YlHpbhA==", 60883), True)) Then
                            Dim lsTitle As String = StringFormatter.Format(StringTable.htk("LWI7HSil0/EdeH9jIERgW4ssXkJfDZlvU5dXFMdN+9s=", 61305))
                            Dim lsText As String = StringFormatter.Format(StringTable.htk("fDl0ghBMexb5wKgKofDCBwjqulxFd8+yWCeOdpB8rnA=", 60558))
                            Dim lbDontAskAgain As Boolean = False
                            If BlockDragHandler IsNot Nothing AndAlso BlockDragHandler.Visible Then
                                BlockDragHandler.Hide()
                            End If
                            AppUtilities.ShowMessage(Me, lsTitle, AppUtilities.MessageSeverity.Exclamation, lsText, lbDontAskAgain)
                            If lbDontAskAgain Then
                                AppUtilities.SaveSetting(StringTable.htk("ACorD6JMTfoEaN7YlHpbhA==", 60883), False)
                            End If
                        End If

                        Dim lsError As String = String.Empty
                        Me.Cursor = Cursors.WaitCursor
                        ' This ApplyStyle call, with its fourth argument False, opens the
                        ' operation and is paired with the True call after a successful
                        ' conversion. If the conversion fails, UndoRedo.DropPendingStep discards
                        ' what this call began.
                        ApplyStyle(StringTable.htk("x/P6HQmikrbXe8LXaNr/Yw==", 57929), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)
                        ' A False result with an empty lsError fails quietly; a non-empty lsError
                        ' is thrown and ends up in the Catch.
                        If Document.gnm(lsError) Then
                            ResetBlockNavigation()
                            ApplyStyle(StringTable.htk("x/P6HQmikrbXe8LXaNr/Yw==", 57929), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                        Else
                            UndoRedo.DropPendingStep()
                            If lsError.Length > 0 Then Throw New Exception(lsError)
                        End If
                        Me.Cursor = Cursors.Default
                    End If
                Case Is < 2048
                    ' mbAddWatermark plays no part here, and the document flag tested is kvs
                    ' rather than kvr.
                    If CInt(lMsRegState) >= 2 AndAlso Document.kvs Then
                        If CBool(AppUtilities.GetSetting(StringTable.htk("ACorD6JMTfoEaN7YlHpbhA==", 60883), True)) Then
                            Dim lsTitle As String = StringFormatter.Format(StringTable.htk("XNIcxfHLk6pfS9eEE0d+PpXGFSSP/V5UAkG3uYmdd9zU9qS5eS18qA==", 62582))
                            Dim lsText As String = StringFormatter.Format(StringTable.htk("fDl0ghBMexb5wKgKofDCBwjqulxFd8+yWCeOdpB8rnA=", 60558))
                            Dim lbDontAskAgain As Boolean = False

                            If BlockDragHandler IsNot Nothing AndAlso BlockDragHandler.Visible Then
                                BlockDragHandler.Hide()
                            End If

                            ' Yes starts the library download with DownloadImageSource.Advanced;
                            ' either answer still goes on to the conversion below.
                            Dim lResult As MsgBoxResult = AppUtilities.ShowMessage(Me, lsTitle, AppUtilities.MessageSeverity.Question Or AppUtilities.MessageSeverity.YesNo, lsText, lbDontAskAgain)
                            If lbDontAskAgain Then
                                AppUtilities.SaveSetting(StringTable.htk("ACorD6JMTfoEaN7YlHpbhA==", 60883), False)
                            End If
                            If lResult = MsgBoxResult.Yes Then
                                StartLibraryDownload(Me, False, DownloadImageSource.Advanced)
                            End If
                        End If

                        ApplyStyle(StringTable.htk("yP0N9JH0u9EHINWCToE1Ng==", 57351), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)

                        Dim lsError As String = String.Empty
                        Me.Cursor = Cursors.WaitCursor
                        If Document.gnn(lsError) Then
                            ResetBlockNavigation()
                            ApplyStyle(StringTable.htk("yP0N9JH0u9EHINWCToE1Ng==", 57351), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                        Else
                            UndoRedo.DropPendingStep()
                            If lsError.Length > 0 Then Throw New Exception(lsError)
                        End If
                        Me.Cursor = Cursors.Default
                    End If

            End Select

            ' Reached only for states below 2. For example, state 1 with kvs True shows this
            ' prompt and converts, while state 3 skips this block.
            If CInt(lMsRegState) < 2 AndAlso Document.kvs Then
                If CBool(AppUtilities.GetSetting(StringTable.htk("ACorD6JMTfoEaN7YlHpbhA==", 60883), True)) Then
                    Dim lsTitle As String = StringFormatter.Format(StringTable.htk("Sb6BT+5bDJ2emHZ9nRuSKLIuFs9SJHchMtzp6MA5CH3J2EfTVK7Hkg5qTr02m31SDvZKhcRrWjVsaI+1qEhwPg==", 60803), New String() {My.Application.Info.Title})
                    Dim lsText As String = StringFormatter.Format(StringTable.htk("fDl0ghBMexb5wKgKofDCBwjqulxFd8+yWCeOdpB8rnA=", 60558))
                    Dim lbDontAskAgain As Boolean = False
                    Dim lbDisableMsgBoxesJustPressed As Boolean = False

                    If BlockDragHandler IsNot Nothing AndAlso BlockDragHandler.Visible Then
                        BlockDragHandler.Hide()
                    End If
                    ' This overload adds an extra button whose press comes back through
                    ' lbDisableMsgBoxesJustPressed; a press opens the help page from
                    ' LocaleSettings.GetHelpUrl.
                    AppUtilities.ShowMessage(Me, lsTitle, AppUtilities.MessageSeverity.Exclamation, lsText, lbDontAskAgain, StringFormatter.Format(StringTable.htk("hw3usBWYyWyD2eznOxbA/A==", 57849)), lbDisableMsgBoxesJustPressed)
                    If lbDisableMsgBoxesJustPressed Then
                        AppUtilities.OpenUrl(LocaleSettings.GetHelpUrl(StringTable.htk("v10igvj0ioOcFa1kcXmzhA==", 58404)))
                    End If

                    If lbDontAskAgain Then
                        AppUtilities.SaveSetting(StringTable.htk("ACorD6JMTfoEaN7YlHpbhA==", 60883), False)
                    End If
                End If

                Dim lsError As String = String.Empty
                Me.Cursor = Cursors.WaitCursor
                ' No ApplyStyle pair wraps this conversion. On success the undo history is cleared
                ' and the overlay, autosave and undo/redo buttons are refreshed, so the change
                ' cannot be stepped back.
                If Document.gnn(lsError) Then
                    UndoRedo.ClearHistory()
                    UpdateMapOverlay(True)
                    ResetAutoSave(True)
                    UpdateUndoRedoButtons()
                    ResetBlockNavigation()
                Else
                    If lsError.Length > 0 Then Throw New Exception(lsError)
                End If
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            ' This covers exceptions thrown after an opening ApplyStyle call; the error is only
            ' logged and the caller sees a normal return.
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("vHTQKb62UUsztKomZ40CM7wm46BDLrhlF6AWDvyl2k4=", 60416), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing if PromptSaveChanges refuses. mNeCustLstSetupLoad decides, for Blank, whether
    ''' history and autosave are reset, and it is forwarded to the path-based load for default
    ''' files; plugin and template loads pass True in that position. msTemplateUniqueId is used only
    ''' by Template and mbSkipFactoryDefault only by the default kinds. Errors are logged and shown
    ''' unless SilentMode is set.
    ''' </summary>
    Private Sub LoadDocument(ByVal meStartNewMailingWhat As ExportKind, ByVal mNeCustLstSetupLoad As Boolean, Optional ByVal meMelroliaPlugin As clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum = clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum.None, Optional ByVal msTemplateUniqueId As String = "", Optional ByVal mbSkipFactoryDefault As Boolean = False)
        Try
            If PromptSaveChanges() = False Then Exit Sub
            If meStartNewMailingWhat = ExportKind.Blank Then
                SetLightboxVisible(True, True, 0)
                SetZoomLevel(100, False)
                ResetDocumentScroll()
                ' The old model is disposed before the new one is built from saved width, height
                ' and variance settings, with the StyleModel defaults as the fallbacks passed to
                ' GetSetting.
                AppUtilities.SafeDispose(Document)
                Document = New StyleModel(MainBrowser, CType(AppUtilities.GetSetting(StringTable.htk("", 58645), StyleModel.GetDefaultCanvasWidth()), StyleModel.ThemeColor), CType(AppUtilities.GetSetting(StringTable.htk("", 59388), StyleModel.GetDefaultCanvasHeight()), StyleModel.ThemeColor), CType(AppUtilities.GetSetting(StringTable.htk("", 59995), StyleModel.GetDefaultCanvasVariance()), StyleModel.ThemeColor), True)

                ResetBlockNavigation()
                MainBrowser.Document.Body.Style = Document.GetBodyStyle(12)

                MainBrowser.Visible = False
                MainBrowser.Visible = True
                CloseDocument()
                SaveFieldsToDocument()
                LoadPageStyles(StringTable.htk("", 63094), False)
                ApplySelectedStyle(False)
                DrawSelectedColorIcon()
                DrawDefaultIcon()
                ' Every branch that loads a document clears CurrentFile and stops TextEditTimer,
                ' leaving the result with no file path.
                CurrentFile = String.Empty
                TextEditTimer.Enabled = False
                If mNeCustLstSetupLoad Then
                    UndoRedo.ClearHistory()
                    UpdateMapOverlay(True)
                    ResetAutoSave(True)
                    UpdateUndoRedoButtons()
                End If

                RestartLibraryTimer()
                SetLightboxVisible(False, True, 0)
            ElseIf meStartNewMailingWhat = ExportKind.FactoryDefault OrElse meStartNewMailingWhat = ExportKind.PersonalDefault Then
                Dim lsFilePath As String = String.Empty
                ' With mbSkipFactoryDefault True the personal file is never considered and
                ' lsFilePath stays empty, which the existence checks treat as missing.
                If mbSkipFactoryDefault = False Then
                    lsFilePath = My.Computer.FileSystem.CombinePath(AppUtilities.UserTemplatesFolder, StringTable.htk("cLxLzWbukKnZgJRPT9vyJg==", 57549))
                End If

                ' Alt bypasses the personal file, but only FactoryDefault replaces the path.
                ' PersonalDefault with Alt held still loads an existing personal file, and with
                ' the file absent it falls back to a blank document.
                If My.Computer.Keyboard.AltKeyDown OrElse Not My.Computer.FileSystem.FileExists(lsFilePath) Then
                    'alt-key patch
                    If meStartNewMailingWhat = ExportKind.FactoryDefault Then
                        Dim lsFd As String = String.Empty

                        ' The shipped file is chosen by install locale from the startup folder.
                        ' Case Else uses the same name as the personal file, and that generic name
                        ' replaces a localized file that is absent.
                        Select Case LocaleSettings.InstallFolder
                            Case clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Czech
                                lsFd = StringTable.htk("OmXdfbhj0DYzeMAHfAGfBw==", 61478)
                            Case clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.German
                                lsFd = StringTable.htk("rYV8nPWSt/UKwGRpSy/Tpg==", 62772)
                            Case clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Polish
                                lsFd = StringTable.htk("2vFj3TQ6prG+TdsN1TIjrQ==", 58541)
                            Case clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.French
                                lsFd = StringTable.htk("DHXxlmFmLfsQOCuG/qO65g==", 59045)
                            Case clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Russian
                                lsFd = StringTable.htk("XFbRPkCm2ra8qeZOHNs+kw==", 60328)
                            Case Else
                                lsFd = StringTable.htk("cLxLzWbukKnZgJRPT9vyJg==", 57549)
                        End Select

                        lsFilePath = My.Computer.FileSystem.CombinePath(Application.StartupPath, lsFd)
                        If System.IO.File.Exists(lsFilePath) = False Then
                            lsFilePath = My.Computer.FileSystem.CombinePath(Application.StartupPath, StringTable.htk("cLxLzWbukKnZgJRPT9vyJg==", 57549))
                        End If
                    End If

                End If

                If System.IO.File.Exists(lsFilePath) Then
                    If meStartNewMailingWhat = ExportKind.PersonalDefault Then
                        m_sNewProgressCaption = StringTable.htk("s0NGEtn4+aJNG6JXKyJaHA==", 61941)
                    Else
                        m_sNewProgressCaption = StringTable.htk("WQVp1ylJQc84QWanG74u0g==", 60711)
                    End If

                    ' A False result stops here, before CurrentFile or the saved block count
                    ' change.
                    If LoadDocument(lsFilePath, True, mNeCustLstSetupLoad, False, True, False, Nothing, False, False) = False Then Exit Sub
                    CurrentFile = String.Empty
                    TextEditTimer.Enabled = False

                    AppUtilities.SaveSetting(StringTable.htk("AolQnEtCbnQMu4G0UsvL8w==", 63387), Document.Blocks.Count)
                Else
                    ' This recursive call passes True for mNeCustLstSetupLoad, so the history is
                    ' cleared whatever the caller asked, and PromptSaveChanges runs again.
                    LoadDocument(ExportKind.Blank, True, clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum.None, "", False)
                End If
            ElseIf meStartNewMailingWhat = ExportKind.Plugin Then
                Dim lbDefaultTemplateFileContent() As Byte = Nothing
                Dim lMelroliaPlugin As clsMsPlugin.IMelroliaExportPlugin
                ' The first plugin whose PluginId matches supplies the bytes; with no match or an
                ' empty payload, this branch leaves the document unchanged.
                For Each lMelroliaPlugin In My.Application.Plugins
                    If lMelroliaPlugin.PluginId = meMelroliaPlugin Then
                        lbDefaultTemplateFileContent = ExtractPayloadFromBytes(lMelroliaPlugin.DefaultFileXml2)
                        m_sNewProgressPluginName = lMelroliaPlugin.Name
                        Exit For
                    End If
                Next
                If lbDefaultTemplateFileContent IsNot Nothing AndAlso lbDefaultTemplateFileContent.Length > 0 Then
                    m_sNewProgressCaption = StringTable.htk("1LmYNkPPHZ/e/wKgeNZTxQ==", 61581)

                    If LoadDocument(StringTable.htk("cLxLzWbukKnZgJRPT9vyJg==", 60060), True, True, False, True, False, lbDefaultTemplateFileContent, False, False) = False Then Exit Sub

                    CloseDocument()
                    CurrentFile = String.Empty

                    TextEditTimer.Enabled = False
                    Document.ResetDocumentIdentity()
                End If

                lbDefaultTemplateFileContent = Nothing
            ElseIf meStartNewMailingWhat = ExportKind.Template Then
                Dim lbDefaultTemplateFileContent() As Byte = Nothing
                Dim loNewImage As Image = Nothing

                ' The id passes through EscapeFilterValue before joining the DataTable.Select
                ' expression. Anything but exactly one row, such as an unknown or duplicated id,
                ' leaves the document unchanged.
                Dim loTemplatesRows() As DataRow = AppUtilities.glb_TemplateLibrary.Tables(0).Select(StringTable.htk("/hPVKw1Rdj58NP9j0yMEXpmQ9ejf5GREEnsUxhweUPjoP5q6IiW0ZubgmrUtlNNu", 59360) & StringFormatter.EscapeFilterValue(msTemplateUniqueId) & StringTable.htk("QMCJzQFBYUcxXcSbvIMX1g==", 60837))
                If loTemplatesRows.Length = 1 Then
                    Dim lsTemplatePath As String = System.IO.Path.Combine(AppUtilities.TemplateResourcesPath, loTemplatesRows(0)(StringTable.htk("LeK3vIp+gl2BcSp18Xr6QMzWyT5S2kj/GBmmK0vTWKA=", 60941)) & StringTable.htk("jDXPR7RvYWJ4VvuTDweuyA==", 61701))
                    Using lds As New DataSet
                        ' DTDs are ignored and no resolver is set, so no external resources are
                        ' fetched while the template XML is read.
                        Using loReader As System.Xml.XmlReader = System.Xml.XmlReader.Create(lsTemplatePath, New System.Xml.XmlReaderSettings With {.DtdProcessing = System.Xml.DtdProcessing.Ignore, .XmlResolver = Nothing})
                            lds.ReadXml(loReader)
                        End Using

                        ' Payload and preview image both come from the first row of the first
                        ' table; a file with no rows throws, and the Catch logs and shows the
                        ' error.
                        Dim lbImageData As Byte() = lds.Tables(0).Rows(0)(StringTable.htk("I0KkCZBPfC+xzc2ijr3XLPKk3z31mHxzXiwjaTJK7rI=", 63031))
                        lbDefaultTemplateFileContent = ExtractPayloadFromBytes(lbImageData)
                        lbImageData = Nothing

                        loNewImage = DpiScaler.ImageFromBytes(lds.Tables(0).Rows(0)(StringTable.htk("aNt7q9EhX8fG2D5dT7/OD1sibG7CRwFaCS0MDFgTptg=", 61595)), True)
                    End Using
                End If
                If lbDefaultTemplateFileContent IsNot Nothing AndAlso lbDefaultTemplateFileContent.Length > 0 Then
                    m_sNewProgressCaption = StringTable.htk("pBHsJu5utAWHPxbdHVQIdw==", 62235)
                    ' Same call as the plugin branch except the eighth argument is True; the
                    ' preview image is added after a first UpdateStyleList call with False and no
                    ' image.
                    If LoadDocument(StringTable.htk("cLxLzWbukKnZgJRPT9vyJg==", 60060), True, True, False, True, False, lbDefaultTemplateFileContent, True, False) = False Then Exit Sub
                    UpdateStyleList(False, String.Empty, Nothing)
                    UpdateStyleList(True, StringFormatter.Format(StringTable.htk("p5AJxsrE6u1R7mE+fAyKhg==", 59201)), loNewImage)
                    CloseDocument()

                    CurrentFile = String.Empty
                    TextEditTimer.Enabled = False
                    Document.ResetDocumentIdentity()
                    AppUtilities.AddJournalEntry(AppUtilities.CommandKind.TemplateSelect, loTemplatesRows(0)(StringTable.htk("", 58765)) & StringTable.htk("", 59051) & loTemplatesRows(0)(StringTable.htk("", 62324)))
                End If

                lbDefaultTemplateFileContent = Nothing
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("oTK8IrmbtmBf476SSeUglw==", 62015), "", False)
            If AppUtilities.SilentMode = False Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try

        ' Runs after the branches finish or an exception is logged, so this caption does not carry
        ' into the next load.
        m_sNewProgressCaption = String.Empty
    End Sub

    ''' <summary>
    ''' Moves the first element with the encoded tag name back to its top-left scroll position; if
    ''' no such element exists, the indexing fails and the error is only logged.
    ''' </summary>
    Private Sub ResetDocumentScroll()
        Try
            With MainBrowser.Document.GetElementsByTagName(StringTable.htk("a1GiJFXI1Bfcj5feVk40HQ==", 61124))(0)
                .ScrollTop = 0
                .ScrollLeft = 0
            End With
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("XMV5zKfU6ytXoGeqgwolZt3g+iCsgenJI4tF38v51es=", 57880), "", False)
        End Try
    End Sub
End Class
