Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    Private m_bLibraryScrollingTo As Boolean
    Private m_iLibraryDragInit As Integer



#Region "Element Actions"

    ''' <summary>
    ''' runs the edit action for the element the current command refers to
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispatchElementAction()

        ' Does nothing unless a document is loaded, its command names an element id, and that id
        ' exists in the browser page, so each edit routine below receives an element that is
        ' present in the page.
        Try
            If Document Is Nothing Then Exit Sub
            If Document.CommandElementId = String.Empty Then Exit Sub

            Dim element As HtmlElement = MainBrowser.Document.GetElementById(Document.CommandElementId)
            If element Is Nothing Then Exit Sub

            ' The edit action is chosen by the prefix of the command element id, and only the
            ' first matching case runs. An id matching none of the prefixes does nothing. Block
            ' and cell styling take the id itself, while the other edits take the resolved
            ' HtmlElement.
            Select Case True
                Case Document.CommandElementId.StartsWith(StringTable.GetString("", 62061))
                    ApplyBlockStyle(Document.CommandElementId)

                Case Document.CommandElementId.StartsWith(StringTable.GetString("", 60292))
                    ApplyCellStyle(Document.CommandElementId)

                Case Document.CommandElementId.StartsWith(StringTable.GetString("", 58975))
                    EditImageElement(element, False)

                Case Document.CommandElementId.StartsWith(StringTable.GetString("", 58231))
                    EditButtonElement(element)

                Case Document.CommandElementId.StartsWith(StringTable.GetString("", 62050))
                    EditSocialElement(element)
            End Select

        Catch ex As Exception

            ' Any failure in the dispatched edit is logged without rethrowing, so a broken element
            ' never stops command handling.
            AppUtilities.LogError(ex, StringTable.GetString("", 60144), "", False)

        End Try

    End Sub

#End Region

