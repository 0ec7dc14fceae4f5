' Builds and handles the right-click menu for the HTML page shown in MainBrowser.
' ShowHtmlContextMenu chooses a builder from the clicked element or from the id prefix of the
' selected element. The builder fills PageContextMenu through the AddMenuItem, AddSubMenuItem and
' AddMenuSeparator helpers, and the menu is then shown at the click point. Items added by
' AddMenuItem carry an integer Tag. OnContextMenuItemClick switches on that Tag and acts on the
' element kept in m_oContextMenuElm, which a builder must set before the menu appears.
Imports System.Windows.Forms
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports GarroVo.libolutils.clsMapiItem
Imports msplugin.clsMsPlugin
Imports HiQPdf
Imports msplugin.clsMsApp
Imports msplugin.clsMsMail
Imports msplugin.clsMsWordDocument
Imports Microsoft.Office.Interop
Imports libolutils.git_olutils
Imports libolutils.git_olutils.TrackedRE
Imports System.Management
Imports System.Security.Permissions
Imports Microsoft.Office.Interop.Word

Partial Friend Class MelroliaExportForm
    Inherits Form

    'Creates context menus.
    Private Sub ShowHtmlContextMenu(ByVal menuLocation As System.Drawing.Point, ByVal element As System.Windows.Forms.HtmlElement)
        ' The wait cursor set here is restored in Finally on every path, including the early
        ' Return in Case Else and the Catch.
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Clearing the stored element makes OnContextMenuItemClick ignore clicks unless the
            ' chosen builder stores a new element, as BuildElementMenu does.
            m_oContextMenuElm = Nothing
            ' A clicked element whose id matches one of three looked-up ids, or whose lowercased
            ' tag name matches a looked-up name, gets the main menu whatever is selected.
            If element.Id = StringTable.htk("", 59456) OrElse element.Id = StringTable.htk("", 61074) OrElse element.Id = StringTable.htk("", 59963) OrElse element.TagName.ToLower = StringTable.htk("", 62493) Then
                BuildMainMenu()
            Else
                'Determine if an object is selected.
                Dim oSelectedObjElm As HtmlElement = Nothing
                ' The selection is used only when something is selected and it has a non-empty id.
                ' Otherwise oSelectedObjElm stays Nothing and only the cell-text case can match.
                If Document.SelectionCount <> 0 AndAlso Document.SelectedElementId <> String.Empty Then
                    oSelectedObjElm = MainBrowser.Document.All(Document.SelectedElementId)
                End If
                'Create context menue.
                Select Case True
                    Case (oSelectedObjElm IsNot Nothing AndAlso ElementHelper.GetElementId(oSelectedObjElm).StartsWith(StringTable.htk("", 62052)))
                        BuildElementMenu(oSelectedObjElm)
                    Case (oSelectedObjElm IsNot Nothing AndAlso ElementHelper.GetElementId(oSelectedObjElm).StartsWith(StringTable.htk("", 60292)))
                        BuildElementMenu2(oSelectedObjElm)
                    Case (oSelectedObjElm IsNot Nothing AndAlso (ElementHelper.GetElementId(oSelectedObjElm).StartsWith(StringTable.htk("", 58975)) OrElse ElementHelper.GetElementId(oSelectedObjElm).StartsWith(StringTable.htk("", 60861)) OrElse ElementHelper.GetElementId(oSelectedObjElm).StartsWith(StringTable.htk("", 58575))))
                        BuildObjectMenu(oSelectedObjElm)
                    Case (oSelectedObjElm IsNot Nothing AndAlso (ElementHelper.GetElementId(oSelectedObjElm).StartsWith(StringTable.htk("", 58231)) OrElse ElementHelper.GetElementId(oSelectedObjElm).StartsWith(StringTable.htk("", 61956))))
                        BuildMainContextMenu(oSelectedObjElm)
                    Case (oSelectedObjElm IsNot Nothing AndAlso (ElementHelper.GetElementId(oSelectedObjElm).StartsWith(StringTable.htk("", 62476)) OrElse ElementHelper.GetElementId(oSelectedObjElm).StartsWith(StringTable.htk("", 59811)) OrElse ElementHelper.GetElementId(oSelectedObjElm).StartsWith(StringTable.htk("", 62262)) OrElse ElementHelper.GetElementId(oSelectedObjElm).StartsWith(StringTable.htk("", 58589)) OrElse ElementHelper.GetElementId(oSelectedObjElm).StartsWith(StringTable.htk("", 59312))))
                        BuildSocialContextMenu(oSelectedObjElm)
                    ' Unlike the cases above, this test uses the clicked element, not the
                    ' selection.
                    Case Document.IsCellText(element)
                        BuildTextContextMenu(menuLocation)
                    Case Else
                        ' No menu is shown here. Whatever items PageContextMenu held from an
                        ' earlier build stay in it, unshown.
                        Return
                End Select
            End If
            Me.Cursor = Cursors.Default
            'Display context menu.
            PageContextMenu.Show(MainBrowser, menuLocation)
        Catch ex As Exception
            ' Errors are logged and not rethrown, and the menu is not shown.
            AppUtilities.LogError(ex, StringTable.htk("", 59193), "", False)
            Return
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Item text is formatted unless keepText is set. The item goes to the top level when
    ''' parentItem is Nothing, otherwise into that parent's drop-down. The result is Nothing if
    ''' adding the item itself throws.
    ''' </summary>
    Private Function AddMenuItem(ByVal itemText As String, ByVal itemImage As Object, ByVal itemTag As Integer, Optional ByVal itemEnabled As Boolean = True, Optional ByVal parentItem As System.Windows.Forms.ToolStripMenuItem = Nothing, Optional ByVal keepText As Boolean = False, Optional ByVal isChecked As Boolean = False) As System.Windows.Forms.ToolStripMenuItem
        Dim menuItem As ToolStripMenuItem = Nothing
        Try
            If Not keepText Then
                itemText = StringFormatter.Format(itemText, New String() {})
            End If
            If parentItem Is Nothing Then
                menuItem = PageContextMenu.Items.Add(itemText)
            Else
                menuItem = parentItem.DropDownItems.Add(itemText)
            End If
            ' The icon is rendered in its own Try, so a failed render only logs and the item is
            ' still added and configured, just without an image.
            Try
                If itemImage IsNot Nothing Then
                    menuItem.Image = AppUtilities.RenderMenuIcon(itemImage, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
                End If
            Catch exImg As Exception
                AppUtilities.LogError(exImg, StringTable.htk("", 62556), "", False)
            End Try
            menuItem.BackColor = AppUtilities.MenuHighlightColor
            menuItem.Enabled = itemEnabled
            menuItem.ForeColor = Color.White
            menuItem.Checked = isChecked
            ' Tag holds the command code that OnContextMenuItemClick switches on. Passing the same
            ' code for two items gives them the same action.
            menuItem.Tag = itemTag
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 59985), "", False)
        End Try
        Return menuItem
    End Function

    ''' <summary>
    ''' Adds only top-level items, sets no Tag and has no error handling. The icon is rendered with
    ''' Nothing for the size instead of ImageScalingSize. Its items serve as parents for AddMenuItem
    ''' entries.
    ''' </summary>
    Private Function AddSubMenuItem(ByVal itemText As String, ByVal itemImage As Object, Optional ByVal itemEnabled As Boolean = True) As System.Windows.Forms.ToolStripMenuItem
        Dim menuItem As ToolStripMenuItem = PageContextMenu.Items.Add(StringFormatter.Format(itemText, New String() {}))
        If itemImage IsNot Nothing Then
            menuItem.Image = AppUtilities.RenderMenuIcon(itemImage, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0.0F)
        End If
        menuItem.BackColor = AppUtilities.MenuHighlightColor
        menuItem.Enabled = itemEnabled
        menuItem.ForeColor = Color.White
        Return menuItem
    End Function

    Private Function AddMenuSeparator(Optional ByVal parentItem As System.Windows.Forms.ToolStripMenuItem = Nothing) As System.Windows.Forms.ToolStripSeparator
        Dim separator As ToolStripSeparator = Nothing
        If parentItem Is Nothing Then
            ' The returned item is assigned to a ToolStripSeparator, so the looked-up text must
            ' make the collection create a separator.
            separator = PageContextMenu.Items.Add(StringTable.htk("", 61008))
        Else
            separator = parentItem.DropDownItems.Add(StringTable.htk("", 61008))
        End If
        separator.BackColor = AppUtilities.MenuHighlightColor
        separator.ForeColor = Color.White
        Return separator
    End Function

    ''' <summary>
    ''' Stores the element for the click handler, then builds the menu for the block that contains
    ''' it.
    ''' </summary>
    Private Sub BuildElementMenu(ByVal element As System.Windows.Forms.HtmlElement)
        With Me
            .m_oContextMenuElm = element
            Dim entry As HtmlBlock = Document.GetContainingBlock(element.Id)
            If entry Is Nothing Then
                ' This returns before the menu is cleared, so PageContextMenu keeps its earlier
                ' items, and the caller still shows it.
                Return
            End If
            ' Clearing first stops items from earlier builds from piling up.
            PageContextMenu.Items.Clear()
            ' Spacer blocks get only the copy, paste and final two items. The block-style, lock
            ' and reset groups are left out.
            If Not entry.IsSpacerBlock Then
                AddHandler AddMenuItem(StringTable.htk("", 61263), My.Resources.ili, 1, True, Nothing, False, False).Click, AddressOf OnContextMenuItemClick
                If AppUtilities.DeveloperMode Then
                    ' Shown only in developer mode. It is enabled when the table's first row has
                    ' more than one cell, so it needs at least one row.
                    AddHandler AddMenuItem(StringTable.htk("", 60219), My.Resources.hxe, 4, entry.Table.Rows(0).Cells.Count > 1, Nothing, False, False).Click, AddressOf OnContextMenuItemClick
                End If
                AddMenuSeparator()
            End If
            AddHandler AddMenuItem(StringTable.htk("", 59622), My.Resources.ilf, 6, True, Nothing, False, False).Click, AddressOf OnContextMenuItemClick
            ' Paste is enabled only when the clipboard holds data in the looked-up format.
            AddHandler AddMenuItem(StringTable.htk("", 61065), My.Resources.ill, 7, Clipboard.ContainsData(StringTable.htk("", 61118)), Nothing, False, False).Click, AddressOf OnContextMenuItemClick
            AddMenuSeparator()
            If Not entry.IsSpacerBlock Then
                Dim oSubMenuItm As ToolStripMenuItem = AddSubMenuItem(StringTable.htk("", 62252), My.Resources.ilg)
                ' This submenu holds the style-copy commands. DESIGN_MENU_BORDER and tags 11 to 14
                ' each call CopySelection with a different StyleOption.
                AddHandler AddMenuItem(StringTable.htk("", 59794), Nothing, DESIGN_MENU_BORDER, True, oSubMenuItm, False, False).Click, AddressOf OnContextMenuItemClick
                AddMenuSeparator(oSubMenuItm)
                AddHandler AddMenuItem(StringTable.htk("", 63171), Nothing, 11, True, oSubMenuItm, False, False).Click, AddressOf OnContextMenuItemClick
                AddHandler AddMenuItem(StringTable.htk("", 63346), Nothing, 12, True, oSubMenuItm, False, False).Click, AddressOf OnContextMenuItemClick
                AddHandler AddMenuItem(StringTable.htk("", 60878), Nothing, 13, True, oSubMenuItm, False, False).Click, AddressOf OnContextMenuItemClick
                AddHandler AddMenuItem(StringTable.htk("", 63382), Nothing, 14, True, oSubMenuItm, False, False).Click, AddressOf OnContextMenuItemClick
                ' Style paste is enabled if any of five looked-up clipboard formats is present.
                Dim bHasStyles As Boolean = Clipboard.ContainsData(StringTable.htk("", 63137)) OrElse _
                                            Clipboard.ContainsData(StringTable.htk("", 58475)) OrElse _
                                            Clipboard.ContainsData(StringTable.htk("", 59725)) OrElse _
                                            Clipboard.ContainsData(StringTable.htk("", 60422)) OrElse _
                                            Clipboard.ContainsData(StringTable.htk("", 60149))
                ' The parent is Nothing, so this item sits at the top level right after the style
                ' submenu, not inside it.
                AddHandler AddMenuItem(StringTable.htk("", 62698), My.Resources.ilm, 15, bHasStyles, Nothing, False, False).Click, AddressOf OnContextMenuItemClick
                ' The submenu caption and icon follow the block's lock state. Locked blocks get
                ' tags 2 and 20, which call ApplyBlockLockState with False as the first argument.
                ' Unlocked blocks get 3 and 21, which pass True.
                If entry.IsBlockLocked Then
                    oSubMenuItm = AddSubMenuItem(StringTable.htk("", 62750), My.Resources.ilj)
                Else
                    oSubMenuItm = AddSubMenuItem(StringTable.htk("", 62954), My.Resources.ilk)
                End If
                If entry.IsBlockLocked Then
                    AddHandler AddMenuItem(StringTable.htk("", 58579), Nothing, 2, True, oSubMenuItm, False, False).Click, AddressOf OnContextMenuItemClick
                    AddHandler AddMenuItem(StringTable.htk("", 61006), Nothing, 20, True, oSubMenuItm, False, False).Click, AddressOf OnContextMenuItemClick
                Else
                    AddHandler AddMenuItem(StringTable.htk("", 62804), Nothing, 3, True, oSubMenuItm, False, False).Click, AddressOf OnContextMenuItemClick
                    AddHandler AddMenuItem(StringTable.htk("", 58858), Nothing, 21, True, oSubMenuItm, False, False).Click, AddressOf OnContextMenuItemClick
                End If
                oSubMenuItm = AddSubMenuItem(StringTable.htk("", 62875), My.Resources.ilo)
                ' Tag 16, ResetBlockStyle, is disabled on locked blocks. Tag 22 is always enabled.
                AddHandler AddMenuItem(StringTable.htk("", 63610), Nothing, 16, Not entry.IsBlockLocked, oSubMenuItm, False, False).Click, AddressOf OnContextMenuItemClick
                AddHandler AddMenuItem(StringTable.htk("", 60452), Nothing, 22, True, oSubMenuItm, False, False).Click, AddressOf OnContextMenuItemClick
                AddMenuSeparator()
            End If
            AddHandler AddMenuItem(StringTable.htk("", 60357), My.Resources.iln, 9, True, Nothing, False, False).Click, AddressOf OnContextMenuItemClick
            AddHandler AddMenuItem(StringTable.htk("", 59945), My.Resources.igm, 8, True, Nothing, False, False).Click, AddressOf OnContextMenuItemClick
        End With
    End Sub

    ''' <summary>
    ''' Shared Click handler for every item the builders wire to it. It maps the item's Tag to a
    ''' document action.
    ''' </summary>
    Private Sub OnContextMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' This is Nothing after ShowHtmlContextMenu clears it and the builder stores no
            ' element, so the click does nothing.
            If m_oContextMenuElm Is Nothing Then
                Return
            End If
            Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            If menuItem Is Nothing Then
                Return
            End If
            Dim itemTag As Object = menuItem.Tag
            ' itemTag is an Object holding the Integer that AddMenuItem stored. A tag with no
            ' matching Case does no action, but it still reaches UpdateTableMenuState.
            Select Case itemTag
                Case 1
                    ApplyBlockStyle(m_oContextMenuElm.Id)
                Case 4
                    EditTableCellSize(m_oContextMenuElm.Id)
                Case 2
                    ' The two Boolean flags combine to four actions. Tag 2 passes (False, False),
                    ' 3 passes (True, False), 20 passes (False, True) and 21 passes (True, True).
                    ApplyBlockLockState(False, False)
                Case 3
                    ApplyBlockLockState(True, False)
                Case 20
                    ApplyBlockLockState(False, True)
                Case 21
                    ApplyBlockLockState(True, True)
                Case 6
                    ' Copy (tag 6) calls CopySelection with True first and StyleOption.None. The
                    ' style copies below pass False first with a specific StyleOption.
                    Document.CopySelection(True, False, StyleModel.StyleOption.None)
                Case 7
                    ' Tag 7 calls PasteContent(True) and tag 15 calls PasteContent(False). The
                    ' builder enables these items from different clipboard checks.
                    PasteContent(True)
                Case 9
                    EditBlockItem(m_oContextMenuElm.Id)
                Case DESIGN_MENU_BORDER
                    Document.CopySelection(False, False, StyleModel.StyleOption.BlockStyle)
                Case 11
                    Document.CopySelection(False, False, StyleModel.StyleOption.StyleBorders)
                Case 12
                    Document.CopySelection(False, False, StyleModel.StyleOption.StyleMargins)
                Case 13
                    Document.CopySelection(False, False, StyleModel.StyleOption.StyleBackground)
                Case 14
                    Document.CopySelection(False, False, StyleModel.StyleOption.BlockStyleLayout)
                Case 15
                    PasteContent(False)
                Case 16
                    ResetBlockStyle()
                Case 22
                    ApplyBlockContentStyle()
            End Select
            ' This runs after every handled click, whether or not the tag matched a Case.
            UpdateTableMenuState()
        Catch ex As Exception
            ' Errors from any action are logged here and not rethrown.
            AppUtilities.LogError(ex, StringTable.htk("", 57897), "", False)
        End Try
    End Sub
End Class
