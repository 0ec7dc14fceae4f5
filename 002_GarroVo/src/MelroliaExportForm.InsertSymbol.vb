Partial Friend Class MelroliaExportForm

    ''' <summary>
    ''' Shows a character picker in the given view mode and inserts the picked text at the current
    ''' selection by copying it to the clipboard and pasting it. The edit is bracketed by two
    ''' ApplyStyle calls, one before the paste and one after it. Any pending edit is cancelled with
    ''' UndoRedo.CancelEditContent if the clipboard copy fails or an exception is raised.
    ''' </summary>
    Private Sub InsertSymbol(ByVal e As CharacterPickerDialog.ViewMode)
        Try
            ' The picker opens on the last symbol the document recorded.
            Dim InitialText As String = Document.LastSymbol
            Dim ReturnText As String = String.Empty
            Dim blnShowWait As Boolean = True
            Dim blnShowGlass As Boolean = True
            Dim intPercent As Integer = 0

            ' All three values are fixed here, so the lightbox always shows immediately (delay 0)
            ' after the minimum wait.
            Call Me.SetLightboxVisible(blnShowWait, blnShowGlass, CUInt(intPercent))

            Using eEmoji As New CharacterPickerDialog(e, InitialText)
                If eEmoji.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    ReturnText = eEmoji.SelectedText
                End If
            End Using
            ' Hides the lightbox whether the dialog returned OK or not.
            Call Me.SetLightboxVisible(False, True, 0UI)

            '** Handles when the dialog result is OK, but they haven't selected anything.
            '* This prevents a blank paragraph 'b' from being inserted.
            '***************************************************
            If ReturnText.Length = 0 Then Exit Sub

            '* Get the CURRRENT selected element.
            '*************************************************
            Dim CurrentTable As HtmlElement = Document.GetSelectedElement()

            ' Without a selected element there is nothing to insert into, so everything is skipped
            ' and no pending edit exists to cancel.
            If CurrentTable Is Nothing Then GoTo FinishLine

            Dim EmojiText As String = String.Empty

            ' Any other view mode leaves EmojiText empty before it is passed to ApplyStyle.
            Select Case e

                Case CharacterPickerDialog.ViewMode.Emoji
                    EmojiText = StringTable.GetString("", 62681)

                Case CharacterPickerDialog.ViewMode.SpecialCharacters
                    EmojiText = StringTable.GetString("", 59101)

            End Select

            ' Called with False before the paste, capturing the element's OuterHtml as it was
            ' before the change.
            Call Me.ApplyStyle(EmojiText, _
                               HistoryState.ChangeKind.TextEdit, _
                               CurrentTable.OuterHtml, _
                               False, _
                               ElementHelper.GetElementId(CurrentTable), _
                               Nothing, _
                               "", _
                               "", _
                               False, _
                               Nothing, _
                               0)

            ' Inserting through the clipboard depends on the copy succeeding; if it fails, control
            ' jumps to vbError to cancel the pending edit.
            If Document.CopyToClipboard(ReturnText) = True Then

                ' Lets queued window messages run before the paste.
                Application.DoEvents()
                Document.PasteFromClipboard()
                Document.RefreshDocument()

                '*******************************
                'Get the updated, currently selected cell.
                CurrentTable = Me.MainBrowser.Document.GetElementById(ElementHelper.GetElementId(CurrentTable))

                If CurrentTable Is Nothing Then
                    ' Throwing here reaches the Catch, which cancels the pending edit.
                    Throw New System.Exception(StringFormatter.Format(StringTable.GetString("", 63549)))
                End If

                '* Save the undo data.
                '******************************************
                Me.ApplyStyle(EmojiText, _
                              HistoryState.ChangeKind.TextEdit, _
                              CurrentTable.OuterHtml, _
                              True, _
                              ElementHelper.GetElementId(CurrentTable), _
                              Nothing, _
                              "", _
                              "", _
                              False, _
                              Nothing, _
                              0)

                ' Brings the formatting controls in line with the new content.
                Call RefreshFormatControls()

            Else
                GoTo vbError
            End If

            ' On success, this skips the vbError cancel step.
            GoTo FinishLine

vbError:
            Call UndoRedo.CancelEditContent()

FinishLine:

        Catch ex As System.Exception

            Call UndoRedo.CancelEditContent()

            ' Logged without interrupting the user, then shown as a critical message that also
            ' hides the lightbox.
            AppUtilities.LogError(ex, StringTable.GetString("", 58471), "", False)

            Call Me.ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)

        End Try

    End Sub

End Class
