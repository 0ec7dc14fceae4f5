Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' The style that was selected the last time a style change went past the confirmation step.
    ''' When the user cancels the prompt, ApplySelectedStyle puts the combo box back on this item,
    ''' but only if the item is still in the list.
    ''' </summary>
    Private m_oLastValidStyle As StyleItem

    ''' <summary>
    ''' Takes the style selected in cboStyles, copies its row's values into the document defaults
    ''' and globals, and with confirmation reapplies those defaults to the whole body. When e is
    ''' False, no prompt is shown and the defaults are applied directly. When e is True, the saved
    ''' glb_StyleChangeApply choice decides, and a width check runs afterwards. Returns True only
    ''' when ApplyDefaults succeeds. Every other path, including cancel, decline and exception,
    ''' leaves the default False.
    ''' </summary>
    Private Function ApplySelectedStyle(e as Boolean) as Boolean
        try

            ' Both values start empty so that a missing or non-StyleItem selection falls through
            ' to the early exit below.
            dim oIdValue as String = String.Empty
            dim oNameValue as String = String.Empty
            dim oStyleName as StyleItem = CType(cboStyles.SelectedItem, StyleItem)

            if not oStyleName is nothing then
                oIdValue = oStyleName.Id
                oNameValue = oStyleName.toString
            end if

            ' An empty id means there is nothing to look up, so the method returns False without
            ' touching the document.
            if oIdValue = String.Empty then
                exit function
            end if

            ' Filter the data table for the style id.
            ' This will return an array with (hopefully) only one value in it...

            dim oDr() as System.Data.DataRow

            ' Builds a DataTable.Select filter by wrapping the escaped id between two string-table
            ' fragments. Escaping keeps quote characters in an id from breaking the filter
            ' expression. Only the first matching row is used below.
            oDr = m_oDtsPageStyles.Tables(0).Select(StringTable.GetString("", 60236) & StringFormatter.EscapeFilterValue(oIdValue) & StringTable.GetString("", 60837))

            ' GetUpperBound(0) is -1 for an empty result, so a style id with no matching row
            ' changes nothing.
            if oDr.GetUpperBound(0) > -1 then

                Dim bNewOk as Boolean = false

                if e then
                    ' The session-wide choice comes from the global. Ask shows a Yes/No/Cancel
                    ' prompt, and the other two choices skip it.
                    select case AppUtilities.glb_StyleChangeApply

                        case AppUtilities.StyleApplyChoice.Apply
                            bNewOk = true

                        case AppUtilities.StyleApplyChoice.DontApply
                            bNewOk = false

                        case AppUtilities.StyleApplyChoice.Ask
                            Dim oDontAskInSession as Boolean = false

                            ' The lightbox is shown behind the modal prompt. The No and Cancel
                            ' branches hide it themselves, and the Finally block hides it on every
                            ' exit.
                            SetLightboxVisible(true, true, 0UI)
                            Select Case AppUtilities.ShowMessage(Me, StringFormatter.Format(StringTable.GetString("", 57441)) _
                                                & StringTable.GetString("", 63510) _
                                                & StringFormatter.Format(StringTable.GetString("", 61178)) _
                                                & StringTable.GetString("", 62646) _
                                                & StringFormatter.Format(StringTable.GetString("", 62099)), AppUtilities.MessageSeverity.Question Or AppUtilities.MessageSeverity.YesNoCancel, StringFormatter.Format(StringTable.GetString("", 58266)), oDontAskInSession)

                                ' Cancel undoes the selection change in the combo box and leaves
                                ' before any document value is written. It does not save the
                                ' "don't ask" flag.
                                Case MsgBoxResult.Cancel
                                    if not m_oLastValidStyle is nothing then
                                        if cboStyles.Items.Contains(m_oLastValidStyle) = true then
                                            cboStyles.SelectedItem = m_oLastValidStyle
                                        end if
                                    end if
                                    SetLightboxVisible(false, true, 0UI)
                                    exit function

                                Case MsgBoxResult.No
                                    ' With "don't ask again" ticked, No is both saved as setting
                                    ' value 2 and copied into the global. Later calls in this
                                    ' session then skip the prompt.
                                    if oDontAskInSession = true then
                                        AppUtilities.SaveSetting(StringTable.GetString("", 61413), 2)
                                        AppUtilities.glb_StyleChangeApply = AppUtilities.StyleApplyChoice.DontApply
                                    end if
                                    bNewOk = false
                                    SetLightboxVisible(false, true, 0UI)

                                Case MsgBoxResult.Yes
                                    if oDontAskInSession = true then
                                        ' Yes is saved as setting value 1 and mirrored into the
                                        ' global, in the same way as the No branch.
                                        AppUtilities.SaveSetting(StringTable.GetString("", 61413), 1)
                                        AppUtilities.glb_StyleChangeApply = AppUtilities.StyleApplyChoice.Apply
                                    end if
                                    bNewOk = true
                            End Select
                    End Select

                else
                    ' When e is False, the caller has already decided that the style should be
                    ' applied, so no prompt is involved.
                    bNewOk = true
                end if

                ' Recorded only after the prompt is passed. A cancelled change therefore never
                ' becomes the fallback.
                m_oLastValidStyle = CType(cboStyles.SelectedItem, StyleItem)

                ' keep the old color as a fallback

                Dim oOldColor as Color

                ' ProjectStyleColor is the only value kept for the decline path. The other
                ' defaults written below stay changed even if the body is not restyled.
                oOldColor = Document.ProjectStyleColor

                ' Each default is read from a column of the matched row. A DBNull or unconvertible
                ' value throws, and the Catch block logs it, leaving any values assigned before it
                ' in place.
                Document.DefaultStyleBlock.StyleText = CStr(oDr(0)(StringTable.GetString("", 59239)))
                Document.DefaultStyleCell.StyleText = CStr(oDr(0)(StringTable.GetString("", 59697)))
                Document.DefaultFontHeader.FontStyle = CStr(oDr(0)(StringTable.GetString("", 62522)))
                Document.DefaultFontBody.FontStyle = CStr(oDr(0)(StringTable.GetString("", 59180)))
                Document.DefaultFontFooter.FontStyle = CStr(oDr(0)(StringTable.GetString("", 61449)))
                Document.DefaultFontTitle.FontStyle = CStr(oDr(0)(StringTable.GetString("", 57383)))
                Document.DefaultLinkHeader.LinkStyle = CStr(oDr(0)(StringTable.GetString("", 62119)))
                Document.DefaultLinkBody.LinkStyle = CStr(oDr(0)(StringTable.GetString("", 62682)))
                Document.DefaultLinkFooter.LinkStyle = CStr(oDr(0)(StringTable.GetString("", 60276)))
                Document.DefaultLinkTitle.LinkStyle = CStr(oDr(0)(StringTable.GetString("", 58067)))
                ' The column holds a packed ARGB integer. For example, -1 gives opaque white,
                ' because all four bytes are 255.
                Document.ProjectStyleColor = Color.FromArgb(CType(oDr(0)(StringTable.GetString("", 61714)), Integer))
                Document.DefaultStyleImage.ImageStyle = CStr(oDr(0)(StringTable.GetString("", 63628)))
                Document.DefaultStyleButton.ButtonStyle = CStr(oDr(0)(StringTable.GetString("", 59221)))

                AppUtilities.PageWidth = CInt(oDr(0)(StringTable.GetString("", 63436)))

                ' The flag and the four colour globals are cleared first. If one of the
                ' conversions below throws, the globals not yet read stay at False or 0 rather
                ' than keeping the previous style's values.
                Document.StyleIsFactory = False
                AppUtilities.glb_ColorFade1 = 0
                AppUtilities.glb_ColorFade2 = 0
                AppUtilities.glb_ColorBase2 = 0
                AppUtilities.glb_ColorBase = 0

                Document.StyleIsFactory = CBool(oDr(0)(StringTable.GetString("", 59701)))
                AppUtilities.glb_ColorFade1 = CInt(oDr(0)(StringTable.GetString("", 63014)))
                AppUtilities.glb_ColorFade2 = CInt(oDr(0)(StringTable.GetString("", 57403)))
                AppUtilities.glb_ColorBase2 = CInt(oDr(0)(StringTable.GetString("", 63128)))
                AppUtilities.glb_ColorBase = CInt(oDr(0)(StringTable.GetString("", 62805)))

                ' The body style is refreshed straight away, even on the decline path. Hiding and
                ' reshowing the browser makes it redraw with the new style.
                MainBrowser.Document.Body.Style = Document.GetBodyStyle(12)
                MainBrowser.Visible = False
                MainBrowser.Visible = True

                if bNewOk = true then

                    ' inner function apply defaults from template to body contents
                    ' primary difference between apply by template and apply by style property change is the scope of what we change
                    ' template applies to the whole body

                    SetLightboxVisible(true, true, 0UI)

                    Dim oFlags as StyleModel.BlockKinds
                    ' All block kinds are included so that ApplyDefaults restyles the whole body,
                    ' not just one element type.
                    oFlags = StyleModel.BlockKinds.Block Or StyleModel.BlockKinds.Cell Or StyleModel.BlockKinds.Header Or StyleModel.BlockKinds.Title Or StyleModel.BlockKinds.Body Or StyleModel.BlockKinds.Footer Or _
                             StyleModel.BlockKinds.Image Or StyleModel.BlockKinds.Button Or StyleModel.BlockKinds.Social


                    Me.Cursor = Cursors.WaitCursor

                    ' Get the prior page script list
                    Dim oPageInfo As List(Of StyleModel.BlockImage)
                    ' The percent-width image list is captured before ApplyDefaults changes the
                    ' page. AddBlocksWithWidthCheck can then work from the prior layout
                    ' afterwards.
                    oPageInfo = Document.GetPercentWidthImages(String.Empty)

                    if Document.ApplyDefaults(oFlags, True, False, 0, 0, False, Nothing) = true then
                        DrawSelectedColorIcon()
                        DrawDefaultIcon()

                        ' The list is rebuilt without a forced reload and with an empty filter.
                        ' This runs before StyleId is updated.
                        UpdateStyleList(False, String.Empty, Nothing)
                        ResetBlockNavigation()

                        MainBrowser.Document.Body.Style = Document.GetBodyStyle(12)
                        MainBrowser.Visible = False
                        MainBrowser.Visible = True

                        ' StyleId is only updated once ApplyDefaults has reported success, so a
                        ' failed apply leaves the document's recorded style unchanged.
                        Document.StyleId = oIdValue

                        if not Document is nothing then
                            Document.CurrentStyleData = Nothing
                            ' The selection is read again rather than reusing oStyleName.
                            ' CurrentStyleData is cleared first, so a null selection leaves it as
                            ' Nothing.
                            Dim oStyle as StyleItem = TryCast(cboStyles.SelectedItem, StyleItem)
                            if not oStyle is Nothing then
                                Document.CurrentStyleData = oStyle.Data
                            end if
                        end If
                        ApplySelectedStyle = True
                        AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.GetString("", 59860))
                        ' The journal entry is added before the document refresh. The width check
                        ' then runs on the refreshed document.
                        Document.RefreshDocument()

                        ' Do a page block check

                        If e = True Then
                            AddBlocksWithWidthCheck(oPageInfo)
                        end if

                    end if

                    ' The cursor is reset here on both outcomes of ApplyDefaults, and in the Catch
                    ' block when an exception escapes.
                    Me.Cursor = Cursors.Default

                Else

                    ' reset style

                    Document.ProjectStyleColor = oOldColor

                    ' When the user declines, only the colour is reverted. The icons are redrawn
                    ' so they show the old colour again.
                    DrawSelectedColorIcon()
                    DrawDefaultIcon()

                End If

            End If
        Catch ex As System.Exception

            ' Exceptions are logged and not shown to the user. The method then returns False.
            AppUtilities.LogError(ex, StringTable.GetString("", 57734), "", False)
            Me.Cursor = Cursors.Default

        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try
    End Function

    ''' <summary>
    ''' Opens StyleDeleteForm over the shared page-style DataSet. On OK, it removes the rows the
    ''' user deleted, saves the files, prunes the combo box and restores the current style's
    ''' settings. Any result other than OK changes nothing apart from showing and hiding the
    ''' lightbox.
    ''' </summary>
    Private Sub EditStyles(ByVal e As Object, ByVal m As System.EventArgs) Handles DeletePagePicture.Click

        Try

            using pt as new StyleDeleteForm(m_oDtsPageStyles)

                Dim lastState As Boolean = true
                Dim wasMaximized As Boolean = true
                Dim q as Integer = 0

                ' The locals hold fixed values, so this shows the lightbox in the same way as the
                ' SetLightboxVisible(true, true, 0UI) calls elsewhere.
                SetLightboxVisible(wasMaximized, lastState, CUInt(q))

                Dim dlgResult as DialogResult = pt.ShowDialog(Me)

                Select Case dlgResult

                    case System.Windows.Forms.DialogResult.OK

                        ' The selected style's Settings are captured before anything is removed,
                        ' so they can be put back after the list is rebuilt.
                        Dim StylePrevious As StyleItem.PageStyle2 = Nothing
                        Dim oStyleCurrent As StyleItem = TryCast(cboStyles.SelectedItem, StyleItem)
                        if not oStyleCurrent is Nothing then
                            StylePrevious = New StyleItem.PageStyle2
                            StylePrevious.Settings = oStyleCurrent.Data.Settings
                        end if

                        For Each kvp1 As String In pt.lstDeletedStyles

                            ' Uses the same filter construction as ApplySelectedStyle. An id with
                            ' no row is skipped, and only the first match is removed.
                            Dim oDr() As DataRow = m_oDtsPageStyles.Tables(0).[Select](StringTable.GetString("", 60236)+StringFormatter.EscapeFilterValue(kvp1)+StringTable.GetString("", 60837))
                            If oDr.GetUpperBound(0) > -1 Then
                                m_oDtsPageStyles.Tables(0).Rows.Remove(oDr(0))
                            End If
                        Next

                        ' Save the remaining style values
                        SaveStyleDataSets()

                        ' Remove user styles that no longer exist
                        For n As Integer = (cboStyles.Items.Count - 1) To 0 Step -1
                            ' The loop runs from the end to index 0, so RemoveAt(n) shifts only
                            ' items that have already been checked.
                            Dim oItem As StyleItem = TryCast(cboStyles.Items(n), StyleItem)
                            If Not (oItem Is Nothing) Then
                                ' Factory styles are never removed in this loop. Only user styles
                                ' whose id no longer appears in any remaining row are dropped.
                                If oItem.IsFactoryStyle = False Then
                                    ' Is a user template. Does it still exist?
                                    Dim bLocated As Boolean = False

                                    For Each row As DataRow In m_oDtsPageStyles.Tables(0).Rows

                                        ' The id is read from a column of each remaining row and
                                        ' compared with the item's Id as a plain string.
                                        Dim rowId As String = row(StringTable.GetString("", 63114))
                                        If oItem.Id = rowId Then
                                            bLocated = True
                                            Exit For
                                        End If

                                    Next

                                    If bLocated = False Then
                                        ' missing.
                                        cboStyles.Items.RemoveAt(n)
                                    End If
                                End If
                            End If
                        Next

                        ' Check whether any listed style is a real template
                        Dim bReal As Boolean = False

                        ' bReal stays False unless at least one listed item reports IsReal.
                        For Each oStyle As StyleItem In cboStyles.Items
                            If oStyle.IsReal = True Then
                                bReal = True
                                Exit For
                            End If
                        Next

                        ' When no real style remains, the reverse loop removes the first factory
                        ' item, counted from the end, whose id matches one fixed string-table
                        ' value.
                        If bReal = False Then

                            For n As Integer = (cboStyles.Items.Count - 1) To 0 Step -1
                                Dim oItem As StyleItem = TryCast(cboStyles.Items(n), StyleItem)
                                If oItem.IsFactoryStyle = True Then
                                    If oItem.Id = StringTable.GetString("", 62511) Then
                                        cboStyles.Items.RemoveAt(n)
                                        Exit For
                                    End If
                                End If
                            Next

                        End If

                        ' Update
                        UpdateStyleList(True, String.Empty, Nothing)

                        ' Restore element style to original
                        oStyleCurrent = TryCast(cboStyles.SelectedItem, StyleItem)

                        ' The captured Settings are written onto whichever item UpdateStyleList
                        ' left selected. This may be a different item from the one captured
                        ' earlier.
                        If Not (oStyleCurrent Is Nothing) AndAlso StylePrevious IsNot Nothing Then
                            oStyleCurrent.Data.Settings = StylePrevious.Settings
                        End If

                        ' A PageStyle2 is created when needed so that the Settings assignment
                        ' below has an object to write to.
                        If Document.CurrentStyleData Is Nothing Then
                            Document.CurrentStyleData = New StyleItem.PageStyle2
                        End If

                        If StylePrevious IsNot Nothing Then Document.CurrentStyleData.Settings = StylePrevious.Settings

                End Select

                ' Restore the form state as required
                SetLightboxVisible(False, True, 0UI)

            End Using

        Catch ex As System.Exception

            ' The lightbox is hidden before logging and before the message box. The error text is
            ' shown only when SilentMode is off.
            SetLightboxVisible(False, True, 0UI)
            AppUtilities.LogError(ex, StringTable.GetString("", 60177), "", False)
            If AppUtilities.SilentMode = False Then   ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)

        End Try

    End Sub

    ''' <summary>
    ''' Reapplies the document's current defaults to every block kind, after an optional OK/Cancel
    ''' warning. ApplyStyle is called before and after ApplyDefaults with the same arguments except
    ''' the fourth, True on the later call. The follow-up steps run only when ApplyDefaults returns
    ''' True.
    ''' </summary>
    Private Sub RefreshDocument(ByVal e As Object, ByVal m As System.EventArgs)

        ' Use a browser style template to overwrite the page structure

        Try

            ' With no document, there is nothing to restyle and no prompt is shown.
            If Document Is Nothing Then Exit Sub

            ' Show a warning unless the user has turned it off

            Dim by As Boolean = AppUtilities.GetSetting(StringTable.GetString("", 58385), False) = False

            ' by is True while the stored setting is still False, which is its default. Ticking
            ' "don't ask again" saves True, and the warning is skipped from then on.
            If by = True Then
                Dim as1 As String = StringFormatter.Format(StringTable.GetString("", 58811))
                Dim by1 As String = StringFormatter.Format(StringTable.GetString("", 60558))

                Dim oMsgButtons As AppUtilities.MessageSeverity
                oMsgButtons = AppUtilities.MessageSeverity.Question Or AppUtilities.MessageSeverity.OkCancel

                Dim iGetDontAskAgain As Boolean = False

                Dim x As MsgBoxResult = AppUtilities.ShowMessage(Me, as1, oMsgButtons, by1, iGetDontAskAgain)

                If iGetDontAskAgain = True Then
                    AppUtilities.SaveSetting(StringTable.GetString("", 58385), True)
                End If

                ' Any answer other than OK aborts the method. The Finally block still hides the
                ' lightbox.
                If x <> MsgBoxResult.Ok Then Exit Sub
            End If

            SetLightboxVisible(true, true, 0UI)

            AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.GetString("", 58513))

            ' Both progress counters are reset before the loading indicator is shown. Me.Refresh
            ' paints the indicator before the long apply starts.
            m_iLoadingProgressCurrent = 0
            m_iLoadingProgressTotal = 0

            LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 62758))
            LoadingIndicator.Visible = True
            Me.Refresh()

            ' Previous template has changed, so store this change so that we can
            ' put it back if undo performed
            ApplyStyle(StringTable.GetString("", 63309), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)

            Dim oFlags as StyleModel.BlockKinds
            oFlags = StyleModel.BlockKinds.Block Or StyleModel.BlockKinds.Cell Or StyleModel.BlockKinds.Header Or StyleModel.BlockKinds.Title Or StyleModel.BlockKinds.Body Or StyleModel.BlockKinds.Footer Or _
                                             StyleModel.BlockKinds.Image Or StyleModel.BlockKinds.Button Or StyleModel.BlockKinds.Social
            Me.Cursor = Cursors.WaitCursor

            ' Get the prior page script list
            Dim oPageInfo As List(Of StyleModel.BlockImage)
            oPageInfo = Document.GetPercentWidthImages(String.Empty)

            ' On failure, the ApplyStyle call made before this one stays recorded, but none of the
            ' follow-up steps run.
            If Document.ApplyDefaults(oFlags, True, False, 0, 0, False, Nothing) = True Then

                DrawSelectedColorIcon()
                DrawDefaultIcon()

                ResetBlockNavigation()

                MainBrowser.Document.Body.Style = Document.GetBodyStyle(12)
                MainBrowser.Visible = False
                MainBrowser.Visible = True

                ' Previous template has changed, so store this change so that we can
                ' put it back if undo performed
                ApplyStyle(StringTable.GetString("", 63309), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)

                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.GetString("", 59860))

                Document.RefreshDocument()

                ' Do a page block check

                AddBlocksWithWidthCheck(oPageInfo)

            End If

            ' This line is skipped when an exception is thrown, and the Catch block does not reset
            ' the cursor.
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 62932), "", False)

        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

    End Sub

    Private Sub OnPictureMouseEnter(ByVal e As Object, ByVal m As System.EventArgs) Handles SavePagePicture.MouseEnter, DeletePagePicture.MouseEnter, StyleExtraPicture.MouseEnter

        Try
            ' The sender arrives in the parameter named e. Any sender that is not a PictureBox is
            ' ignored.
            Dim oPb As PictureBox = TryCast(e, PictureBox)

            If oPb Is Nothing Then
                Exit Sub
            End If

            ' The hover colour comes from a global. OnPictureMouseLeave sets the same three
            ' controls back to glb_NormalColor.
            oPb.BackColor = AppUtilities.glb_HoverColor

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59889), "", False)
        End Try
    End Sub

    Private Sub OnPictureMouseLeave(ByVal e As Object, ByVal m As System.EventArgs) Handles SavePagePicture.MouseLeave, DeletePagePicture.MouseLeave, StyleExtraPicture.MouseLeave

        Try
            ' The guard is the same as in OnPictureMouseEnter: a non-PictureBox sender is ignored.
            Dim oPb As PictureBox = TryCast(e, PictureBox)

            If oPb Is Nothing Then
                Exit Sub
            End If

            oPb.BackColor = AppUtilities.glb_NormalColor

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59840), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the page-style rows to two XML files with the same file name. The first is built with
    ''' CopyMatchingStyleRows(True) and the second with CopyMatchingStyleRows(False). Each file is
    ''' written with its schema, so it can be read back with typed columns.
    ''' </summary>
    Private Sub SaveStyleDataSets()

        Try
            Dim oInitialFilePath As String 
            oInitialFilePath = string.empty


            ' When glb_UseStartupPath is off, the base stays empty. CombinePath then yields just
            ' the file name, which resolves against the current directory.
            if AppUtilities.glb_UseStartupPath = True then

                oInitialFilePath = System.Windows.Forms.Application.StartupPath
            end if

            oInitialFilePath = FileIO.FileSystem.CombinePath(oInitialFilePath, StringTable.GetString("", 62267))


            Using oDs As DataSet = CopyMatchingStyleRows(True)

                ' The existing file is deleted before each write. File.Delete does not throw when
                ' the file is absent, so a first save works.
                IO.File.Delete(oInitialFilePath)
                oDs.WriteXml(oInitialFilePath, XmlWriteMode.WriteSchema)

            End Using

            ' The second copy goes under WorkFolder, is built from the other row selection, and is
            ' replaced in the same way.
            oInitialFilePath = My.Computer.FileSystem.CombinePath(AppUtilities.WorkFolder, StringTable.GetString("", 62267))

            Using oDs As DataSet = CopyMatchingStyleRows(False)

                IO.File.Delete(oInitialFilePath)

                oDs.WriteXml(oInitialFilePath, XmlWriteMode.WriteSchema)

            End Using

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 58083), "", False)
            ' After logging, the exception is rethrown. When this is called from EditStyles, its
            ' Catch block hides the lightbox and reports the error.
            Throw ex
        End Try
    End Sub

End Class
