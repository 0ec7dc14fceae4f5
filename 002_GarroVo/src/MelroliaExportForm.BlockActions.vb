Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Block and cell editing commands that act on the current or named block of the StyleModel
    ''' document shown in MainBrowser. Most follow one pattern: look up the block, call ApplyStyle
    ''' with a label and False, change the document, then look the block up again and call
    ''' ApplyStyle with the same label and True. Border refresh and FinishAction follow. If the
    ''' change reports nothing done or throws, UndoRedo.CancelPendingStep runs in place of the
    ''' second call. Image lists taken before a change go to AddBlocksWithWidthCheck afterwards, and
    ''' most commands close the lightbox in Finally.
    ''' </summary>
    Private WithEvents Document As StyleModel

    ''' <summary>
    ''' Sets LockStyles to useSidesToggle, on the current block alone or, with includeChildren, on
    ''' its children through ApplyLockToChildren as well. The children path records BorderStyleBlock
    ''' under BlockContents. The single-block path records the lock value under BlockLock, with Not
    ''' useSidesToggle as the value before the change.
    ''' </summary>
    Private Sub ApplyBlockLockState(ByVal useSidesToggle As Boolean, ByVal includeChildren As Boolean)

        Try

            Dim blockData As HtmlBlock = Document.GetCurrentBlock
            If blockData Is Nothing Then Return

            If includeChildren Then
                ' Only the children path sets the wait cursor; Finally restores the default cursor
                ' on both paths.
                Me.Cursor = Cursors.WaitCursor
                ApplyStyle(StringTable.Localize("Change block borders", 60711), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, False, blockData.Id, Nothing, "", "", False, Nothing, 0)
            Else
                ApplyStyle(StringTable.Localize("Toggle block borders lock", 60092), HistoryState.ChangeKind.BlockLock, Not useSidesToggle, False, blockData.Id, Nothing, "", "", False, Nothing, 0)
            End If

            Dim result As Boolean = False
            If includeChildren Then
                ' Only the children path can fail, and the block's own flag is set only when
                ' ApplyLockToChildren reports success, so a failed call leaves LockStyles as it
                ' was.
                result = Document.ApplyLockToChildren(blockData, useSidesToggle)
                If result Then blockData.LockStyles = useSidesToggle
            Else
                blockData.LockStyles = useSidesToggle
                result = True
            End If

            If result Then
                If includeChildren Then
                    ApplyStyle(StringTable.Localize("Change block borders", 60711), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, True, blockData.Id, Nothing, "", "", False, Nothing, 0)
                Else
                    ApplyStyle(StringTable.Localize("Toggle block borders lock", 60092), HistoryState.ChangeKind.BlockLock, useSidesToggle, True, blockData.Id, Nothing, "", "", False, Nothing, 0)
                End If
            Else
                ' A failed children update drops the pending history step, but the border refresh,
                ' FinishAction and menu update below still run.
                UndoRedo.CancelPendingStep()
            End If

            If includeChildren Then Document.DoRefreshToolBorders(blockData.Id)

            Document.FinishAction()

            UpdateTableMenuState()

        Catch ex As Exception
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.Localize("Error:", 58654), "", False)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the current block's style with the document's default style block and marks the
    ''' block as individually styled. Locked blocks and blocks flagged isInvisibleForOutlook are
    ''' skipped without any history entry.
    ''' </summary>
    Private Sub ResetBlockStyle()

        Try

            Dim blockData As HtmlBlock = Document.GetCurrentBlock
            If blockData Is Nothing Then Return
            If blockData.LockStyles Then Exit Sub
            If blockData.isInvisibleForOutlook Then Exit Sub

            ApplyStyle(StringTable.Localize("Change style block", 62548), HistoryState.ChangeKind.BlockStyle, blockData.StyleBlock.ID, False, blockData.Id, Nothing, "", "", False, Nothing, 0)

            ' Images of all blocks are captured (empty id) before the style is reset and passed to
            ' AddBlocksWithWidthCheck once the action is finished.
            Dim images As List(Of StyleModel.BlockImage) = Document.GetBlockImages(String.Empty)

            blockData.style = String.Empty
            ' The block takes what GetClone returns for the default style block, not the default
            ' object itself.
            blockData.StyleBlock = Document.DefaultStyleBlock.GetClone
            blockData.HasIndividualStyle = True

            Document.RefreshBlockStyles()
            ' StyleBlock.ID is read again here, so this call carries the new style's ID while the
            ' first call carried the old one.
            ApplyStyle(StringTable.Localize("Change style block", 62548), HistoryState.ChangeKind.BlockStyle, blockData.StyleBlock.ID, True, blockData.Id, Nothing, "", "", False, Nothing, 0)

            AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.Localize("Change style block", 57979))
            Document.FinishAction()

            AddBlocksWithWidthCheck(images)

        Catch ex As Exception
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.Localize("Error:", 63186), "", False)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

    End Sub

    ''' <summary>
    ''' Pushes the current block's styles down to nine kinds of content, from nested blocks and
    ''' cells to images, buttons and social items. Blocks flagged isInvisibleForOutlook are skipped.
    ''' </summary>
    Private Sub ApplyBlockContentStyle()

        Try

            Dim blockData As HtmlBlock = Document.GetCurrentBlock
            If blockData Is Nothing Then Return
            If blockData.isInvisibleForOutlook Then Exit Sub

            ApplyStyle(StringTable.Localize("Change block contents", 62800), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, False, blockData.Id, Nothing, "", "", False, Nothing, 0)

            ' Unlike most commands in this file, this one captures only the images under this
            ' block.
            Dim images As List(Of StyleModel.BlockImage) = Document.GetBlockImages(blockData.Id)

            ' The kinds combine as flags; leaving one out here excludes that kind of content from
            ' ApplyStylesToContents.
            Dim kinds As StyleModel.BlockKinds = StyleModel.BlockKinds.Block Or StyleModel.BlockKinds.Cell Or StyleModel.BlockKinds.Header Or StyleModel.BlockKinds.Title Or StyleModel.BlockKinds.Body Or StyleModel.BlockKinds.Footer Or StyleModel.BlockKinds.Image Or StyleModel.BlockKinds.Button Or StyleModel.BlockKinds.Social
            Dim resultX As Integer = 0
            Dim resultY As Integer = 0
            Dim resultFlag As Boolean = False

            ' A False result means the contents did not change. The pending step is then
            ' cancelled, and the refresh, journal entry, FinishAction and image check are skipped.
            If Document.ApplyStylesToContents(blockData, kinds, True, False, resultX, resultY, resultFlag) Then
                ApplyStyle(StringTable.Localize("Change block contents", 62800), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, True, blockData.Id, Nothing, "", "", False, Nothing, 0)
                Document.RefreshBlockStyles()

                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.Localize("", 58295))
                Document.FinishAction()

                AddBlocksWithWidthCheck(images)
            Else
                UndoRedo.CancelPendingStep()
            End If

        Catch ex As Exception
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.Localize("Error:", 59538), "", False)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

    End Sub

    ''' <summary>
    ''' Toggles the block with the given id; an unknown id does nothing and records no history.
    ''' </summary>
    Private Sub ToggleBlockById(ByVal id As String)

        Try

            Dim blockData As HtmlBlock = Document.FindBlockDataById(id)
            If blockData Is Nothing Then Exit Sub

            ApplyStyle(StringTable.Localize("Toggle block lock", 58821), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, False, blockData.Id, Nothing, "", "", False, Nothing, 0)

            If Document.ToggleBlock(id) Then
                ' The block is looked up again, so the second history call reads BorderStyleBlock
                ' as it stands after ToggleBlock, not from the reference taken before.
                blockData = Document.FindBlockDataById(id)

                ApplyStyle(StringTable.Localize("Toggle block lock", 58821), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, True, blockData.Id, Nothing, "", "", False, Nothing, 0)

                Document.DoRefreshToolBorders(id)
                Document.FinishAction()
            Else
                UndoRedo.CancelPendingStep()
            End If

        Catch ex As Exception
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.Localize("Error:", 59959), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Updates the block's array according to its state. None does nothing. Removed passes the
    ''' block to DeleteBlockItem and returns without opening a history step here. Any other state
    ''' runs UpdateBlockArray between the paired history calls.
    ''' </summary>
    Private Sub ApplyBlockStateById(ByVal id As String)

        Try

            Dim blockData As HtmlBlock = Document.FindBlockDataById(id)
            If blockData Is Nothing Then Exit Sub

            Dim state As StyleModel.ArrayState = Document.GetBlockArrayState(id)
            If state = StyleModel.ArrayState.None Then Exit Sub

            If state = StyleModel.ArrayState.Removed Then
                DeleteBlockItem(blockData.Id, True)
                Exit Sub
            End If

            ' The id is kept before the update, so both history calls use the same id even after
            ' blockData is replaced by a new lookup.
            Dim blockId As String = blockData.Id
            ApplyStyle(StringTable.Localize("", 58500), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, False, blockId, Nothing, "", "", False, Nothing, 0)

            ' Any nonzero result counts as a change; 0 cancels the pending step.
            If Document.UpdateBlockArray(id) <> 0 Then
                blockData = Document.FindBlockDataById(id)

                ApplyStyle(StringTable.Localize("", 58500), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, True, blockId, Nothing, "", "", False, Nothing, 0)

                Document.DoRefreshToolBorders(id)
                Document.FinishAction()
            Else
                UndoRedo.CancelPendingStep()
            End If

        Catch ex As Exception
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.Localize("Error:", 61177), "", False)
        End Try

    End Sub

    Private Sub ApplyBlockLayoutById(ByVal id As String)

        Try

            Dim blockData As HtmlBlock = Document.FindBlockDataById(id)
            If blockData Is Nothing Then Exit Sub

            ApplyStyle(StringTable.Localize("", 62695), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, False, blockData.Id, Nothing, "", "", False, Nothing, 0)

            Dim images As List(Of StyleModel.BlockImage) = Document.GetBlockImages(String.Empty)

            If Document.ApplyBlockLayout(id) Then
                blockData = Document.FindBlockDataById(id)
                ApplyStyle(StringTable.Localize("", 62695), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, True, blockData.Id, Nothing, "", "", False, Nothing, 0)

                Document.DoRefreshToolBorders(id)
                Document.FinishAction()

                AddBlocksWithWidthCheck(images)
            Else
                UndoRedo.CancelPendingStep()
            End If

        Catch ex As Exception
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.Localize("Error:", 62787), "", False)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

    End Sub

    ''' <summary>
    ''' Cell counterpart of ApplyBlockStateById: the same None, Removed and update branches, using
    ''' GetCellArrayState and UpdateCellArray.
    ''' </summary>
    Private Sub ApplyCellStateById(ByVal id As String)

        Try

            Dim blockData As HtmlBlock = Document.FindBlockDataById(id)
            If blockData Is Nothing Then Exit Sub

            Dim state As StyleModel.ArrayState = Document.GetCellArrayState(id)
            If state = StyleModel.ArrayState.None Then Exit Sub

            If state = StyleModel.ArrayState.Removed Then
                DeleteBlockItem(blockData.Id, True)
                Exit Sub
            End If

            Dim blockId As String = blockData.Id
            ApplyStyle(StringTable.Localize("", 61611), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, False, blockId, Nothing, "", "", False, Nothing, 0)

            If Document.UpdateCellArray(id) <> 0 Then
                blockData = Document.FindBlockDataById(id)

                ApplyStyle(StringTable.Localize("", 61611), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, True, blockId, Nothing, "", "", False, Nothing, 0)

                Document.DoRefreshToolBorders(id)
                Document.FinishAction()
            Else
                UndoRedo.CancelPendingStep()
            End If

        Catch ex As Exception
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.Localize("Error:", 60509), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Moves the block one step in the given direction, with the same label on both history calls.
    ''' E.g. CellDirection.Up picks its label and calls ShiftCellUp. A direction outside the four
    ''' cases leaves the label empty and res False, so the pending step is cancelled.
    ''' </summary>
    Private Sub MoveBlockInDirection(ByVal id As String, ByVal type As CellDirection)

        Try

            Dim blockData As HtmlBlock = Document.FindBlockDataById(id)
            If blockData Is Nothing Then Exit Sub

            Dim header As String = String.Empty

            Select Case type
                Case CellDirection.Left
                    header = StringTable.Localize("", 62999)
                Case CellDirection.Up
                    header = StringTable.Localize("", 62802)
                Case CellDirection.Right
                    header = StringTable.Localize("", 60636)
                Case CellDirection.Down
                    header = StringTable.Localize("", 62706)
            End Select

            ApplyStyle(header, HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, False, blockData.Id, Nothing, "", "", False, Nothing, 0)

            ' Images of all blocks are captured before the shift, not only those of this block.
            Dim images As List(Of StyleModel.BlockImage) = Document.GetBlockImages(String.Empty)
            Dim res As Boolean = False

            Select Case type
                Case CellDirection.Left
                    res = Document.ShiftCellLeft(id)
                Case CellDirection.Up
                    res = Document.ShiftCellUp(id)
                Case CellDirection.Right
                    res = Document.ShiftCellRight(id)
                Case CellDirection.Down
                    res = Document.ShiftCellDown(id)
            End Select

            If res Then

                blockData = Document.FindBlockDataById(id)

                ApplyStyle(header, HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, True, blockData.Id, Nothing, "", "", False, Nothing, 0)

                Document.DoRefreshToolBorders(id)
                Document.FinishAction()
                AddBlocksWithWidthCheck(images)

            Else
                UndoRedo.CancelPendingStep()
            End If

            ' The element is looked up in the browser by id and highlighted again whether or not
            ' the shift succeeded; the lookup gives Nothing when the id is absent.
            Dim resEl As HtmlElement = MainBrowser.Document.All(id)
            If resEl IsNot Nothing Then
                Document.HiliteOutlookBorder(resEl, True, False)
            End If

        Catch ex As Exception
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.Localize("Error:", 62897), "", False)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

    End Sub

    ''' <summary>
    ''' Splits a joined cell apart. Unlike most commands here, it ends with CommitChanges and
    ''' UpdateSelection for a block rather than FinishAction.
    ''' </summary>
    Private Sub ReapplyBlockContents(ByVal id As String)

        Try

            Dim blockData As HtmlBlock = Document.FindBlockDataById(id)
            If blockData Is Nothing Then Exit Sub

            Dim blockId As String = blockData.Id

            ApplyStyle(StringTable.Localize("", 59319), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, False, blockId, Nothing, "", "", False, Nothing, 0)

            Dim images As List(Of StyleModel.BlockImage) = Document.GetBlockImages(String.Empty)

            If Document.SplitJoinedCell(id) Then
                ' The block is found again by the id saved before the split, and the border
                ' refresh uses the found block's id.
                blockData = Document.FindBlockDataById(blockId)
                ApplyStyle(StringTable.Localize("", 59319), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, True, blockId, Nothing, "", "", False, Nothing, 0)

                Document.DoRefreshToolBorders(blockData.Id)
                Document.CommitChanges()
                Document.UpdateSelection(StyleModel.ElementKind.Block, False)

                AddBlocksWithWidthCheck(images)
            Else
                UndoRedo.CancelPendingStep()
            End If

        Catch ex As Exception
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.Localize("Error:", 62202), "", False)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the document's composits for the selected element inside a history step. Nothing
    ''' happens when no element is selected or its block is not found.
    ''' </summary>
    Private Sub RefreshCompositeBlocks()

        Try

            Dim blockId As String = Document.SelectedElementId
            If blockId = String.Empty Then Exit Sub

            Dim blockData As HtmlBlock = Document.FindBlockDataById(blockId)
            If blockData Is Nothing Then Exit Sub

            Dim compositeData As Byte() = Nothing
            ' Only the IncludeComposits mode puts Document.Composits.Data into the two ApplyStyle
            ' calls; in any other mode both calls get Nothing.
            Dim mode As StyleModel.CompositeMode = Document.GetCompositeMode(blockData.Id)
            If mode = StyleModel.CompositeMode.IncludeComposits Then
                compositeData = Document.Composits.Data
            End If

            ApplyStyle(StringTable.Localize("", 59528), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, False, blockData.Id, compositeData, "", "", False, Nothing, 0)

            ' Cleared so that the second call gets freshly read data, or Nothing when the mode
            ' does not include composits.
            compositeData = Nothing

            Dim images As List(Of StyleModel.BlockImage) = Document.GetBlockImages(String.Empty)

            If Document.RefreshComposits() Then
                If mode = StyleModel.CompositeMode.IncludeComposits Then
                    ' Read again after RefreshComposits, so the second history call holds the
                    ' refreshed data rather than the earlier data.
                    compositeData = Document.Composits.Data
                End If

                blockData = Document.FindBlockDataById(blockId)
                ApplyStyle(StringTable.Localize("", 59528), HistoryState.ChangeKind.BlockContents, blockData.BorderStyleBlock, True, blockData.Id, compositeData, "", "", False, Nothing, 0)

                Document.DoRefreshToolBorders(blockId)
                Document.FinishAction()

                AddBlocksWithWidthCheck(images)
            Else
                UndoRedo.CancelPendingStep()
            End If

        Catch ex As Exception
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.Localize("Error:", 58948), "", False)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

    End Sub

    ''' <summary>
    ''' Applies a cell style to the selected element. The element id must start with a prefix from
    ''' the string table, the element must exist in the browser, and the attribute read below must
    ''' be 0 or absent.
    ''' </summary>
    Private Sub ApplyCellStyleFromElement()

        Try

            Dim cellId As String = Document.SelectedElementId
            If Not cellId.StartsWith(StringTable.Localize("", 60292)) Then Exit Sub

            Dim cellElement As HtmlElement = MainBrowser.Document.GetElementById(cellId)
            If cellElement Is Nothing Then Exit Sub

            ' Prefixing String.Empty turns a missing attribute into empty text, which Val reads as
            ' 0; any nonzero number ends the command before history is touched.
            If Val(String.Empty & cellElement.GetAttribute(StringTable.Localize("", 60357))) <> 0 Then Exit Sub

            Dim blockData As HtmlBlock = Document.FindBlockDataById(cellId)
            If blockData Is Nothing Then Exit Sub
            If blockData.isInvisibleForOutlook Then Exit Sub

            Dim cellFormat As StyleModel.CellFormat = Document.GetCellFormat(cellId)
            If cellFormat Is Nothing Then Exit Sub

            ' This pair of history calls uses ChangeKind.CellStyle and the cell format's ID
            ' instead of the block's border style.
            ApplyStyle(StringTable.Localize("", 59887), HistoryState.ChangeKind.CellStyle, cellFormat.ID, False, cellId, Nothing, "", "", False, Nothing, 0)

            Dim images As List(Of StyleModel.BlockImage) = Document.GetBlockImages(cellId)

            If Document.ApplyCellStyle(cellId) Then
                ' The format is read again after ApplyCellStyle. If it is gone, the exception
                ' thrown below reaches the Catch, which cancels the pending step opened above.
                cellFormat = Document.GetCellFormat(cellId)
                If cellFormat Is Nothing Then
                    Throw New Exception(StringTable.Localize("", 62408))
                End If

                ApplyStyle(StringTable.Localize("", 59887), HistoryState.ChangeKind.CellStyle, cellFormat.ID, True, cellId, Nothing, "", "", False, Nothing, 0)

                Document.DoRefreshToolBorders(cellId)
                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.Localize("", 59987))
                Document.FinishAction()

                ' The menu state is updated after FinishAction and before the image width check.
                UpdateMenuState()
                AddBlocksWithWidthCheck(images)
            Else
                UndoRedo.CancelPendingStep()
            End If

        Catch ex As Exception
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.Localize("Error:", 63137), "", False)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

    End Sub

End Class
