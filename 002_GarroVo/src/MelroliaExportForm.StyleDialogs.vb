Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Remembers the tab the text-style dialog was on when it last closed, whether it was accepted
    ''' or cancelled. It is passed back in, so the next EditTextStyles call reopens on that tab.
    ''' </summary>
    Private m_eTextStyleFormTab As StyleModel.DocumentPart

#Region "Callbacks from dialog boxes"

    ''' <summary>
    ''' Runs the restyle sequence for the default block style. The dialog edits the style, a pending
    ''' undo step is opened, the page is restyled for block elements, and the step is then completed
    ''' or dropped. The other Edit methods below follow the same order with a different style object
    ''' and block kind, so a change to the order here usually belongs in all of them.
    ''' </summary>
    Private Sub EditBlockStyle()

        Try
            'determine opening tab
            Dim opentab As BorderSettingsForm.ViewMode = BorderSettingsForm.ViewMode.Block

            ' A False result means the dialog was not accepted. The method then leaves before any
            ' undo step, cursor change or restyle happens, and the Finally block still hides the
            ' lightbox.
            If Not Me.ShowCellFormatDialog(opentab, Document.DefaultStyleBlock, Document.DefaultStyleBlock, True, False) Then
                Exit Sub
            End If

            ' Called with False here and with True after ApplyDefaultStyles succeeds, using the
            ' same text key. Every failure path after this point calls UndoRedo.DropPendingStep,
            ' so this first call is the one that leaves a step pending until it is completed or
            ' dropped.
            ApplyStyle(StringTable.htk("", 62959), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)

            'Set the cursor to the wait state.
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'Work around .Cursor property bug. 
            Dim startTime As ULong = System.Convert.ToUInt64(AppUtilities.GetTickCount() + 100)
            ' Pumps the message queue until 100 ticks past the start have passed. This lets the
            ' wait cursor actually be drawn before the restyle keeps the UI thread busy.
            While (AppUtilities.GetTickCount() <= startTime)
                My.Application.DoEvents()
            End While

            'preserve course_index_mark_selected
            Dim course_index_mark_selected As List(Of StyleModel.BlockImage) = Document.GetPercentWidthImagesOfClass(String.Empty)

            'refresh design area 
            If (Document.ApplyDefaultStyles(StyleModel.BlockKinds.Block, True, False, 0, 0, False, Nothing)) Then
                ' Runs only when ApplyDefaultStyles reports success for BlockKinds.Block. The
                ' style list is refreshed first, then the pending undo step is completed with
                ' True, navigation state is cleared and a journal entry is written.
                Me.UpdateStyleList(True, String.Empty, Nothing)
                ApplyStyle(StringTable.htk("", 62959), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                Me.ResetBlockNavigation()
                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.htk("", 62534))
                Document.UpdateSelection()
                ' Receives the image list captured before ApplyDefaultStyles, so the width check
                ' works from the images as they were before the page was rebuilt.
                Me.AddBlocksWithWidthCheck(course_index_mark_selected)
            Else
                ' ApplyDefaultStyles reported failure, so the pending step is discarded and no
                ' journal entry is written.
                UndoRedo.DropPendingStep()
            End If

            ' The lightbox is hidden here and again in Finally; the Finally call is what covers
            ' the early Exit Sub and the exception path.
            Me.SetLightboxVisible(False, True, 0)

            'set the cursor to default
            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' Keyboard focus goes back to the page only on the success path; the Catch branch
            ' skips this.
            FocusBrowserDocument()
        Catch ex As Exception
            ' Drops any pending undo step, logs the error, and restores the cursor, which may
            ' still be WaitCursor. The message box is shown only when AppUtilities.SilentMode is
            ' off.
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 59109), "", False)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If Not AppUtilities.SilentMode Then
                Me.ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            Me.SetLightboxVisible(False, True, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as EditBlockStyle, but the dialog opens on the column view and only
    ''' BlockKinds.Cell elements are restyled with the default cell style.
    ''' </summary>
    Private Sub EditCellStyle()

        Try
            'determine opening tab
            Dim opentab As BorderSettingsForm.ViewMode = BorderSettingsForm.ViewMode.Column

            ' A rejected cell dialog exits before the undo step is opened or the cursor changes.
            If Not Me.ShowCellFormatDialog(opentab, Document.DefaultStyleCell, Document.DefaultStyleCell, True, False) Then
                Exit Sub
            End If

            ApplyStyle(StringTable.htk("", 60516), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)

            'Set the cursor to the wait state.
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'Work around .Cursor property bug. 
            Dim startTime As ULong = System.Convert.ToUInt64(AppUtilities.GetTickCount() + 100)
            While (AppUtilities.GetTickCount() <= startTime)
                My.Application.DoEvents()
            End While

            'preserve course_index_mark_selected
            Dim course_index_mark_selected As List(Of StyleModel.BlockImage) = Document.GetPercentWidthImagesOfClass(String.Empty)

            'refresh design area 
            If (Document.ApplyDefaultStyles(StyleModel.BlockKinds.Cell, True, False, 0, 0, False, Nothing)) Then
                Me.UpdateStyleList(True, String.Empty, Nothing)
                ApplyStyle(StringTable.htk("", 60516), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                Me.ResetBlockNavigation()
                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.htk("", 61190))
                Document.UpdateSelection()
                Me.AddBlocksWithWidthCheck(course_index_mark_selected)
            Else
                UndoRedo.DropPendingStep()
            End If

            Me.SetLightboxVisible(False, True, 0)

            'set the cursor to default
            Me.Cursor = System.Windows.Forms.Cursors.Default
            FocusBrowserDocument()
        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 62520), "", False)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If Not AppUtilities.SilentMode Then
                Me.ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            Me.SetLightboxVisible(False, True, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Edits the header, title, body and footer text areas as font and link pairs in one dialog. It
    ''' then restyles only the block kinds whose font or link differs from the document defaults.
    ''' When nothing differs, no undo step is opened.
    ''' </summary>
    Private Sub EditTextStyles()
        ' Set only inside the OK branch and read after the Using block, so the dialog is disposed
        ' before any restyling starts.
        Dim dialogAccepted As Boolean
        Try

            Dim fontheader As FontSettings = Nothing
            Dim linkheader As LinkStyle = Nothing

            Dim fontTitle As FontSettings = Nothing
            Dim linkTitle As LinkStyle = Nothing

            Dim fontBody As FontSettings = Nothing
            Dim linkBody As LinkStyle = Nothing

            Dim fontFooter As FontSettings = Nothing
            Dim linkFooter As LinkStyle = Nothing

            ' The dialog receives the current document defaults and the remembered tab. Its result
            ' properties are read back only when it returns OK.
            Using dialog As New FontSettingsForm(Document.DefaultFontHeader, Document.DefaultLinkHeader,
                                                        Document.DefaultFontTitle, Document.DefaultLinkTitle,
                                                        Document.DefaultFontBody, Document.DefaultLinkBody,
                                                        Document.DefaultFontFooter, Document.DefaultLinkFooter,
                                                        m_eTextStyleFormTab)

                Me.SetLightboxVisible(True, True, 0)
                ' The lightbox shown here is hidden again in Finally, including when the dialog is
                ' cancelled.
                If System.Windows.Forms.DialogResult.OK = dialog.ShowDialog(Me) Then

                    fontheader = dialog.FontHeader
                    linkheader = dialog.LinkHeader

                    fontTitle = dialog.FontTitle
                    linkTitle = dialog.LinkTitle

                    fontBody = dialog.FontBody
                    linkBody = dialog.LinkBody

                    fontFooter = dialog.FontFooter
                    linkFooter = dialog.LinkFooter

                    dialogAccepted = True
                End If

                ' Stored on both OK and cancel, so the next opening starts on the tab the user
                ' left.
                m_eTextStyleFormTab = dialog.LastTab
            End Using

            If Not dialogAccepted Then Exit Sub

            ' Assigning Nothing gives the enum's zero value. Each changed area ORs in its kind;
            ' for example, a changed header font plus a changed body link gives Header Or Body,
            ' and only those two kinds are restyled. The separate changed flag decides whether any
            ' restyle happens at all.
            Dim changedStyle As StyleModel.BlockKinds = Nothing
            Dim changed As Boolean = False

            ' Each value is compared with Equals and, when different, copied into the existing
            ' default object with AssignFrom rather than replacing the reference. An area's font
            ' and link map to the same kind, so either change alone triggers that area's restyle.
            If Not Document.DefaultFontHeader.Equals(fontheader) Then
                Document.DefaultFontHeader.AssignFrom(fontheader)
                changedStyle = changedStyle Or StyleModel.BlockKinds.Header
                changed = True
            End If

            If Not Document.DefaultLinkHeader.Equals(linkheader) Then
                Document.DefaultLinkHeader.AssignFrom(linkheader)
                changedStyle = changedStyle Or StyleModel.BlockKinds.Header
                changed = True
            End If


            If Not Document.DefaultFontTitle.Equals(fontTitle) Then
                Document.DefaultFontTitle.AssignFrom(fontTitle)
                changedStyle = changedStyle Or StyleModel.BlockKinds.Title
                changed = True
            End If

            If Not Document.DefaultLinkTitle.Equals(linkTitle) Then
                Document.DefaultLinkTitle.AssignFrom(linkTitle)
                changedStyle = changedStyle Or StyleModel.BlockKinds.Title
                changed = True
            End If


            If Not Document.DefaultFontBody.Equals(fontBody) Then
                Document.DefaultFontBody.AssignFrom(fontBody)
                changedStyle = changedStyle Or StyleModel.BlockKinds.Body
                changed = True
            End If

            If Not Document.DefaultLinkBody.Equals(linkBody) Then
                Document.DefaultLinkBody.AssignFrom(linkBody)
                changedStyle = changedStyle Or StyleModel.BlockKinds.Body
                changed = True
            End If


            If Not Document.DefaultFontFooter.Equals(fontFooter) Then
                Document.DefaultFontFooter.AssignFrom(fontFooter)
                changedStyle = changedStyle Or StyleModel.BlockKinds.Footer
                changed = True
            End If

            If Not Document.DefaultLinkFooter.Equals(linkFooter) Then
                Document.DefaultLinkFooter.AssignFrom(linkFooter)
                changedStyle = changedStyle Or StyleModel.BlockKinds.Footer
                changed = True
            End If

            ' Pressing OK with every value equal to the current defaults ends here, with no cursor
            ' change, no undo step and no journal entry.
            If Not changed Then Exit Sub

            'Set Cursor.WaitCursor
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            'Work around .Cursor property bug. 
            Dim startTime As ULong = System.Convert.ToUInt64(AppUtilities.GetTickCount() + 100)
            While (AppUtilities.GetTickCount() <= startTime)
                My.Application.DoEvents()
            End While

            ' The pending step is opened only after the defaults above were copied in and at least
            ' one change was confirmed.
            Me.ApplyStyle(StringTable.htk("", 60652), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)

            Dim course_index_mark_selected As List(Of StyleModel.BlockImage) = Document.GetPercentWidthImagesOfClass(String.Empty)

            'refresh design area 
            If (Document.ApplyDefaultStyles(changedStyle, True, False, 0, 0, False, Nothing)) Then
                ' Reached only when the restyle, limited to the kinds in changedStyle, succeeds;
                ' the same completion order as the other editors follows.
                Me.UpdateStyleList(True, String.Empty, Nothing)
                ApplyStyle(StringTable.htk("", 60652), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                Me.ResetBlockNavigation()
                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.htk("", 59893))
                Document.UpdateSelection()
                Me.AddBlocksWithWidthCheck(course_index_mark_selected)
            Else
                UndoRedo.DropPendingStep()
            End If

            Me.SetLightboxVisible(False, True, 0)

            'Restore Cursor to default
            Me.Cursor = System.Windows.Forms.Cursors.Default
            FocusBrowserDocument()
        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 61583), "", False)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If Not AppUtilities.SilentMode Then
                Me.ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            Me.SetLightboxVisible(False, True, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Edits the default image border and margin style. ResultStyle is read only on OK, so a
    ''' Nothing styleImage after the dialog means it was not accepted. The result replaces
    ''' Document.DefaultStyleImage by assignment, and the restyle is limited to BlockKinds.Image.
    ''' </summary>
    Private Sub EditImageStyle()
        Try
            Dim styleImage As BorderSettings2 = Nothing

            Using dialog As New BorderMarginForm(Document.DefaultStyleImage)
                Me.SetLightboxVisible(True, True, 0)
                If System.Windows.Forms.DialogResult.OK = dialog.ShowDialog(Me) Then
                    styleImage = dialog.ResultStyle
                End If
            End Using

            ' Also leaves when the dialog returned OK but its ResultStyle was Nothing.
            If styleImage Is Nothing Then Exit Sub
            Document.DefaultStyleImage = styleImage

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' Same 100-tick message-pumping pause as every editor here, so the wait cursor is
            ' shown before the restyle starts.
            Dim startTime As ULong = System.Convert.ToUInt64(AppUtilities.GetTickCount() + 100)
            While (AppUtilities.GetTickCount() <= startTime)
                My.Application.DoEvents()
            End While

            Me.ApplyStyle(StringTable.htk("", 60527), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)

            Dim course_index_mark_selected As List(Of StyleModel.BlockImage) = Document.GetPercentWidthImagesOfClass(String.Empty)

            'refresh design area 
            If (Document.ApplyDefaultStyles(StyleModel.BlockKinds.Image, True, False, 0, 0, False, Nothing)) Then
                Me.UpdateStyleList(True, String.Empty, Nothing)
                ApplyStyle(StringTable.htk("", 60527), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                Me.ResetBlockNavigation()
                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.htk("", 58947))
                Document.UpdateSelection()
                Me.AddBlocksWithWidthCheck(course_index_mark_selected)
            Else
                UndoRedo.DropPendingStep()
            End If

            Me.SetLightboxVisible(False, True, 0)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            FocusBrowserDocument()
        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 57582), "", False)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If Not AppUtilities.SilentMode Then
                Me.ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            Me.SetLightboxVisible(False, True, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Edits the default button style. As in EditImageStyle, a Nothing result means the dialog was
    ''' not accepted. Here, though, the result is copied into the existing
    ''' Document.DefaultStyleButton with AssignFrom, and the restyle targets BlockKinds.Button.
    ''' </summary>
    Private Sub EditButtonStyle()
        Try
            Dim defaultstylebutton As BlockStyle = Nothing

            Using dialog As New StyleEditorForm2(Document.DefaultStyleButton)
                Me.SetLightboxVisible(True, True, 0)
                If System.Windows.Forms.DialogResult.OK = dialog.ShowDialog(Me) Then
                    defaultstylebutton = dialog.ResultStyle
                End If
            End Using

            If defaultstylebutton Is Nothing Then Exit Sub
            Document.DefaultStyleButton.AssignFrom(defaultstylebutton)

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Dim startTime As ULong = System.Convert.ToUInt64(AppUtilities.GetTickCount() + 100)
            While (AppUtilities.GetTickCount() <= startTime)
                My.Application.DoEvents()
            End While

            Me.ApplyStyle(StringTable.htk("", 62951), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)

            Dim course_index_mark_selected As List(Of StyleModel.BlockImage) = Document.GetPercentWidthImagesOfClass(String.Empty)

            'refresh design area 
            If (Document.ApplyDefaultStyles(StyleModel.BlockKinds.Button, True, False, 0, 0, False, Nothing)) Then
                Me.UpdateStyleList(True, String.Empty, Nothing)
                ApplyStyle(StringTable.htk("", 62951), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                Me.ResetBlockNavigation()
                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.htk("", 61363))
                Document.UpdateSelection()
                Me.AddBlocksWithWidthCheck(course_index_mark_selected)
            Else
                UndoRedo.DropPendingStep()
            End If

            Me.SetLightboxVisible(False, True, 0)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            FocusBrowserDocument()
        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 57894), "", False)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If Not AppUtilities.SilentMode Then
                Me.ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            Me.SetLightboxVisible(False, True, 0)
        End Try
    End Sub


    ''' <summary>
    ''' Edits a working copy of the default social icon settings, so cancelling the dialog leaves
    ''' the document's settings untouched.
    ''' </summary>
    Private Sub EditSocialStyle()
        Try
            Dim defaultstylesocial As New IconSettings()
            ' temdefaultstylesocial refers to the same object as defaultstylesocial. The
            ' AssignFrom below therefore fills the object handed to the dialog with the document's
            ' current settings.
            Dim temdefaultstylesocial As IconSettings = defaultstylesocial
            temdefaultstylesocial.AssignFrom(Document.DefaultStyleSocial) 'copy 

            Dim dialogAccepted As Boolean = False

            Using dialog As New LayoutSettingsForm(defaultstylesocial)
                Me.SetLightboxVisible(True, True, 0)
                If Windows.Forms.DialogResult.OK = dialog.ShowDialog(Me) Then
                    dialogAccepted = True
                End If
            End Using

            If Not dialogAccepted Then Exit Sub
            ' Only on OK does the edited copy replace the document's settings, as a new reference;
            ' the restyle then targets BlockKinds.Social.
            Document.DefaultStyleSocial = defaultstylesocial

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'Work around .Cursor property bug. 
            Dim startTime As ULong = System.Convert.ToUInt64(AppUtilities.GetTickCount() + 100)
            While (AppUtilities.GetTickCount() <= startTime)
                My.Application.DoEvents()
            End While

            Me.ApplyStyle(StringTable.htk("", 59889), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)

            Dim course_index_mark_selected As List(Of StyleModel.BlockImage) = Document.GetPercentWidthImagesOfClass(String.Empty)

            'refresh design area 
            If (Document.ApplyDefaultStyles(StyleModel.BlockKinds.Social, True, False, 0, 0, False, Nothing)) Then
                Me.UpdateStyleList(True, String.Empty, Nothing)
                ApplyStyle(StringTable.htk("", 59889), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                Me.ResetBlockNavigation()
                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.htk("", 59787))
                Document.UpdateSelection()
                Me.AddBlocksWithWidthCheck(course_index_mark_selected)
            Else
                UndoRedo.DropPendingStep()
            End If

            Me.SetLightboxVisible(False, True, 0)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            FocusBrowserDocument()
        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 60143), "", False)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If Not AppUtilities.SilentMode Then
                Me.ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            Me.SetLightboxVisible(False, True, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Event handler that edits page-wide settings through a dialog given the whole Document. It
    ''' then reapplies default styles to every element through ApplyDefaultStylesToAll, not to a
    ''' single block kind.
    ''' </summary>
    Private Sub EditDocumentBodyStyle(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The palette id is read before the dialog opens. That value is what
            ' ApplyDefaultStylesToAll receives, even if AppUtilities.CurrentPaletteId changes
            ' while the dialog is open.
            Dim tabtype As Integer = AppUtilities.CurrentPaletteId
            Dim dlgResult As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.Cancel

            ' Only the dialog result is kept; the dialog is disposed before any restyling begins.
            Using dialog As StyleEditorForm3 = New StyleEditorForm3(Document)
                Me.SetLightboxVisible(True, True, 0)
                dlgResult = dialog.ShowDialog(Me)
            End Using

            If dlgResult = System.Windows.Forms.DialogResult.OK Then
                'Set the cursor to the wait state.
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                'Work around .Cursor property bug. 
                Dim startTime As ULong = System.Convert.ToUInt64(AppUtilities.GetTickCount() + 100)
                While (AppUtilities.GetTickCount() <= startTime)
                    My.Application.DoEvents()
                End While
                Me.ApplyStyle(StringTable.htk("", 62950), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)
                If Document.ApplyDefaultStylesToAll(tabtype) Then
                    Me.UpdateStyleList(True, String.Empty, Nothing)
                    ApplyStyle(StringTable.htk("", 62950), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                    Me.ResetBlockNavigation()
                    ' The browser body's style is set directly from Document.GetBodyStyle. The
                    ' control is then hidden and shown again so it redraws with the new body
                    ' style.
                    MainBrowser.Document.Body.Style = Document.GetBodyStyle(12)
                    MainBrowser.Visible = False
                    MainBrowser.Visible = True
                    AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.htk("", 63436))
                Else
                    UndoRedo.DropPendingStep()
                End If
                Me.SetLightboxVisible(False, True, 0)
                'Set the cursor to default
                Me.Cursor = System.Windows.Forms.Cursors.Default
                FocusBrowserDocument()
            End If
            ' Runs on cancel as well as OK, so the palette swatch on StylePaletteLabel is redrawn
            ' from the current palette id whether or not the dialog was accepted.
            DrawSelectedColorIcon()
        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 61016), "", False)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If Not AppUtilities.SilentMode Then
                Me.ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            Me.SetLightboxVisible(False, True, 0)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Forgets where the keyboard navigation through the blocks stood, after the design area was rebuilt.
    ''' </summary>
    Private Sub ResetBlockNavigation()
        m_bBlockNavigation = False
        m_sNextTabSelection = String.Empty
    End Sub
End Class
