Option Explicit On
Imports System.Runtime.InteropServices


Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Implements IEditorHost
    Implements IDocumentHost
    ''' <summary>
    ''' Acts as a gate for the activation and timer handlers; while it is False, neither one
    ''' schedules or runs the scroll refresh.
    ''' </summary>
    Private m_bActivated As Boolean
    ''' <summary>
    ''' Holds the most recent state other than Minimized, which is written on every size change.
    ''' </summary>
    Private m_eRestoreWinState As FormWindowState

    Private Sub CloseDocument()
        Try
            If Document IsNot Nothing Then
                Document.Close()
            End If
            ' The selector kind is reset to None even when there is no document to close.
            LibrariesElements.SelectorKind = StyleLibraryControl.ElementKind.None
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 61192), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns without doing anything when there is no document or it has no elements.
    ''' </summary>
    Private Sub ApplyEditTarget(ByVal focusEditor As Boolean)
        Try
            If Document Is Nothing Then
                Return
            End If
            If Document.Elements Is Nothing Then
                Return
            End If
            If Document.Elements.Count = 0 Then
                Return
            End If
            ' A pending tab selection takes priority. If an element with that id exists, it is
            ' selected, the pending id is cleared and no editor is opened. If no such element
            ' exists, the id stays pending and the prefix dispatch below runs.
            If m_sNextTabSelection <> String.Empty Then
                Dim nextElement As HtmlElement = MainBrowser.Document.GetElementById(m_sNextTabSelection)
                If nextElement IsNot Nothing Then
                    Document.SelectElement(nextElement, True, False)
                    m_sNextTabSelection = String.Empty
                    Return
                End If
            End If
            ' The first prefix that matches the selected id picks the editor kind, so the order of
            ' the cases matters. Ids with no known prefix are edited as a block.
            Select Case True
                Case Document.SelectedElementId.StartsWith(StringTable.GetString("", 62061))
                    Document.EditElement(StyleModel.ElementKind.Block, focusEditor)
                Case Document.SelectedElementId.StartsWith(StringTable.GetString("", 60292))
                    Document.EditElement(StyleModel.ElementKind.Cell, focusEditor)
                Case Document.SelectedElementId.StartsWith(StringTable.GetString("", 58975))
                    Document.EditElement(StyleModel.ElementKind.Image, focusEditor)
                Case Document.SelectedElementId.StartsWith(StringTable.GetString("", 58231))
                    Document.EditElement(StyleModel.ElementKind.Button, focusEditor)
                Case Document.SelectedElementId.StartsWith(StringTable.GetString("", 62476))
                    Document.EditElement(StyleModel.ElementKind.Social, focusEditor)
                Case Else
                    Document.EditElement(StyleModel.ElementKind.Block, focusEditor)
            End Select
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60393), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' An empty title is replaced by a formatted default. The caption is the title, a separator and
    ''' the application title, while m_sLastFileTitle keeps only the title part.
    ''' </summary>
    Private Sub SetWindowTitle(ByVal title As String)
        If title = String.Empty Then
            title = StringFormatter.Format(StringTable.GetString("", 62297))
        End If
        Me.Text = title & StringTable.GetString("", 59433) & My.Application.Info.Title
        m_sLastFileTitle = title
    End Sub

    Private Sub DrawTooltip(ByVal sender As Object, ByVal e As DrawToolTipEventArgs) Handles MainToolTip.Draw
        Dim tooltipData As LibraryTooltipData
        tooltipData = Nothing
        Try
            ' The tooltip data comes from the Tag of one of the five library scroll panels. For a
            ' menu item, it is read instead through a late-bound property read with CallByName.
            Dim control As Object = e.AssociatedControl
            If control Is Nothing Then
                Return
            End If
            Dim panel As Panel = Nothing
            Select Case True
                Case (control Is BlocksScrollPanel)
                    panel = BlocksScrollPanel
                Case (control Is ContentScrollPanel1)
                    panel = ContentScrollPanel1
                Case (control Is ContentScrollPanel3)
                    panel = ContentScrollPanel3
                Case (control Is ContentScrollPanel2)
                    panel = ContentScrollPanel2
                Case (control Is ContentScrollPanel4)
                    panel = ContentScrollPanel4
            End Select
            If panel IsNot Nothing AndAlso TypeOf panel.Tag Is LibraryTooltipData Then
                tooltipData = CType(panel.Tag, LibraryTooltipData)
            ElseIf TypeOf control Is ToolStripMenuItem AndAlso TypeOf CallByName(control, StringTable.GetString("", 63447), CallType.Get) Is LibraryTooltipData Then
                tooltipData = CType(CallByName(control, StringTable.GetString("", 63447), CallType.Get), LibraryTooltipData)
            End If
            ' With no library data, the default tooltip drawing is used.
            If tooltipData.HasData Then
                AppUtilities.DrawLibraryTooltip(sender, e, tooltipData)
            Else
                AppUtilities.DrawDefaultTooltip(e, Me.Font, Nothing)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 61256), "", False)
        Finally
            ' The image of the resolved data is disposed once drawing ends, including when drawing
            ' failed.
            If tooltipData.HasData Then
                AppUtilities.SafeDispose(tooltipData.TooltipImage)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each item split from text gets a formatted prefix, its 1-based number, the normalized and
    ''' trimmed text, and a terminator. With three items, they are numbered 1, 2 and 3 in input
    ''' order.
    ''' </summary>
    Private Function FormatListItems(ByVal text As String) As String
        Dim result As String = String.Empty
        Dim items As String() = Split(text, StringTable.GetString("", 57729))
        For index As Integer = 0 To items.Length - 1
            result = result & StringFormatter.Format(StringTable.GetString("", 61190)) & StringTable.GetString("", 62573) & CStr(index + 1) & StringTable.GetString("", 59202) & StringFormatter.Normalize(StringFormatter.Format(items(index).Trim())) & StringTable.GetString("", 62646)
        Next
        ' The last two characters of the built string are dropped and the result is trimmed.
        result = result.Substring(0, result.Length - 2).Trim()
        Dim marker As String = StringFormatter.Format(StringTable.GetString("", 59606))
        ' Each of the three markers, where found, is removed from its place and one cleaned copy
        ' is appended after a terminator. Present markers therefore end up at the end in this
        ' fixed order, each with two substrings removed.
        If result.IndexOf(marker) >= 0 Then
            result = result.Replace(marker, String.Empty).Trim() & StringTable.GetString("", 62646)
            result &= marker.Replace(StringTable.GetString("", 58227), String.Empty).Replace(StringTable.GetString("", 62872), String.Empty)
        End If
        marker = StringFormatter.Format(StringTable.GetString("", 59549))
        If result.IndexOf(marker) >= 0 Then
            result = result.Replace(marker, String.Empty).Trim() & StringTable.GetString("", 62646)
            result &= marker.Replace(StringTable.GetString("", 58227), String.Empty).Replace(StringTable.GetString("", 62872), String.Empty)
        End If
        marker = StringFormatter.Format(StringTable.GetString("", 57634))
        If result.IndexOf(marker) >= 0 Then
            result = result.Replace(marker, String.Empty).Trim() & StringTable.GetString("", 62646)
            result &= marker.Replace(StringTable.GetString("", 58227), String.Empty).Replace(StringTable.GetString("", 62872), String.Empty)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Cancelling here suppresses the tooltip entirely while there is no document, while a drag is
    ''' in progress or while text is being edited.
    ''' </summary>
    Private Sub ShowPopup(ByVal sender As Object, ByVal e As PopupEventArgs) Handles MainToolTip.Popup
        Dim tooltipData As LibraryTooltipData
        tooltipData = Nothing
        Try
            If Document Is Nothing Then
                e.Cancel = True
                Return
            End If
            If Document.IsDragging OrElse Document.IsTextEditing() Then
                e.Cancel = True
                Return
            End If
            Dim control As Object = e.AssociatedControl
            ' A tooltip with no associated control is not cancelled and falls through to the
            ' default popup behaviour.
            If control Is Nothing Then
                Return
            End If
            Dim panel As Panel = Nothing
            Select Case True
                Case (control Is BlocksScrollPanel)
                    panel = BlocksScrollPanel
                Case (control Is ContentScrollPanel1)
                    panel = ContentScrollPanel1
                Case (control Is ContentScrollPanel3)
                    panel = ContentScrollPanel3
                Case (control Is ContentScrollPanel2)
                    panel = ContentScrollPanel2
                Case (control Is ContentScrollPanel4)
                    panel = ContentScrollPanel4
            End Select
            ' The data is resolved the same way as in DrawTooltip, so the size chosen at popup
            ' time matches what is drawn. This handler does not dispose the image.
            If panel IsNot Nothing AndAlso TypeOf panel.Tag Is LibraryTooltipData Then
                tooltipData = CType(panel.Tag, LibraryTooltipData)
            ElseIf TypeOf control Is ToolStripMenuItem AndAlso TypeOf CallByName(control, StringTable.GetString("", 63447), CallType.Get) Is LibraryTooltipData Then
                tooltipData = CType(CallByName(control, StringTable.GetString("", 63447), CallType.Get), LibraryTooltipData)
            End If
            If tooltipData.HasData Then
                AppUtilities.ShowLibraryTooltip(sender, e, tooltipData)
            Else
                AppUtilities.ShowDefaultTooltip(CType(sender, ToolTip), e, Me.Font, False)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 58998), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both Activated and Deactivate. Stopping and then starting the timer restarts its
    ''' interval, so a quick run of focus changes produces a single tick.
    ''' </summary>
    Private Sub OnActivatedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated, Me.Deactivate
        If m_bActivated Then
            ResizeEndTimer.Stop()
            ResizeEndTimer.Start()
            UpdateMapOverlay(False)
        End If
    End Sub

    Private Sub OnScrollTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles ResizeEndTimer.Tick
        ' The timer is disabled on its first tick, so each restart yields at most one refresh.
        ResizeEndTimer.Enabled = False
        If m_bActivated Then
            RefreshScrollState()
        End If
    End Sub

    Private Sub RefreshScrollState()
        Me.m_bLibraryScrollingTo = False
        ' UpdateMapLayout reports whether the layout changed. A changed layout forces all five
        ' library areas to refresh.
        Dim updated As Boolean = UpdateMapLayout(False)
        ' Preview slots 1 to 5 pair with the blocks, text, image, button and social areas in the
        ' order they appear here. A slot without library data is refreshed even when the layout
        ' did not change.
        HandleWindowRefresh(0, Not m_atContinouosScrollPreviewData(1).HasLibraryData OrElse updated)
        RefreshOnDataChange(AppUtilities.glb_TextData, 0, Not m_atContinouosScrollPreviewData(2).HasLibraryData OrElse updated)
        RefreshOnDataChange(AppUtilities.glb_ImageData, 0, Not m_atContinouosScrollPreviewData(3).HasLibraryData OrElse updated)
        RefreshOnDataChange(AppUtilities.glb_ButtonData, 0, Not m_atContinouosScrollPreviewData(4).HasLibraryData OrElse updated)
        RefreshOnDataChange(AppUtilities.glb_SocialData, 0, Not m_atContinouosScrollPreviewData(5).HasLibraryData OrElse updated)
        PositionStylePanel()
        ' The library headers are shown and the cursor restored only after a layout change.
        If updated Then
            BlocksLibraryHeader.Visible = True
            TextLibraryHeader.Visible = True
            ImageLibraryHeader.Visible = True
            ButtonLibraryHeader.Visible = True
            SocialLibraryHeader.Visible = True
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub ResizeOverflowMenu(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        Try
            ' The window state is recorded before any layout checks, so it stays current even when
            ' the text toolbar is not hosted.
            If WindowState <> FormWindowState.Minimized Then
                Me.m_eRestoreWinState = WindowState
            End If
            ' The font list is sized only while TextPanel is the toolbar placed in
            ' TemplatePanelHost.
            If TextPanel.Parent IsNot TemplatePanelHost Then
                Return
            End If
            Dim panelRect As Rectangle = TextPanel.ClientRectangle
            ' The width left for the font list is the panel width minus a scaled 46, the overflow
            ' button and every other item with its margins, then clamped to 100 through 320. For
            ' example, with a client width of 900, a scaled 46 of 46, an overflow button of 20 and
            ' 600 for the other items, the result is 234.
            Dim availableWidth As Integer = panelRect.Width - DpiScaler.Scale(46)
            availableWidth = availableWidth - (TextPanel.OverflowButton.Width + TextPanel.OverflowButton.Margin.Left + TextPanel.OverflowButton.Margin.Right)
            For Each item As ToolStripItem In TextPanel.Items
                ' The font list host is skipped because its own width is the value being computed.
                If item IsNot m_oHostFontList Then
                    availableWidth = availableWidth - (item.Width + item.Margin.Left + item.Margin.Right)
                End If
            Next
            If availableWidth < 100 Then
                availableWidth = 100
            End If
            If availableWidth > 320 Then
                availableWidth = 320
            End If
            icbFontFamily.Width = availableWidth
            m_oHostFontList.Width = availableWidth
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 63326), "", False)
        End Try
    End Sub

    Private Sub HandleResize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        UpdatePreheader(True)
    End Sub

    ''' <summary>
    ''' skipIfUnchanged lets a resize leave the toolbars in place when the selected element kind has
    ''' not changed.
    ''' </summary>
    Private Sub UpdatePreheader(ByVal skipIfUnchanged As Boolean)
        Try
            If Not m_bLoaded Then
                Return
            End If
            If Document Is Nothing Then
                Return
            End If
            Dim kind As StyleLibraryControl.ElementKind = StyleLibraryControl.ElementKind.None
            Dim topPadding, labelMargin, panelPadding As Integer
            Dim toolbar As CustomToolStrip
            ' The selected id's prefix decides the kind first. When no prefix matches, the DOM is
            ' searched from the active element instead.
            Select Case True
                Case Document.SelectedElementId.StartsWith(StringTable.GetString("", 58975))
                    kind = StyleLibraryControl.ElementKind.Image
                Case Document.SelectedElementId.StartsWith(StringTable.GetString("", 58231))
                    kind = StyleLibraryControl.ElementKind.Button
                Case Document.SelectedElementId.StartsWith(StringTable.GetString("", 62476))
                    kind = StyleLibraryControl.ElementKind.Social
                Case Document.SelectedElementId.StartsWith(StringTable.GetString("", 60292))
                    kind = StyleLibraryControl.ElementKind.Cell
                Case Document.SelectedElementId.StartsWith(StringTable.GetString("", 62052))
                    kind = StyleLibraryControl.ElementKind.Block
                Case Else
                    If MainBrowser.Document Is Nothing Then
                        Return
                    End If
                    Dim element As HtmlElement = MainBrowser.Document.ActiveElement
                    ' An active element with no id and a particular tag name is replaced by the
                    ' document's selected element before the walk starts.
                    If Document IsNot Nothing AndAlso element IsNot Nothing AndAlso element.Id Is Nothing AndAlso element.TagName.ToUpper() = StringTable.GetString("", 61124) Then
                        Dim selectedElement As HtmlElement = Document.GetSelectedElement()
                        If selectedElement IsNot Nothing Then
                            element = selectedElement
                        End If
                    End If
                    ' The walk goes up through the parents. It stops with the kind unchanged at
                    ' the first element whose id is one of the listed keys or prefixes. It stops
                    ' with Text when an element carries the matching attribute value and the DOM
                    ' selection is an IHTMLSelectionObject2. Reaching the root leaves the kind as
                    ' None.
                    Do While element IsNot Nothing
                        If element.Id IsNot Nothing Then
                            Dim elementKey As String = ElementHelper.GetElementId(element)
                            If elementKey = StringTable.GetString("", 62138) OrElse elementKey = StringTable.GetString("", 61074) OrElse elementKey = StringTable.GetString("", 60820) OrElse elementKey = StringTable.GetString("", 59004) OrElse elementKey = StringTable.GetString("", 63602) OrElse elementKey = StringTable.GetString("", 59135) OrElse elementKey = StringTable.GetString("", 60187) OrElse elementKey = StringTable.GetString("", 63448) OrElse elementKey = StringTable.GetString("", 59963) OrElse elementKey.StartsWith(StringTable.GetString("", 62061)) OrElse elementKey.StartsWith(StringTable.GetString("", 61259)) OrElse elementKey.StartsWith(StringTable.GetString("", 60292)) OrElse elementKey.StartsWith(StringTable.GetString("", 62572)) Then
                                Exit Do
                            End If
                        End If
                        If StringFormatter.Normalize(String.Empty & element.GetAttribute(StringTable.GetString("", 60684))) = StringTable.GetString("", 62509) Then
                            Dim domDocument As mshtml.IHTMLDocument2 = CType(MainBrowser.Document.DomDocument, mshtml.IHTMLDocument2)
                            If domDocument IsNot Nothing AndAlso domDocument.selection IsNot Nothing AndAlso TypeOf domDocument.selection Is mshtml.IHTMLSelectionObject2 Then
                                kind = StyleLibraryControl.ElementKind.Text
                                Exit Do
                            End If
                        End If
                        element = element.Parent
                    Loop
            End Select
            ' ToolbarTimer.Tag keeps the kind from the last layout. When the kind is the same and
            ' skipping is allowed, only the block buttons are refreshed.
            If kind = Val(ToolbarTimer.Tag) Then
                If skipIfUnchanged Then
                    UpdateBlockStyleVisibility()
                    Return
                End If
            End If
            ' Every toolbar is hidden and moved back to the form first, so that TemplatePanelHost
            ' ends up holding at most the one chosen below.
            TextPanel.Visible = False
            TextPanel.Parent = Me
            ToolPanel1.Visible = False
            ToolPanel1.Parent = Me
            ToolPanel2.Visible = False
            ToolPanel2.Parent = Me
            ToolPanel3.Visible = False
            ToolPanel3.Parent = Me
            ToolPanel4.Visible = False
            ToolPanel4.Parent = Me
            BlockPanel.Visible = False
            BlockPanel.Parent = Me
            topPadding = DpiScaler.Scale(21)
            labelMargin = DpiScaler.Scale(22)
            panelPadding = 0
            ' With the preheader hidden, the toolbar gets the full top padding in its place.
            ' Otherwise the preheader takes cell (0, 0) and the toolbar gets a small padding.
            If m_ePreheaderView = PreheaderView.Hidden Then
                PreheaderPanel.Visible = False
                PreheaderPanel.Parent = Me
                panelPadding = topPadding
            Else
                PreheaderPanel.Parent = TemplatePanelHost
                PreheaderLabel.Margin = New Padding(3, labelMargin, 0, DpiScaler.Scale(1))
                TemplatePanelHost.SetCellPosition(PreheaderPanel, New TableLayoutPanelCellPosition(0, 0))
                PreheaderPanel.Visible = True
                PreheaderPanel.Padding = New Padding(0, DpiScaler.Scale(17), 0, 0)
                panelPadding = DpiScaler.Scale(4)
            End If
            toolbar = Nothing
            Select Case kind
                Case StyleLibraryControl.ElementKind.Text
                    toolbar = TextPanel
                    toolbar.Margin = New Padding(DpiScaler.Scale(3), 0, 0, 0)
                Case StyleLibraryControl.ElementKind.Image
                    toolbar = ToolPanel1
                Case StyleLibraryControl.ElementKind.Button
                    toolbar = ToolPanel2
                Case StyleLibraryControl.ElementKind.Social
                    toolbar = ToolPanel3
                Case StyleLibraryControl.ElementKind.Cell
                    toolbar = ToolPanel4
                Case StyleLibraryControl.ElementKind.Block
                    toolbar = BlockPanel
                    UpdateBlockStyleVisibility()
            End Select
            ' When no toolbar applies, the preheader is shown in cell (0, 0) even if its view is
            ' set to hidden, so the host row is never left empty.
            If toolbar Is Nothing Then
                If m_ePreheaderView = PreheaderView.Hidden Then
                    PreheaderPanel.Parent = TemplatePanelHost
                    PreheaderLabel.Margin = New Padding(3, labelMargin, 0, DpiScaler.Scale(1))
                    TemplatePanelHost.SetCellPosition(PreheaderPanel, New TableLayoutPanelCellPosition(0, 0))
                    PreheaderPanel.Padding = New Padding(0, DpiScaler.Scale(17), 0, 0)
                    PreheaderPanel.Visible = True
                End If
            Else
                toolbar.Parent = TemplatePanelHost
                toolbar.Padding = New Padding(0, panelPadding, 0, 0)
                If m_ePreheaderView = PreheaderView.Hidden Then
                    ' The toolbar moves up to row 0 only when the preheader is hidden; otherwise
                    ' it sits in row 3.
                    TemplatePanelHost.SetCellPosition(toolbar, New TableLayoutPanelCellPosition(0, 0))
                Else
                    TemplatePanelHost.SetCellPosition(toolbar, New TableLayoutPanelCellPosition(0, 3))
                End If
                toolbar.Dock = DockStyle.Fill
                toolbar.Visible = True
                If toolbar Is TextPanel Then
                    icbFontFamily.Refresh()
                End If
            End If
            tspUndo.Padding = New Padding(0, topPadding, 0, 0)
            ' The kind is stored only after a layout completes, so a failed layout is attempted
            ' again on the next call.
            ToolbarTimer.Tag = kind
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59694), "", False)
            ' On failure, every toolbar is hidden so that no half-placed toolbar stays on screen.
            TextPanel.Visible = False
            ToolPanel1.Visible = False
            ToolPanel2.Visible = False
            ToolPanel3.Visible = False
            ToolPanel4.Visible = False
            BlockPanel.Visible = False
        End Try
    End Sub

    Private Sub UpdateBlockStyleVisibility()
        Dim selectedId As String = Document.SelectedElementId
        ' Only ids with the block prefix that resolve to a block change visibility; for any other
        ' selection, the items keep their current state.
        If selectedId.StartsWith(StringTable.GetString("", 62052)) Then
            Dim block As HtmlBlock = Document.GetBlock(selectedId)
            If block IsNot Nothing Then
                ' A locked block hides all seven style items, including the separators.
                If block.IsLocked Then
                    tsbBlockStyle.Visible = False
                    tsbBlockAdvanced.Visible = False
                    tssBlockSeparator1.Visible = False
                    tsbBlockBackground.Visible = False
                    tsbBlockBorder.Visible = False
                    tssBlockSeparator2.Visible = False
                    tssBlockStyle.Visible = False
                    Return
                End If
                tsbBlockStyle.Visible = True
                ' The advanced button appears only in advanced mode; the other items are always
                ' shown for an unlocked block.
                tsbBlockAdvanced.Visible = AppUtilities.AdvancedMode
                tssBlockSeparator1.Visible = True
                tsbBlockBackground.Visible = True
                tsbBlockBorder.Visible = True
                tssBlockSeparator2.Visible = True
                tssBlockStyle.Visible = True
            End If
        End If
    End Sub

End Class