#Region "Block Library"

    ''' <summary>
    ''' Runs when the block combo selection changes. It first refreshes the library previews, then
    ''' scrolls the blocks panel to the chosen category, then returns focus to the browser document.
    ''' </summary>
    Private Sub OnLibraryViewChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlocksComboBox.SelectedIndexChanged

        ' Group 0 with bRefresh True makes HandleWindowRefresh call FilterLibraryPreview(0), but
        ' only when the window is active and not minimized.
        Dim iGroup As Integer = 0
        Dim bRefresh As Boolean = True

        Call HandleWindowRefresh(iGroup, bRefresh)
        Call ScrollToCategory(DirectCast(sender, ComboBox), MelroliaLibraryViewEnum.Blocks)
        Call FocusBrowserDocument()

    End Sub

    ''' <summary>
    ''' fills the block combo with the groups, the categories and the plug-in categories
    ''' </summary>
    ''' <param name="sSelected">the entry to select</param>
    ''' <param name="bSelectGroup">true if the entry to select is a group</param>
    ''' <remarks></remarks>
    Private Sub PopulateLibraryCombo(ByVal sSelected As String, ByVal bSelectGroup As Boolean)

        ' Reads the block rows using a filter and sort order from the string table, so rows reach
        ' the loops below in that sorted order.
        Dim rows As DataRow() = AppUtilities.glb_BlockData.Tables(0).Select(StringTable.GetString("", 61853), StringTable.GetString("", 58106))
        Dim lstGroups As New List(Of String)
        Dim lstBlocks As New List(Of LibraryBlock)
        Dim bIndent As Boolean = False
        ' Older block tables may lack the plug-in column, so its presence is checked once rather
        ' than per row.
        Dim bHasPlugInColumn As Boolean = AppUtilities.glb_BlockData.Tables(0).Columns.Contains(StringTable.GetString("", 57722))

        For Each row As DataRow In rows

            Dim block As New LibraryBlock
            block.Category = CStr(row(StringTable.GetString("", 58856)))

            ' Rows whose value in this column is 1000000 or more are treated as groups and go only
            ' into the group list. Every other row becomes a category entry.
            If row(StringTable.GetString("", 57912)) >= 1000000 Then

                ' Each group name is added once even if many rows share it. Reading any group also
                ' turns on the combo indent.
                If Not lstGroups.Contains(block.Category) Then lstGroups.Add(block.Category)
                bIndent = True

            Else

                If bHasPlugInColumn AndAlso Not row.IsNull(StringTable.GetString("", 57722)) Then
                    ' A null plug-in value leaves ePlugIn at its default. In that case, the CInt
                    ' test below sees zero and treats the row as an ordinary category.
                    block.ePlugIn = CType(CInt(row(StringTable.GetString("", 57722))), msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum)
                End If

                If CInt(block.ePlugIn) <> 0 Then bIndent = True

                ' List.Contains uses LibraryBlock's equality, so repeated rows are skipped only
                ' when that comparison treats them as equal.
                If Not lstBlocks.Contains(block) Then lstBlocks.Add(block)

            End If

        Next

        Dim iSelected As Integer = 0

        With BlocksComboBox

            With .Items

                .Clear()

                ' The fixed first entry always sits at index 0 and is compared with sSelected
                ' whatever bSelectGroup is. When nothing else matches, iSelected stays 0 and this
                ' entry gets selected.
                Dim iIndex As Integer = .Add(New StyleItem(True, StringTable.GetString("", 60669)))
                If StringTable.GetString("", 60669) = sSelected Then iSelected = iIndex

                .Add(New StyleItem(True))

                ' Groups are sorted by name and followed by a separator, but only when at least
                ' one group row was read.
                If lstGroups.Count <> 0 Then

                    lstGroups.Sort()

                    For Each sGroup As String In lstGroups
                        iIndex = .Add(New StyleItem(True, sGroup, False, StringTable.GetString("", 59902)))
                        ' Groups only match sSelected when bSelectGroup is True, and categories
                        ' only when it is False. A group and a category with the same name
                        ' therefore never compete.
                        If bSelectGroup AndAlso sGroup = sSelected Then iSelected = iIndex
                    Next

                    .Add(New StyleItem(True))

                End If

                ' Categories without a plug-in keep the row order from the Select call.
                For Each block As LibraryBlock In lstBlocks
                    If CInt(block.ePlugIn) = 0 Then
                        iIndex = .Add(New StyleItem(block.Category))
                        If Not bSelectGroup AndAlso block.Category = sSelected Then iSelected = iIndex
                    End If
                Next

                Dim bSeparatorAdded As Boolean = False

                ' Plug-in categories come last, after a single separator that is added only when
                ' the first one is met. For example, groups B and A, category X and plug-in
                ' category P give: first entry, separator, A, B, separator, X, separator, P.
                ' Categories with a negative plug-in value appear in neither loop.
                For Each block As LibraryBlock In lstBlocks
                    If CInt(block.ePlugIn) > 0 Then
                        If Not bSeparatorAdded Then
                            .Add(New StyleItem(True))
                            bSeparatorAdded = True
                        End If
                        iIndex = .Add(New StyleItem(block.Category, False, True, String.Empty, block.ePlugIn))
                        If Not bSelectGroup AndAlso block.Category = sSelected Then iSelected = iIndex
                    End If
                Next

            End With

            ' Setting SelectedIndex can raise SelectedIndexChanged, which runs
            ' OnLibraryViewChanged if the index actually changes.
            DirectCast(BlocksComboBox, ComboBox).SelectedIndex = iSelected

            ' The indent of 20 is set only when a group or a plug-in row was read. This method
            ' never sets it back to zero.
            If bIndent Then .ItemIndent = 20

            .RefreshDropDown()

        End With

    End Sub

#End Region


#Region "Window Sizing and Positioning"

    ''' <summary>
    ''' shows the library group again when the window is active and not minimized
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HandleWindowRefresh(ByVal iGroup As Integer, ByVal bRefresh As Boolean)

        Try

            ' Preview filtering is skipped while minimized or before the form has been activated.
            ' A False bRefresh also skips it.
            If WindowState = FormWindowState.Minimized Then Exit Sub
            If m_bActivated = False Then Exit Sub

            If bRefresh Then
                Call FilterLibraryPreview(iGroup)
            End If

        Catch ex As Exception

            AppUtilities.LogError(ex, StringTable.GetString("", 57785), "", False)

        End Try

    End Sub

