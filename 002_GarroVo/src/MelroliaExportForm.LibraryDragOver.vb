#Region "Imports"

Imports System.IO

Imports MsOutl = Microsoft.Office.Interop.Outlook

Imports mshtml

#End Region ' Imports

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form

#Region "Preview Block Functions"
    ''' <summary>
    ''' Renders a block and writes its image bytes into folder. Returns the written path, or an
    ''' empty string when block is Nothing or any step throws; an exception is logged, not rethrown.
    ''' </summary>
    Private Function WriteExportFile(ByVal block As HtmlBlock, ByVal folder As String, ByVal fileName As String, ByVal width As Integer) As String
        Dim result As String = String.Empty

        Try

            If block Is Nothing Then Return result

            ' An empty fileName falls back to the block's own name. A non-empty one is stored on
            ' the block, so the block keeps the name it was last exported under.
            If fileName = String.Empty Then
                fileName = block.FileName
            Else
                block.FileName = fileName
            End If

            ' The file name is the block name plus a fixed suffix from the string table.
            Dim fullName As String = block.FileName & StringTable.Decode("", 61701)

            ' Thumbnail mode is switched off before Render, so the bytes written come from a
            ' non-thumbnail render.
            block.IsThumbnail = False

            ' A width of zero or less keeps the width the block already has.
            If width > 0 Then
                block.Width = width
            End If

            block.Render()

            Dim filePath As String = IO.Path.Combine(folder, fullName)
            File.WriteAllBytes(filePath, block.ImageData)

            result = filePath

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.Decode("", 59190), "", False)
        End Try

        Return result
    End Function
#End Region ' Preview Block Functions

