Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

#Region "Block selection menu"

    ''' <summary>
    ''' Refreshes the cell toolbar from the selected element and its stored cell format. It acts
    ''' only when the selected id starts with the cell prefix from the string table. The While loop
    ''' runs at most once and works as a block that can be left early: a missing element or format
    ''' exits it and leaves every control as it was.
    ''' </summary>
    Private Sub UpdateMenuState()
        Dim id = Document.SelectedElementId
        While (id.StartsWith(StringTable.htk("", 60292)))

            Dim element = MainBrowser.Document.All(id)
            If element Is Nothing Then Exit While
            Dim styleFormat = Document.ReadCellFormat(id)
            If styleFormat Is Nothing Then Exit While

            ' Each alignment button gets True only when it matches the stored VAlign. With VAlign
            ' = Middle, only ToolPanel4Button5 is passed True; a value other than these three
            ' passes False to all of them.
            ApplyPrefixedItemForeColor(ToolPanel4Button4, styleFormat.VAlign = StyleModel.CellFormat.VerticalAlign.Top, StringTable.htk("", 59777))
            ApplyPrefixedItemForeColor(ToolPanel4Button5, styleFormat.VAlign = StyleModel.CellFormat.VerticalAlign.Middle, StringTable.htk("", 59777))
            ApplyPrefixedItemForeColor(ToolPanel4Button6, styleFormat.VAlign = StyleModel.CellFormat.VerticalAlign.Bottom, StringTable.htk("", 59777))

            ' The four neighbour checks feed both the overall enable state and the per-direction
            ' drop-down items below.
            Dim canMoveFirst = Document.HasCellLeft(element.Id)
            Dim canMoveSecond = Document.HasCellAbove(element.Id)
            Dim canMoveThird = Document.HasCellRight(element.Id)
            Dim canMoveFourth = Document.HasCellBelow(element.Id)

            ' Or evaluates all four flags, which is harmless here because each was already
            ' computed.
            Dim canMove = canMoveFirst Or canMoveSecond Or canMoveThird Or canMoveFourth

            ' Both drop-downs use the same item order: index 0 follows the cell above, 1 the cell
            ' to the right, 2 the cell below and 3 the cell to the left. Reordering items in
            ' either menu breaks this mapping.
            ToolPanel4Button7.DropDownItems(0).Visible = canMoveSecond
            ToolPanel4Button8.DropDownItems(0).Visible = canMoveSecond
            ToolPanel4Button7.DropDownItems(1).Visible = canMoveThird
            ToolPanel4Button8.DropDownItems(1).Visible = canMoveThird
            ToolPanel4Button7.DropDownItems(2).Visible = canMoveFourth
            ToolPanel4Button8.DropDownItems(2).Visible = canMoveFourth
            ToolPanel4Button7.DropDownItems(3).Visible = canMoveFirst
            ToolPanel4Button8.DropDownItems(3).Visible = canMoveFirst
            ' A cell with no neighbour in any direction disables both buttons, rather than opening
            ' a menu whose items are all hidden.
            ToolPanel4Button7.Enabled = canMove
            ToolPanel4Button8.Enabled = canMove

            ' ToolPanel4Button11 is enabled if any one of five clipboard formats is present, while
            ' ToolPanel4Button3 checks a single format.
            ToolPanel4Button11.Enabled = Clipboard.ContainsData(StringTable.htk("", 59271)) OrElse Clipboard.ContainsData(StringTable.htk("", 58475)) OrElse Clipboard.ContainsData(StringTable.htk("", 59725)) OrElse Clipboard.ContainsData(StringTable.htk("", 60422)) OrElse Clipboard.ContainsData(StringTable.htk("", 60970))
            ToolPanel4Button3.Enabled = Clipboard.ContainsData(StringTable.htk("", 62199))
            ToolPanel4Button9.Enabled = Document.CanSplitCell(element.Id)
            ' Concatenating with String.Empty turns a missing attribute into "", which Val reads
            ' as 0, so a cell without the attribute counts as unlocked. "1" gives 1 and counts as
            ' locked.
            Dim locked = Val(String.Empty & element.GetAttribute(StringTable.htk("", 60357))) <> 0

            'Style
            ToolPanel4Button12.DropDownItems.Clear()
            ' The drop-down is emptied just above and rebuilt on every refresh, with new Click
            ' handlers on the new items. This branch picks the item set, tag and tooltip by lock
            ' state.
            If locked Then
                ToolPanel4Button12.Tag = StringTable.htk("", 61446)
                ToolPanel4Button12.ToolTipText = StringFormatter.Format(StringTable.htk("", 59021), New String() {})

                Dim firstItem = ToolPanel4Button12.DropDownItems.Add(StringFormatter.Format(StringTable.htk("", 60185), New String() {}))
                firstItem.ForeColor = Color.White
                ' The locked set uses tags 22 and 23 and the unlocked set 24 and 25.
                ' OnStyleItemClicked sends 22 and 24 to SetCellLocked(False) and 23 and 25 to
                ' SetCellLocked(True).
                firstItem.Tag = 22
                AddHandler firstItem.Click, AddressOf OnStyleItemClicked
                Dim secondItem = ToolPanel4Button12.DropDownItems.Add(StringFormatter.Format(StringTable.htk("", 63344), New String() {}))
                secondItem.ForeColor = Color.White
                secondItem.Tag = 23
                AddHandler secondItem.Click, AddressOf OnStyleItemClicked
            Else
                ToolPanel4Button12.Tag = StringTable.htk("", 59693)
                ToolPanel4Button12.ToolTipText = StringFormatter.Format(StringTable.htk("", 61713), New String() {})

                Dim firstItem = ToolPanel4Button12.DropDownItems.Add(StringFormatter.Format(StringTable.htk("", 58750), New String() {}))
                firstItem.ForeColor = Color.White
                firstItem.Tag = 24
                AddHandler firstItem.Click, AddressOf OnStyleItemClicked
                Dim secondItem = ToolPanel4Button12.DropDownItems.Add(StringFormatter.Format(StringTable.htk("", 57346), New String() {}))
                secondItem.ForeColor = Color.White
                secondItem.Tag = 25
                AddHandler secondItem.Click, AddressOf OnStyleItemClicked
            End If
            ' Locked cells disable ToolPanel4Button13.
            ToolPanel4Button13.Enabled = Not locked

            ' Passes False with a prefix different from the one used by the alignment buttons.
            ApplyPrefixedItemForeColor(ToolPanel4Button12, False, StringTable.htk("", 63113))
            ' Leaves after the single pass, so the loop body never repeats.
            Exit While
        End While
    End Sub

    ''' <summary>
    ''' ToolPanel4Button9 is enabled only when Document.CanSplitCell holds for the selected cell
    ''' (set in UpdateMenuState).
    ''' </summary>
    Private Sub OnRefreshClicked(e As Object, m As EventArgs) Handles ToolPanel4Button9.Click

        RefreshCompositeBlocks()

    End Sub

    Private Sub OnOpenLinkClicked(e As Object, m As EventArgs) Handles ToolPanel4Button11.Click
        Try
            Dim id = Document.SelectedElementId
            ' Ignored unless a cell is selected; exceptions are logged without a message box.
            If Not id.StartsWith(StringTable.htk("", 60292)) Then Return
            ReapplyBlockContents(id)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 59706), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs whenever any of the thirteen ToolPanel4 buttons changes Enabled, not on a click. Items
    ''' with no Tag, or with empty Tag text, are skipped. Others get their image refreshed from Tag
    ''' through SetItemImageFromTag.
    ''' </summary>
    Private Sub OnMenuItemTagClicked(e As Object, m As EventArgs) Handles ToolPanel4Button1.EnabledChanged, ToolPanel4Button2.EnabledChanged, ToolPanel4Button3.EnabledChanged, ToolPanel4Button4.EnabledChanged, ToolPanel4Button5.EnabledChanged, ToolPanel4Button6.EnabledChanged, ToolPanel4Button7.EnabledChanged, ToolPanel4Button8.EnabledChanged, ToolPanel4Button9.EnabledChanged, ToolPanel4Button10.EnabledChanged, ToolPanel4Button11.EnabledChanged, ToolPanel4Button12.EnabledChanged, ToolPanel4Button13.EnabledChanged
        Try
            Dim item = TryCast(e, ToolStripItem)
            If item Is Nothing Then Return
            If item.Tag Is Nothing Then Return
            If item.Tag.ToString = String.Empty Then Return
            SetItemImageFromTag(item, StringTable.htk("", 59777))
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 62642), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Shared click handler for menu items that carry an integer Tag. It is attached to the lock
    ''' items built in UpdateMenuState.
    ''' </summary>
    Private Sub OnStyleItemClicked(e As Object, m As EventArgs)
        Try
            Dim id = Document.SelectedElementId
            If Not id.StartsWith(StringTable.htk("", 60292)) Then Return
            Dim item = TryCast(e, ToolStripMenuItem)
            If item Is Nothing Then Return

            ' Tags 4–7 move the block, 9–12 move the cell selection and 14–18 copy one part of the
            ' cell styling. Tags not listed here, such as 8, 13 or 19, do nothing but still
            ' refresh the menu state.
            Select Case item.Tag
                Case 4
                    MoveBlockInDirection(id, CellDirection.Left)
                Case 5
                    MoveBlockInDirection(id, CellDirection.Up)
                Case 6
                    MoveBlockInDirection(id, CellDirection.Right)
                Case 7
                    MoveBlockInDirection(id, CellDirection.Down)
                Case 9
                    MoveCellSelection(id, CellDirection.Left)
                Case 10
                    MoveCellSelection(id, CellDirection.Up)
                Case 11
                    MoveCellSelection(id, CellDirection.Right)
                Case 12
                    MoveCellSelection(id, CellDirection.Down)
                Case 14
                    Document.CopySelection(False, False, StyleModel.StyleOption.CellStyle)
                Case 15
                    Document.CopySelection(False, False, StyleModel.StyleOption.StyleBorders)
                Case 16
                    Document.CopySelection(False, False, StyleModel.StyleOption.StyleMargins)
                Case 17
                    Document.CopySelection(False, False, StyleModel.StyleOption.StyleBackground)
                Case 18
                    Document.CopySelection(False, False, StyleModel.StyleOption.CellStyleLayout)
                Case 20

                    ApplyCellStyleFromElement()

                Case 21

                    ProcessSelectedPage()

                Case 22, 24
                    SetCellLocked(False)
                Case 23, 25
                    SetCellLocked(True)
            End Select

            ' Runs after every dispatched action so lock-dependent items and button states reflect
            ' the result.
            UpdateMenuState()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 58079), "", False)
        End Try
    End Sub

    Private Sub OnAlignTopClicked(e As Object, m As EventArgs) Handles ToolPanel4Button4.Click
        SetVerticalAlign(StyleModel.CellFormat.VerticalAlign.Top)
    End Sub
    Private Sub OnAlignMiddleClicked(e As Object, m As EventArgs) Handles ToolPanel4Button5.Click
        SetVerticalAlign(StyleModel.CellFormat.VerticalAlign.Middle)
    End Sub
    Private Sub OnAlignBottomClicked(e As Object, m As EventArgs) Handles ToolPanel4Button6.Click
        SetVerticalAlign(StyleModel.CellFormat.VerticalAlign.Bottom)
    End Sub

    ''' <summary>
    ''' Changes only the vertical alignment of the selected cell and records the change as one
    ''' history step.
    ''' </summary>
    Private Sub SetVerticalAlign(e As StyleModel.CellFormat.VerticalAlign)
        Try
            Dim id = Document.SelectedElementId
            If Not id.StartsWith(StringTable.htk("", 60292)) Then Return
            Dim element = MainBrowser.Document.All(id)
            If element Is Nothing Then Return

            Dim styleFormat = Document.ReadCellFormat(id)
            If styleFormat Is Nothing Then Return

            ' Records the current CssText before VAlign changes. It is paired with the True call
            ' after a successful SetCellFormat. A failed set or any exception calls
            ' UndoRedo.DropPendingStep, so no half-recorded step remains.
            ApplyStyle(StringTable.htk("", 62265), HistoryState.ChangeKind.CellStyle, styleFormat.CssText, False, id, Nothing, "", "", False, Nothing, 0)

            ' Only VAlign changes; every other format field keeps the value read above.
            styleFormat.VAlign = e

            ' Lock state is read the same way as in UpdateMenuState and passed to SetCellFormat.
            Dim locked = Val(String.Empty & element.GetAttribute(StringTable.htk("", 60357))) <> 0

            If Document.SetCellFormat(id, styleFormat, True, False, locked, True) Then
                ' Re-read so the closing history record holds the format as SetCellFormat stored
                ' it, not the local copy.
                styleFormat = Document.ReadCellFormat(id)

                ApplyStyle(StringTable.htk("", 62265), HistoryState.ChangeKind.CellStyle, styleFormat.CssText, True, id, Nothing, "", "", False, Nothing, 0)
                ' The containing block is rebuilt before the selection and menu are refreshed, so
                ' both see the new layout.
                Document.RebuildContainingBlock(id)
                Document.UpdateSelection()
                UpdateMenuState()
            Else
                UndoRedo.DropPendingStep()
            End If
        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 58643), "", False)
        End Try
    End Sub

    Private Sub OnLayoutItemClicked(e As Object, m As EventArgs) Handles ToolPanel4Button1.Click
        Try
            Dim id = Document.SelectedElementId
            ' Same cell-prefix guard as the other handlers; errors are only logged.
            If Not id.StartsWith(StringTable.htk("", 60292)) Then Return
            ApplyCellStyle(id)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 60515), "", False)
        End Try
    End Sub

    Private Sub OnClearItemClicked(e As Object, m As EventArgs) Handles ToolPanel4Button3.Click
        Try
            ' This button pastes with False; BlockPanelButton4 calls the same PasteContent with
            ' True.
            If Not Document.SelectedElementId.StartsWith(StringTable.htk("", 60292)) Then Return
            PasteContent(False)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 59439), "", False)
        End Try
    End Sub

    Private Sub OnContentsClicked(e As Object, m As EventArgs) Handles ToolPanel4Button2.Click
        ' Unlike the other handlers, this one has no selection-prefix check or exception handling.
        Document.CopySelection(False, False, StyleModel.StyleOption.CellContents)
        UpdateMenuState()
    End Sub

    ''' <summary>
    ''' Flips the lock flag of the selected cell whatever e is. e only chooses how the step is
    ''' recorded. True snapshots the whole containing block as BlockContents, shows a wait cursor
    ''' and rebuilds the block afterwards. False records just the old lock value as CellLockStyle.
    ''' </summary>
    Private Sub SetCellLocked(e As Boolean)
        Try
            Dim id = Document.SelectedElementId
            If Not id.StartsWith(StringTable.htk("", 60292)) Then Return
            Dim element = MainBrowser.Document.All(id)
            If element Is Nothing Then Return

            ' Same parsing as UpdateMenuState: a missing attribute means unlocked.
            Dim locked = Val(String.Empty & element.GetAttribute(StringTable.htk("", 60357))) <> 0

            Dim block = Document.GetContainingBlock(id)
            ' Without a containing block nothing is recorded or changed.
            If block Is Nothing Then Return

            If e Then
                Cursor = Cursors.WaitCursor
                ApplyStyle(StringTable.htk("", 62323), HistoryState.ChangeKind.BlockContents, block.Snapshot, False, block.Id, Nothing, "", "", False, Nothing, 0)
            Else
                ApplyStyle(StringTable.htk("", 57962), HistoryState.ChangeKind.CellLockStyle, locked, False, id, Nothing, "", "", False, Nothing, 0)
            End If
            ' Toggles the flag: a cell read as locked becomes unlocked. The attribute is rewritten
            ' with one of two table strings to match.
            locked = Not locked
            element.SetAttribute(StringTable.htk("", 60357), CStr(IIf(locked, StringTable.htk("", 62646), StringTable.htk("", 58604))))
            ' The closing history record uses the same kind and target as the opening one above.
            ' If SetCellLock reports failure, the pending step is dropped, but selection and menu
            ' still refresh.
            If Document.SetCellLock(element, locked, e) Then
                If e Then
                    ApplyStyle(StringTable.htk("", 62323), HistoryState.ChangeKind.BlockContents, block.Snapshot, True, block.Id, Nothing, "", "", False, Nothing, 0)
                Else
                    ApplyStyle(StringTable.htk("", 57962), HistoryState.ChangeKind.CellLockStyle, locked, True, id, Nothing, "", "", False, Nothing, 0)
                End If
            Else
                UndoRedo.DropPendingStep()
            End If

            ' Only the block-snapshot path rebuilds the containing block.
            If e Then Document.RebuildContainingBlock(id)
            Document.UpdateSelection()
            UpdateMenuState()

            Return
        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 60314), "", False)
            Return
        Finally
            ' Restores the default cursor on every exit, including early Returns and the exception
            ' path.
            Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Same single-pass While pattern as UpdateMenuState, for a selection whose id starts with a
    ''' different table prefix and that maps to an entry in Document.Blocks.
    ''' </summary>
    Private Sub UpdateTableMenuState()
        Dim id = Document.SelectedElementId
        While (id.StartsWith(StringTable.htk("", 62061)))
            Dim element = MainBrowser.Document.All(id)
            If element Is Nothing Then Exit While

            Dim block = Document.Blocks(id)
            If block Is Nothing Then Exit While

            ' Reads the first table row, so the block's table needs at least one row. The control
            ' is set before the GetBlockTable check, so it updates even when that check exits.
            jda.Enabled = block.Table.Rows(0).Cells.Count > 1

            ' A missing block table leaves the clipboard and style controls unchanged.
            If Document.GetBlockTable(id) Is Nothing Then Exit While

            ' Enabled by any of five clipboard formats; two of them are shared with the cell
            ' toolbar's ToolPanel4Button11 check.
            BlockPanelButton6.Enabled = Clipboard.ContainsData(StringTable.htk("", 63137)) OrElse Clipboard.ContainsData(StringTable.htk("", 58475)) OrElse Clipboard.ContainsData(StringTable.htk("", 59725)) OrElse Clipboard.ContainsData(StringTable.htk("", 60422)) OrElse Clipboard.ContainsData(StringTable.htk("", 60149))
            BlockPanelButton4.Enabled = Clipboard.ContainsData(StringTable.htk("", 61118))


            'Style
            BlockPanelButton7.DropDownItems.Clear()
            ' Lock state comes from block.IsBlockLocked, not from an element attribute. Tags 22–25
            ' mirror the cell menu, but these items route to OnDesignMenuClicked.
            If block.IsBlockLocked Then
                BlockPanelButton7.Tag = StringTable.htk("", 61446)
                BlockPanelButton7.ToolTipText = StringFormatter.Format(StringTable.htk("", 59021), New String() {})

                Dim firstItem = BlockPanelButton7.DropDownItems.Add(StringFormatter.Format(StringTable.htk("", 58579), New String() {}))
                firstItem.ForeColor = Color.White
                firstItem.Tag = 22
                AddHandler firstItem.Click, AddressOf OnDesignMenuClicked
                Dim secondItem = BlockPanelButton7.DropDownItems.Add(StringFormatter.Format(StringTable.htk("", 61006), New String() {}))
                secondItem.ForeColor = Color.White
                secondItem.Tag = 23
                AddHandler secondItem.Click, AddressOf OnDesignMenuClicked
            Else
                BlockPanelButton7.Tag = StringTable.htk("", 59693)
                BlockPanelButton7.ToolTipText = StringFormatter.Format(StringTable.htk("", 61713), New String() {})

                Dim firstItem = BlockPanelButton7.DropDownItems.Add(StringFormatter.Format(StringTable.htk("", 62804), New String() {}))
                firstItem.ForeColor = Color.White
                firstItem.Tag = 24
                AddHandler firstItem.Click, AddressOf OnDesignMenuClicked
                Dim secondItem = BlockPanelButton7.DropDownItems.Add(StringFormatter.Format(StringTable.htk("", 58858), New String() {}))
                secondItem.ForeColor = Color.White
                secondItem.Tag = 25
                AddHandler secondItem.Click, AddressOf OnDesignMenuClicked
            End If
            ' Locked blocks disable BlockPanelButton8, just as locked cells disable
            ' ToolPanel4Button13.
            BlockPanelButton8.Enabled = Not block.IsBlockLocked

            ApplyPrefixedItemForeColor(BlockPanelButton7, False, StringTable.htk("", 63113))
            Exit While
        End While
    End Sub

    Private Sub OnTableToggleClicked(e As Object, m As EventArgs) Handles BlockPanelButton4.Click
        ' PasteContent with True, in contrast to the cell toolbar's False.
        PasteContent(True)
    End Sub

#End Region

End Class
