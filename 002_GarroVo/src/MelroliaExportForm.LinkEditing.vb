Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

    ''' <summary>
    ''' When Modal is True, no dialog is shown and a new default LinkData is applied with NewWindow
    ''' False. Otherwise the link editor opens over the lightbox, and a cancel ends the method
    ''' without any change.
    ''' </summary>
    Private Sub ApplyImageEdit(ByVal e As HtmlElement, _
                               ByVal Modal As Boolean)
        Try

            ' The style element of e is looked up once with True and once with False, and both go,
            ' with the document's default link structure, into the ElementContent that carries the
            ' edit.
            Dim CurrentSelAnchor As HtmlElement = Me.FindStyleElement(e, True)
            Dim SelAnchor As HtmlElement = Me.FindStyleElement(e, False)

            Dim ModifyHyperlinkEx As ElementContent = _
                New ElementContent(e, CurrentSelAnchor, SelAnchor, Document.DefaultLinkStructure)

            If ModifyHyperlinkEx Is Nothing Then Exit Sub

            '* Do we want a modal or non-modal dialog?
            '**********************************
            Dim Options As LinkData = Nothing
            Dim NewWindow As Boolean = False

            If Modal = True Then

                Options = New LinkData()

            Else

                ' The lightbox is shown only while the dialog is open, and the dialog's results
                ' are read before it is disposed.
                Using SelLink As New LinkEditorForm(ModifyHyperlinkEx)

                    Me.SetLightboxVisible(True, True, 0UI)

                    If SelLink.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                        Options = SelLink.Properties
                        NewWindow = SelLink.chkNewWindow.Checked
                    End If

                    Me.SetLightboxVisible(False, True, 0UI)

                End Using

            End If

            ' With no options, as after a cancelled dialog, the method jumps past the edit so that
            ' no history step is opened.
            If Options Is Nothing Then GoTo FinishLine

            ModifyHyperlinkEx.LinkStructure = Options.LinkStructure

            '* Update the title attribute for the link.
            '******************************************************
            ModifyHyperlinkEx.Title = Options.Title
            ModifyHyperlinkEx.CurrentModifyLink = NewWindow

            ' The id is a string-table prefix plus CurrentID with a string-table fragment removed.
            ' If the browser holds no element with that id, the method ends before anything is
            ' recorded.
            Dim ElementId As String = StringTable.GetString("", 63259) & _
                ModifyHyperlinkEx.CurrentID.Replace(StringTable.GetString("", 58975), String.Empty)

            Dim ModifyEl As HtmlElement = _
                Me.MainBrowser.Document.GetElementById(ElementId)
            If ModifyEl Is Nothing Then Exit Sub

            ' This is the first of two ApplyStyle calls around the change: it passes the markup
            ' before the edit with False, and the later call passes the new markup with True. Each
            ' failure after this point reaches UndoRedo.CancelEditContent, so the opened edit is
            ' not left pending.
            ApplyStyle(StringTable.GetString("", 60540), _
                       HistoryState.ChangeKind.ImageStyle, _
                       ModifyEl.OuterHtml, _
                       False, _
                       ElementId, _
                       Nothing, _
                       "", _
                       "", _
                       False, _
                       Nothing, _
                       0)

            Dim FinalHtml As String = Nothing

            '* 2013-02-18: If we decide to modify the link...
            '*************************************************
            If Document.ModifyHyperlink(e, ModifyHyperlinkEx, False) = True Then

                ' On success, the element's outer HTML becomes the markup built by
                ' ModifyHyperlinkEx, and the toolbar timer stays off while the document refreshes.
                FinalHtml = ModifyHyperlinkEx.ModifyDOMHtml

                ModifyEl.OuterHtml = FinalHtml

                Me.ToolbarTimer.Enabled = False
                Document.RefreshDocument()

            Else

                ' A refused change cancels the edit instead of recording an after-state, so
                ' FinalHtml is always set when the second ApplyStyle runs.
                GoTo vbError

            End If

            Me.ToolbarTimer.Enabled = True

            ApplyStyle(StringTable.GetString("", 60540), _
                       HistoryState.ChangeKind.ImageStyle, _
                       FinalHtml, _
                       True, _
                       ElementId, _
                       Nothing, _
                       "", _
                       "", _
                       False, _
                       Nothing, _
                       0)

            Call UpdateSelectedElementControls()

            GoTo FinishLine

vbError:
            Call UndoRedo.CancelEditContent()

FinishLine:

        Catch ex As System.Exception

            ' On an exception, the timer is left off and the pending edit is cancelled before the
            ' error is logged and, unless errors are suppressed, shown.
            Me.ToolbarTimer.Enabled = False
            Call UndoRedo.CancelEditContent()

            AppUtilities.LogError(ex, StringTable.GetString("", 62031), "", False)

            If AppUtilities.SuppressErrors = False Then _
                Me.ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)

        End Try
    End Sub

    ''' <summary>
    ''' Click handler; all the work is done in InsertOrEditLink.
    ''' </summary>
    Private Sub OnInsertLinkClick(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles LinkButton.Click
        Try

            Call Me.InsertOrEditLink()

        Catch ex As System.Exception

            AppUtilities.LogError(ex, StringTable.GetString("", 60565), "", False)

            If AppUtilities.SuppressErrors = False Then _
                Me.ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)

        End Try
    End Sub

    ''' <summary>
    ''' Reads the current link and its style before the dialog opens, then records the selected
    ''' element's markup before and after the change, as ApplyImageEdit does, with a document
    ''' refresh between the two.
    ''' </summary>
    Private Sub InsertOrEditLink()
        Try

            Dim NewLink As LinkData = Nothing
            Dim CurrentLink As LinkData = Document.CurrentLink
            Dim CurrentStyle As LinkStyle = Document.CurrentLinkStyle

            Using SelLink As New LinkEditorForm(CurrentLink)

                Me.SetLightboxVisible(True, True, 0UI)

                If SelLink.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    NewLink = SelLink.Properties
                End If

                Me.SetLightboxVisible(False, True, 0UI)

            End Using

            If NewLink Is Nothing Then Exit Sub

            '* Get the currently selected element.
            '*************************************************
            Dim SelectedEl As HtmlElement = Document.GetSelectedElement()
            If SelectedEl Is Nothing Then Exit Sub

            ApplyStyle(StringTable.GetString("", 58315), _
                       HistoryState.ChangeKind.TextEdit, _
                       SelectedEl.OuterHtml, _
                       False, _
                       ElementHelper.GetElementId(SelectedEl), _
                       Nothing, _
                       "", _
                       "", _
                       False, _
                       Nothing, _
                       0)

            Dim LinkChanged As Boolean = False

            ' A missing current link, or one with an empty structure, counts as an insert.
            If CurrentLink Is Nothing OrElse CurrentLink.LinkStructure = String.Empty Then

                '* A new link gets an id based on its style.
                '*************************************************
                If NewLink.Style.Name = Document.DefaultLinkHeader.Name Then
                    ' The header, title, body and footer styles each get their own prefix before a
                    ' new GUID; a style matching none of them keeps the id the dialog returned.
                    NewLink.Id = StringTable.GetString("", 57966) & System.Guid.NewGuid().ToString()
                ElseIf NewLink.Style.Name = Document.DefaultLinkTitle.Name Then
                    NewLink.Id = StringTable.GetString("", 63331) & System.Guid.NewGuid().ToString()
                ElseIf NewLink.Style.Name = Document.DefaultLinkBody.Name Then
                    NewLink.Id = StringTable.GetString("", 63548) & System.Guid.NewGuid().ToString()
                ElseIf NewLink.Style.Name = Document.DefaultLinkFooter.Name Then
                    NewLink.Id = StringTable.GetString("", 58296) & System.Guid.NewGuid().ToString()
                End If

                ' An insert takes its style from the document's current link style, and an update
                ' takes it from the link being edited.
                NewLink.Style.CopyFrom(CurrentStyle)
                LinkChanged = Document.InsertLink(NewLink)

            Else

                NewLink.Style.CopyFrom(CurrentLink.Style)
                LinkChanged = Document.UpdateLink(NewLink)

                ' The updated link is also replaced directly in the browser DOM by its id; if it
                ' is not found there, it is left to the refresh below.
                Dim LinkEl As HtmlElement = Me.MainBrowser.Document.GetElementById(NewLink.Id)
                If LinkEl IsNot Nothing Then
                    LinkEl.OuterHtml = NewLink.Html
                End If

            End If

            ' When the insert or update reports no change, the opened edit is cancelled.
            If LinkChanged = False Then GoTo vbError

            Me.ToolbarTimer.Enabled = False
            Document.RefreshDocument()
            Me.ToolbarTimer.Enabled = True

            '* Get the updated, currently selected element.
            '*************************************************
            SelectedEl = Me.MainBrowser.Document.GetElementById(ElementHelper.GetElementId(SelectedEl))

            ' After the refresh, the selected element is looked up again by its id; if it is gone,
            ' the exception path cancels the edit and reports the error.
            If SelectedEl Is Nothing Then
                Throw New System.Exception(StringFormatter.Format(StringTable.GetString("", 63549)))
            End If

            ApplyStyle(StringTable.GetString("", 58315), _
                       HistoryState.ChangeKind.TextEdit, _
                       SelectedEl.OuterHtml, _
                       True, _
                       ElementHelper.GetElementId(SelectedEl), _
                       Nothing, _
                       "", _
                       "", _
                       False, _
                       Nothing, _
                       0)

            ' The cell holding the element is selected again; an element without an id is looked
            ' up with an empty string.
            Dim Cell As HtmlElement = Document.FindCell(If(SelectedEl.Id, ""))

            If Cell IsNot Nothing Then
                Document.SelectCell(Cell, False)
            End If

            Call RefreshFormatControls()

            GoTo FinishLine

vbError:
            Call UndoRedo.CancelEditContent()

FinishLine:

        Catch ex As System.Exception

            Call UndoRedo.CancelEditContent()

            AppUtilities.LogError(ex, StringTable.GetString("", 62061), "", False)

            If AppUtilities.SuppressErrors = False Then _
                Me.ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)

        End Try
    End Sub

End Class
