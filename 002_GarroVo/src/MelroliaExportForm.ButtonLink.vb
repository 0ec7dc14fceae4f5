Partial Class MelroliaExportForm

    Private Sub EditHyperlink(element As HtmlElement, skipDialog As Boolean)
        Try
            ' oButton wraps the element and generates the replacement markup once its title, link
            ' and target are set.
            Dim oButton As New ButtonElement(element)
            If oButton Is Nothing Then Exit Sub
            Dim lnk As LinkData = Nothing
            Dim bNewWindow As Boolean = False
            ' When the dialog is skipped, the link keeps the current title, its other LinkData
            ' members stay at their defaults, and the new-window flag stays False.
            If skipDialog Then
                lnk = New LinkData() With {.Title = oButton.TextTitle}
            Else
                Using frLin As New LinkEditorForm(oButton)
                    SetLightboxVisible(True, True, 0)
                    ' Cancelling the dialog leaves lnk as Nothing, so nothing is changed.
                    If frLin.ShowDialog(Me) = DialogResult.OK Then
                        lnk = frLin.ResultLink
                        bNewWindow = frLin.chkNewWindow.Checked
                    End If
                    SetLightboxVisible(False, True, 0)
                End Using
            End If
            If lnk IsNot Nothing Then
                oButton.TextTitle = lnk.Title
                oButton.Link = lnk.Url
                oButton.TargetBlank = bNewWindow
                ' Round-trip the element.
                Dim nw As HtmlElement = MainBrowser.Document.GetElementById(oButton.ElementId)
                If nw Is Nothing Then Exit Sub
                ApplyStyle(StringTable.GetText("Insert/Update button", 62624), HistoryState.ChangeKind.Button, nw.OuterHtml, False, ElementHelper.GetElementId(nw), Nothing, "", "", False, Nothing, 0)
                ' If UpdateButtonBar reports no change, the pending undo step is cancelled so no
                ' empty history entry remains.
                If Document.UpdateButtonBar(element, oButton, False) Then
                    ' Successful insert-or-update, and new button prepared.
                    Dim s As String = oButton.ButtonHtml
                    ' The element's outer HTML is replaced with the regenerated markup, and that
                    ' same markup is recorded as the after-state.
                    nw.OuterHtml = s
                    ApplyStyle(StringTable.GetText("Insert/Update button", 62624), HistoryState.ChangeKind.Button, s, True, ElementHelper.GetElementId(nw), Nothing, "", "", False, Nothing, 0)
                    RefreshContentsAfterUndoStack()
                Else
                    UndoRedo.CancelPendingStep()
                End If
            End If
        Catch ex As Exception
            ' Any failure cancels the pending undo step before logging.
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.GetText("", 62077), "", False)
            If Not AppUtilities.SilentMode Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Shows the document as the undo history now stands: selection and toolbars.
    ''' </summary>
    Private Sub RefreshContentsAfterUndoStack()
        Document.UpdateSelection()
        RefreshFormatControls()
    End Sub
End Class