#Region "Block Context Menu for Images"

    ''' <summary>
    ''' Menu item Tag picks the action: 1 chooses the block, 2 deletes it, and 3 deletes every
    ''' library block in the category shown in BlocksComboBox. PageContextMenu.Tag holds the block
    ''' id.
    ''' </summary>
    Private Sub OnLibraryMenuItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)

            If menuItem Is Nothing Then
                Return
            End If

            ' Val yields 0 for a missing or non-numeric tag, and no later check accepts 0 as a
            ' block.
            Dim blockId As Integer = CInt(Val(PageContextMenu.Tag))

            Dim foundId As Integer = 0

            Dim bounds As System.Drawing.Rectangle = Drawing.Rectangle.Empty

            ' Searches the blocks from the last DrawLibraryPreview pass at preview index 1. Their
            ' bounds are panel-relative and are passed on to the chosen action.
            For Each item As PreviewItem In m_atContinouosScrollPreviewData(1).VisibleData

                If item.Id = blockId Then
                    foundId = blockId
                    bounds = item.PreviewBounds
                    Exit For
                End If

            Next ' item

            ' Category deletion runs before the id checks, so it works even when no block was
            ' matched.
            If Val(menuItem.Tag) = 3 Then
                DeleteLibraryItems(
                    MelroliaLibraryViewEnum.Blocks, BlocksComboBox.Text)

                Exit Sub

            End If

            ' Ids below 1000000 are never chosen or deleted from this menu.
            If blockId < 1000000 Then
                Return
            End If

            If foundId = 0 Then
                Return
            End If

            Select Case Val(menuItem.Tag)
                Case 1
                    ChooseLibraryBlock(foundId, bounds)

                Case 2
                    DeleteBlock(foundId, bounds, True)
            End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.Decode("", 57663), "", False)
            If AppUtilities.SilentMode = False Then
                ShowMessageBox(
                ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Converts the drag tool's screen position into browser coordinates and marks a drop position
    ''' while inside. Starts ScrollTimer when the pointer is in the 48-pixel band at the browser's
    ''' top or bottom.
    ''' </summary>
    Private Sub OnLibraryDragOver(ByVal sender As Object, ByVal e As DragHandleForm.DragOverEventArgs) Handles BlockDragHandler.DragOverY
        Dim panelOffset As Point

        Try

            If m_eLibraryOperation = LibraryOperation.None Then Exit Sub

            Dim insideBrowser As Boolean = False

            panelOffset = New Point(TemplatePanelHost.Left + panelOffset.X, TemplatePanelHost.Top + MainBrowser.Top)

            Dim posY As Integer
            Dim posX As Integer
            Dim toolPos As Point

            toolPos = e.ToolPos

            ' Example: tool Y 400, form top 100, caption 23 and offset 77 give posY 200, measured
            ' from the browser's top edge.
            posY = toolPos.Y - Me.Top - SystemInformation.CaptionHeight - panelOffset.Y
            posX = 0

            ' Both coordinates must lie within 0 to the browser's size, inclusive. X is only
            ' computed once Y passes.
            If posY >= 0 AndAlso posY <= MainBrowser.Height Then

                toolPos = e.ToolPos

                posX = toolPos.X - Me.Left -
                SystemInformation.BorderSize.Width - panelOffset.X

                If posX >= 0 AndAlso posX <= MainBrowser.Width Then

                    insideBrowser = True

                End If

            End If

            If insideBrowser Then

                ' Block adds and moves only need Y for a line marker. Other operations target a
                ' cell and need both coordinates.
                Select Case m_eLibraryOperation
                    Case LibraryOperation.AddBlock, LibraryOperation.MoveBlock
                        Document.MarkDropLine(posY)
                    Case Else
                        Document.MarkDropCell(posX, posY)
                End Select

                m_bLibraryDropPositionOk = True

                Dim topZone As New Rectangle(0, 0, MainBrowser.Size.Width, 48)
                Dim bottomZone As New Rectangle(0, MainBrowser.Height - 48, MainBrowser.Width, MainBrowser.Height)

                ' Only posY picks the zone, because the test point's X is fixed. Example: posY 20
                ' sets Tag 1 (up); posY at height minus 10 sets Tag -1 (down).
                If topZone.Contains(New Point(DESIGN_MENU_BORDER, posY)) Then

                    ' Stopping before Start restarts the interval each time a direction is set.
                    ScrollTimer.Stop()

                    ScrollTimer.Tag = 1
                    ScrollTimer.Start()

                ElseIf bottomZone.Contains(New Point(DESIGN_MENU_BORDER, posY)) Then

                    ScrollTimer.Stop()

                    ScrollTimer.Tag = -1
                    ScrollTimer.Start()

                Else

                    ScrollTimer.Stop()

                End If

            Else

                Document.ClearDropMarker()

                m_bLibraryDropPositionOk = False

                ScrollTimer.Stop()
            End If

            Document.UpdateDragState(StyleModel.DragKind.Update)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.Decode("", 58032), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Each tick scrolls the browser document 16 pixels in the direction OnLibraryDragOver stored
    ''' in ScrollTimer.Tag. The timer stops itself once no library operation is in progress.
    ''' </summary>
    Private Sub OnPreviewScrollTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScrollTimer.Tick
        Try

            If m_eLibraryOperation = LibraryOperation.None Then
                ScrollTimer.Stop()
                Return
            End If

            Dim scrollTop As Integer = MainBrowser.Document.GetElementsByTagName(StringTable.Decode("", 61124))(0).ScrollTop

            Dim direction As Double = Val(ScrollTimer.Tag)
            Dim threshold As Double = 0

            ' A Tag of zero or more scrolls up. Example: ScrollTop 10 becomes -6 and is clamped to
            ' 0.
            If direction >= threshold Then

                If scrollTop <> 0 Then

                    scrollTop -= 16

                    If scrollTop < 0 Then
                        scrollTop = 0
                    End If

                End If

            Else

                ' Downward scrolling is capped at the scroll rectangle's height. Example:
                ' ScrollTop 990 with height 1000 becomes 1006 and is clamped to 1000.
                Dim maxScroll As Integer = MainBrowser.Document.GetElementsByTagName(StringTable.Decode("", 61124))(0).ScrollRectangle.Height

                If scrollTop < maxScroll Then

                    scrollTop += 16

                    If scrollTop > maxScroll Then

                        scrollTop = maxScroll

                    End If

                End If

            End If

            MainBrowser.Document.GetElementsByTagName(StringTable.Decode("", 61124))(0).ScrollTop = scrollTop

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.Decode("", 58247), "", False)
        End Try
    End Sub
#End Region ' Block Context Menu for Images


End Class