#End Region


#Region "ContinouosScroll Events"

    ''' <summary>
    ''' MouseWheel Event Handler for the library panels (ContinousScroll)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnLibraryMouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BlocksScrollPanel.MouseWheel, ContentScrollPanel1.MouseWheel, ContentScrollPanel2.MouseWheel, ContentScrollPanel3.MouseWheel, ContentScrollPanel4.MouseWheel

        Try

            ' The target panel is chosen from the control under the cursor, not from the sender.
            ' This way, wheeling over a panel's picture boxes, which are recognised by their name
            ' prefix, still scrolls that panel.
            Dim c As Control = CursorHelper.GetControlUnderCursor(Me.Cursor)
            If c Is Nothing Then Exit Sub

            Dim v As Panel = Nothing

            Select Case True
                Case c Is BlocksScrollPanel OrElse (TypeOf c Is PictureBox AndAlso c.Name.StartsWith(StringTable.GetString("", 60816)))
                    v = BlocksScrollPanel

                Case c Is ContentScrollPanel3 OrElse (TypeOf c Is PictureBox AndAlso c.Name.StartsWith(StringTable.GetString("", 61811)))
                    v = ContentScrollPanel3

                Case c Is ContentScrollPanel2 OrElse (TypeOf c Is PictureBox AndAlso c.Name.StartsWith(StringTable.GetString("", 63679)))
                    v = ContentScrollPanel2

                Case c Is ContentScrollPanel1 OrElse (TypeOf c Is PictureBox AndAlso c.Name.StartsWith(StringTable.GetString("", 58250)))
                    v = ContentScrollPanel1

                Case c Is ContentScrollPanel4 OrElse (TypeOf c Is PictureBox AndAlso c.Name.StartsWith(StringTable.GetString("", 58778)))
                    v = ContentScrollPanel4
            End Select

            ' The cursor may be over a control that belongs to no library panel, in which case
            ' nothing scrolls.
            If v Is Nothing Then Exit Sub

            ' One wheel notch is 120, and the sign is flipped so that wheeling toward the user
            ' scrolls down. For example, Delta -240 gives +2 steps and Delta 120 gives -1. A Delta
            ' of 60 rounds to 0 steps.
            Call ScrollLibraryPanel(CInt(-e.Delta / 120), v)

        Catch ex As Exception

            AppUtilities.LogError(ex, StringTable.GetString("", 59434), "", False)

        End Try

    End Sub


    ''' <summary>
    ''' shows the tooltip of the library item under the mouse or starts dragging the item
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnLibraryMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BlocksScrollPanel.MouseMove, ContentScrollPanel1.MouseMove, ContentScrollPanel2.MouseMove, ContentScrollPanel3.MouseMove, ContentScrollPanel4.MouseMove

        Try

            Dim eView As MelroliaLibraryViewEnum = MelroliaLibraryViewEnum.None
            Dim eOperation As LibraryOperation = LibraryOperation.None
            Dim clrSelection As Color = Color.Empty

            ' Each panel maps to its library view, its drag operation and a selection colour. The
            ' blocks panel uses the document's block colour, and the others use the element
            ' colour.
            Select Case True
                Case sender Is BlocksScrollPanel
                    eView = MelroliaLibraryViewEnum.Blocks
                    eOperation = LibraryOperation.BlockLibrary
                    clrSelection = Color.FromArgb(CInt(Document.BlockSelectionColor))

                Case sender Is ContentScrollPanel3
                    eView = MelroliaLibraryViewEnum.Images
                    eOperation = LibraryOperation.Image
                    clrSelection = Color.FromArgb(CInt(Document.ElementSelectionColor))

                Case sender Is ContentScrollPanel2
                    eView = MelroliaLibraryViewEnum.Buttons
                    eOperation = LibraryOperation.Button
                    clrSelection = Color.FromArgb(CInt(Document.ElementSelectionColor))

                Case sender Is ContentScrollPanel1
                    eView = MelroliaLibraryViewEnum.Texts
                    eOperation = LibraryOperation.Text
                    clrSelection = Color.FromArgb(CInt(Document.ElementSelectionColor))

                Case sender Is ContentScrollPanel4
                    eView = MelroliaLibraryViewEnum.Socials
                    eOperation = LibraryOperation.Social
                    clrSelection = Color.FromArgb(CInt(Document.ElementSelectionColor))
            End Select

            ' The colour stored in the document may carry any alpha, so it is forced fully opaque
            ' here.
            clrSelection = Color.FromArgb(255, clrSelection)

            If eView = MelroliaLibraryViewEnum.None Then Exit Sub
            ' Hovering or dragging over a panel with no visible preview items does nothing.
            If Not m_atContinouosScrollPreviewData(eView).HasVisibleData Then Exit Sub

            ' With no button held, the handler only updates the cursor and the tooltip.
            If e.Button = MouseButtons.None Then

                Dim cur As Cursor = Cursors.Default
                Dim tipData As LibraryTooltipData = Nothing

                For Each item As PreviewItem In m_atContinouosScrollPreviewData(eView).VisibleData

                    ' Anywhere on a preview shows the hand cursor. Tooltip data is filled in only
                    ' when the point is also inside that item's info icon, and the first matching
                    ' item ends the search.
                    If item.PreviewBounds.Contains(e.Location) Then

                        cur = CursorHelper.GetHandCursor(Me.Cursor)

                        If item.InfoIconArea.Contains(e.Location) Then

                            tipData.Category = item.Category
                            tipData.Description = item.Description
                            tipData.Id = item.Id
                            tipData.TooltipFile = item.TooltipFile
                            tipData.HasData = True
                            tipData.LibraryType = eView
                            tipData.SelectionColor = clrSelection
                            tipData.Owner = Me

                            If item.IsImageGallery Then tipData.ToolTipType = LibraryTooltipType.ImageGallery

                            Exit For

                        End If

                    End If

                Next

                Dim pan As Panel = TryCast(sender, Panel)
                If pan Is Nothing Then Exit Sub

                pan.Cursor = cur

                ' The Tag holds the tooltip data last shown. SetToolTip is called only when the
                ' hovered Id differs from it, so moving within the same icon keeps the current
                ' tip.
                If tipData.HasData Then

                    If TypeOf pan.Tag Is LibraryTooltipData Then
                        If CType(pan.Tag, LibraryTooltipData).Id <> tipData.Id Then
                            pan.Tag = tipData
                            MainToolTip.SetToolTip(pan, tipData.Description)
                        End If
                    Else
                        pan.Tag = tipData
                        MainToolTip.SetToolTip(pan, tipData.Description)
                    End If

                Else

                    ' Leaving every info icon clears both the Tag and the tooltip text.
                    pan.Tag = Nothing
                    MainToolTip.SetToolTip(pan, String.Empty)

                End If

            ElseIf e.Button = MouseButtons.Left AndAlso m_iLibraryDragInit <> 0 AndAlso Not m_bEscapePressed AndAlso m_eLibraryOperation = LibraryOperation.None Then

                If Not m_atContinouosScrollPreviewData(eView).HasVisibleData Then Exit Sub

                Dim img As Image = Nothing
                Dim ptItem As Point = Point.Empty
                Dim bImageGallery As Boolean = False

                For Each item As PreviewItem In m_atContinouosScrollPreviewData(eView).VisibleData

                    If item.Id = m_iLibraryDragInit Then

                        Dim bmp As Bitmap = Nothing

                        ' Gallery items load their image through AppUtilities, while other items
                        ' load their preview file from disk. If neither yields a bitmap, the drag
                        ' starts without an image.
                        If item.IsImageGallery Then
                            bmp = DirectCast(AppUtilities.LoadLibraryImage(item.Id), Bitmap)
                        ElseIf File.Exists(item.PreviewFile) AndAlso File.Exists(item.PreviewFile) Then
                            bmp = DirectCast(Image.FromFile(item.PreviewFile), Bitmap)
                        End If

                        If bmp IsNot Nothing Then

                            ' The drag image is the size of the whole preview cell, not of the
                            ' picture inside it.
                            img = New Bitmap(item.PreviewBounds.Width, item.PreviewBounds.Height)

                            Using g As Graphics = Graphics.FromImage(img)

                                Dim rcPreview As Rectangle = item.PreviewBounds
                                Dim rcImage As Rectangle = item.ImageBounds

                                ' Moves the image rectangle into cell-local coordinates. For
                                ' example, a preview at (10,200) sized 100x80 with an image at
                                ' (20,210) sized 80x60 gives rcImage (10,10,80,60) inside
                                ' rcPreview (0,0,100,80).
                                rcImage.Offset(-rcPreview.Left, -rcPreview.Top)
                                rcPreview.Location = Point.Empty

                                If Not rcImage.Equals(rcPreview) Then
                                    ' When the picture does not fill the cell, the margin is
                                    ' painted with the bitmap's top-left pixel colour so the
                                    ' border blends with the image.
                                    Dim clrBack As Color = bmp.GetPixel(0, 0)
                                    Using br As New SolidBrush(clrBack)
                                        g.FillRectangle(br, rcPreview)
                                    End Using
                                End If

                                g.DrawImage(bmp, rcImage, New Rectangle(Point.Empty, bmp.Size), GraphicsUnit.Pixel)

                            End Using

                            ' The source bitmap is disposed once it has been copied into the drag
                            ' image.
                            AppUtilities.SafeDispose(bmp)

                        End If

                        ptItem = item.PreviewBounds.Location
                        bImageGallery = item.IsImageGallery

                        Exit For

                    End If

                Next

                ' ptDrag is the cursor position relative to the item's top-left corner. If no
                ' visible item has the recorded id, ptItem stays empty and the raw mouse position
                ' is used.
                Dim ptDrag As Point = e.Location
                ptDrag.Offset(-ptItem.X, -ptItem.Y)

                Call BeginBlockDrag(m_iLibraryDragInit, img, ptDrag, eOperation, bImageGallery, Nothing)

            End If

        Catch ex As Exception

            AppUtilities.LogError(ex, StringTable.GetString("", 59690), "", False)

        End Try

    End Sub


    ''' <summary>
    ''' Clears the scrolling flag and repaints the table layout panel two levels above the library
    ''' panel. The panel is found from the sender directly, or from a picture box's parent.
    ''' </summary>
    Private Sub ResetLibraryScrolling(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Try

            Me.m_bLibraryScrollingTo = False

            Dim pan As Panel = Nothing

            If TypeOf sender Is Panel Then
                pan = DirectCast(sender, Panel)
            ElseIf TypeOf sender Is PictureBox Then
                Dim pic As PictureBox = TryCast(sender, PictureBox)
                If pic Is Nothing Then Exit Sub
                pan = DirectCast(pic.Parent, Panel)
            End If

            If pan Is Nothing Then Exit Sub

            ' This DirectCast assumes the panel's grandparent is a TableLayoutPanel. Any other
            ' layout throws, and the exception is logged below.
            Dim tlp As TableLayoutPanel = DirectCast(pan.Parent.Parent, TableLayoutPanel)
            If tlp Is Nothing Then Exit Sub

            tlp.Refresh()

        Catch ex As Exception

            AppUtilities.LogError(ex, StringTable.GetString("", 59043), "", False)

        End Try

    End Sub

#End Region


#Region "Scroll Buttons"

    ''' <summary>
    ''' Each up arrow scrolls its own panel by one step. The four content arrows pair with the
    ''' content panel of the same number.
    ''' </summary>
    Private Sub OnScrollUpClick(ByVal sender As Object, ByVal e As EventArgs) Handles BlocksUpArrow.Click, ContentUpArrow1.Click, ContentUpArrow2.Click, ContentUpArrow3.Click, ContentUpArrow4.Click

        Try

            Dim pan As Panel = Nothing

            Select Case True
                Case sender Is BlocksUpArrow
                    pan = BlocksScrollPanel

                Case sender Is ContentUpArrow3
                    pan = ContentScrollPanel3

                Case sender Is ContentUpArrow2
                    pan = ContentScrollPanel2

                Case sender Is ContentUpArrow1
                    pan = ContentScrollPanel1

                Case sender Is ContentUpArrow4
                    pan = ContentScrollPanel4
            End Select

            If pan Is Nothing Then Exit Sub

            Call ScrollLibraryPanel(-1, pan)

        Catch ex As Exception

            AppUtilities.LogError(ex, StringTable.GetString("", 59080), "", False)

        End Try

    End Sub

    ''' <summary>
    ''' Each down arrow scrolls its own panel by one step, pairing with the panel of the same
    ''' number.
    ''' </summary>
    Private Sub OnScrollDownClick(ByVal sender As Object, ByVal e As EventArgs) Handles BlocksDownArrow.Click, ContentDownArrow1.Click, ContentDownArrow2.Click, ContentDownArrow3.Click, ContentDownArrow4.Click

        Try

            Dim pan As Panel = Nothing

            Select Case True
                Case sender Is BlocksDownArrow
                    pan = BlocksScrollPanel

                Case sender Is ContentDownArrow3
                    pan = ContentScrollPanel3

                Case sender Is ContentDownArrow2
                    pan = ContentScrollPanel2

                Case sender Is ContentDownArrow1
                    pan = ContentScrollPanel1

                Case sender Is ContentDownArrow4
                    pan = ContentScrollPanel4
            End Select

            If pan Is Nothing Then Exit Sub

            Call ScrollLibraryPanel(1, pan)

        Catch ex As Exception

            AppUtilities.LogError(ex, StringTable.GetString("", 60284), "", False)

        End Try

    End Sub

    ''' <summary>
    ''' scrolls a library panel up (negative) or down (positive) by a number of steps
    ''' </summary>
    ''' <param name="iDelta"></param>
    ''' <param name="pan"></param>
    ''' <remarks></remarks>
    Private Sub ScrollLibraryPanel(ByVal iDelta As Integer, ByVal pan As Panel)

        Try

            ' Scrolling up at the top and scrolling down once the visible area reaches the
            ' scrollable height are ignored. Neither case changes the position or repaints.
            Dim iCurrent As Integer = pan.VerticalScroll.Value

            If iCurrent = 0 Then
                If iDelta < 0 Then Exit Sub
            End If

            If iCurrent + pan.ClientRectangle.Height >= pan.AutoScrollMinSize.Height Then
                If iDelta > 0 Then Exit Sub
            End If

            ' Each step is 64 DPI-scaled pixels, so iDelta -2 moves up by twice that amount.
            Dim iMove As Integer = CInt(AppUtilities.ScaleDpi(64.0F) * iDelta)
            Dim iNew As Integer = iCurrent + iMove

            ' The new position is clamped between the scroll minimum and the AutoScrollMinSize
            ' height. For example, if ScaleDpi returns 64, a current value of 30 with iDelta -1
            ' gives -34, which is clamped to the minimum.
            If iNew > pan.AutoScrollMinSize.Height Then iNew = pan.AutoScrollMinSize.Height
            If iNew < pan.VerticalScroll.Minimum Then iNew = pan.VerticalScroll.Minimum

            ' The host is the panel's grandparent and must be a FocusScrollTableLayoutPanel. It is
            ' repainted after the panel has been laid out at its new position.
            Dim host As FocusScrollTableLayoutPanel = DirectCast(pan.Parent.Parent, FocusScrollTableLayoutPanel)

            m_bLibraryScrollingTo = False
            pan.VerticalScroll.Value = iNew
            pan.PerformLayout()
            host.Refresh()

        Catch ex As Exception

            AppUtilities.LogError(ex, StringTable.GetString("", 62186), "", False)

        End Try

    End Sub

#End Region

End Class
