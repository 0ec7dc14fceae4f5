Partial Friend Class MelroliaExportForm

    ''' <summary>
    ''' Runs ApplyTextEdit for the button click. Tag 36 in OnMenuItemClick3 reaches the same method.
    ''' </summary>
    Private Sub OnEditTextClick(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles TextPanelButton3.Click
        Me.ApplyTextEdit()
    End Sub

    ''' <summary>
    ''' Commits the pending text edit of the selected element as one undo step. The first ApplyStyle
    ''' call (flag False) records the element's outer HTML before the commit, and the second (flag
    ''' True) records it afterwards. A failure between them calls UndoRedo.CancelEditContent, so the
    ''' opened step is not left behind.
    ''' </summary>
    Private Sub ApplyTextEdit()
        Try

            Dim em As HtmlElement = Document.GetSelectedElement()
            If em Is Nothing Then Exit Sub

            '* Create a new undo step.
            Call ApplyStyle(StringTable.GetString("", 58315), _
                            HistoryState.ChangeKind.TextEdit, _
                            em.OuterHtml, _
                            False, _
                            ElementHelper.GetElementId(em), _
                            Nothing, _
                            "", _
                            "", _
                            False, _
                            Nothing, _
                            0)

            ' A False result jumps to vbError, which cancels the opened step. Success skips past
            ' vbError to FinishLine.
            If Document.CommitTextEdit() = False Then GoTo vbError

            ' The toolbar timer is held off only while the document is refreshed. The Catch turns
            ' it back on too, because an exception can leave it disabled.
            Me.ToolbarTimer.Enabled = False
            Document.RefreshDocument()
            Me.ToolbarTimer.Enabled = True

            ' The refresh can replace the DOM elements, so the element is looked up again by the
            ' id of the old reference before its new outer HTML is read. If no element has that id
            ' any more, the exception below cancels the step.
            em = Me.MainBrowser.Document.GetElementById(ElementHelper.GetElementId(em))

            If em Is Nothing Then
                Throw New System.Exception(StringFormatter.Format(StringTable.GetString("", 63549)))
            End If

            Call ApplyStyle(StringTable.GetString("", 58315), _
                            HistoryState.ChangeKind.TextEdit, _
                            em.OuterHtml, _
                            True, _
                            ElementHelper.GetElementId(em), _
                            Nothing, _
                            "", _
                            "", _
                            False, _
                            Nothing, _
                            0)

            Call RefreshFormatControls()

            GoTo FinishLine

vbError:
            Call UndoRedo.CancelEditContent()

FinishLine:

        Catch ex As System.Exception

            Call UndoRedo.CancelEditContent()
            Me.ToolbarTimer.Enabled = True

            AppUtilities.LogError(ex, StringTable.GetString("", 59370), "", False)

        End Try
    End Sub

    Private Sub OnCellEditClick(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles TextPanelButton9.Click
        Me.ApplyCellEdit()
    End Sub

    ''' <summary>
    ''' Either restarts the edit timer while a text edit is still in progress, or commits the
    ''' selected table cell as one undo step. The before and after values of that step are the
    ''' cell's inner HTML.
    ''' </summary>
    Private Sub ApplyCellEdit()
        Try

            Dim IsEditing As Boolean = Document.IsTextEditing()

            ' While text editing is active nothing is committed here. Only a Changed edit state
            ' restarts the timer, and every state then ends at FinishLine.
            If IsEditing = True Then

                Dim EditState As StyleModel.StyleOption = Document.GetEditState(True)

                If EditState = StyleModel.StyleOption.Changed Then

                    '* Restart the text edit timer.
                    '*********************************
                    Me.TextEditTimer.Enabled = False
                    ' Turning the timer off and then on again starts its interval over.
                    Me.TextEditTimer.Enabled = True

                End If

                GoTo FinishLine

            End If

            Dim SelectedEl As HtmlElement = Document.GetSelectedElement()
            If SelectedEl Is Nothing Then Exit Sub

            ' The cell is found from the selected element's id, so a selection outside a cell
            ' exits without opening an undo step.
            Dim Cell As HtmlElement = Document.FindCell(SelectedEl.Id)
            If Cell Is Nothing Then Exit Sub

            '* Create a new undo step.
            Call ApplyStyle(StringTable.GetString("", 59737), _
                            HistoryState.ChangeKind.CellEdit, _
                            Cell.InnerHtml, _
                            False, _
                            Cell.Id, _
                            Nothing, _
                            "", _
                            "", _
                            False, _
                            Nothing, _
                            0)

            If Document.CommitCellEdit() = False Then GoTo vbError

            ' Nothing is refreshed between the commit and this call, so the same Cell reference is
            ' read again for the after value.
            Call ApplyStyle(StringTable.GetString("", 59737), _
                            HistoryState.ChangeKind.CellEdit, _
                            Cell.InnerHtml, _
                            True, _
                            Cell.Id, _
                            Nothing, _
                            "", _
                            "", _
                            False, _
                            Nothing, _
                            0)

            Call RefreshFormatControls()

            GoTo FinishLine

vbError:
            Call UndoRedo.CancelEditContent()

FinishLine:

        Catch ex As System.Exception

            Call UndoRedo.CancelEditContent()

            AppUtilities.LogError(ex, StringTable.GetString("", 58847), "", False)

        End Try
    End Sub

End Class
