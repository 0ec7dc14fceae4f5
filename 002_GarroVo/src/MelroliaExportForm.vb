' Builds and handles the right-click menus for elements in the hosted HTML document, with one menu
' for button-style elements and one for social elements. BuildMainContextMenu and
' BuildSocialContextMenu each store the clicked element in m_oContextMenuElm, clear
' PageContextMenu and refill it. Every item carries a numeric tag, and its Click event goes to a
' handler whose Select Case on that tag runs the matching edit, style, lock, move or template
' action. A Build method must run before any click, because each handler returns early while
' m_oContextMenuElm is Nothing. OnMainMenuItemClick dispatches image, table-cell and
' vertical-align actions over its own tag set.
<System.Runtime.InteropServices.ComVisible(True)>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated>
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' The element the most recent context menu was built for. Both Build methods set it and every
    ''' click handler reads it, so all actions apply to the element under the last right-click.
    ''' </summary>
    Private m_oContextMenuElm As HtmlElement

    ''' <summary>
    ''' Maps the clicked item's Tag to an image, cell, lock or template action on m_oContextMenuElm.
    ''' Tags outside the listed cases, such as 9 or 19, fall through with no action.
    ''' </summary>
    Private Sub OnMainMenuItemClick(ByVal e As System.Object, ByVal m As System.EventArgs)
        Try
            ' Without a stored element there is nothing to act on, and every case below
            ' dereferences m_oContextMenuElm.
            If m_oContextMenuElm Is Nothing Then Return

            ' The sender must be a ToolStripMenuItem, because only that type carries the Tag read
            ' below. Any other sender is ignored.
            Dim et = TryCast(e, System.Windows.Forms.ToolStripMenuItem)
            If et Is Nothing Then Return

            ' Tag is an Object, so each Case compares it with an integer literal by late-bound
            ' conversion. The tag stored when the item was added must equal one of these numbers.
            Select Case et.Tag
                Case 1
                    ' Tags 1 and 15, and likewise 2 and 16, call the same method. They differ only
                    ' in the Boolean argument, False here and True for the higher tag.
                    EditImageElement(m_oContextMenuElm, False)
                Case 2
                    ApplyImageEdit(m_oContextMenuElm, False)
                Case 3
                    ApplyImageStyle(m_oContextMenuElm, StyleModel.Alignment.Left)
                Case 4
                    ApplyImageStyle(m_oContextMenuElm, StyleModel.Alignment.Center)
                Case 5
                    ApplyImageStyle(m_oContextMenuElm, StyleModel.Alignment.Right)
                Case 6
                    ' Move Up
                    Dim elmPrev = Document.MoveElementUp(m_oContextMenuElm.Id)
                    ' Selects whatever element MoveElementUp returns, so the selection follows the
                    ' move rather than being left on a stale element.
                    Document.SelectElement(elmPrev, True, False)
                Case 7
                    ' Move Down
                    Dim elmNext = Document.MoveElementDown(m_oContextMenuElm.Id)
                    Document.SelectElement(elmNext, True, False)

                Case 8
                    EditTableCellElement(m_oContextMenuElm)

                Case 10
                    ' Tag 10 passes False and tag 11 passes True to the same lock setter.
                    SetElementLocked(m_oContextMenuElm, False)
                Case 11
                    SetElementLocked(m_oContextMenuElm, True)
                Case 12
                    EditImageItem(m_oContextMenuElm.Id)

                Case 13
                    ApplyImageStyle(m_oContextMenuElm, StyleModel.Alignment.FloatLeft)
                Case 14
                    ApplyImageStyle(m_oContextMenuElm, StyleModel.Alignment.FloatRight)
                Case 15
                    EditImageElement(m_oContextMenuElm, True)
                Case 16
                    ApplyImageEdit(m_oContextMenuElm, True)

                Case 17
                    ShowImageEditor()
                Case 18
                    ShowCellEditor()

                Case 20
                    ' These three cases pass no element. SetVerticalAlign works out its own
                    ' target, unlike the cases above, which take m_oContextMenuElm.
                    SetVerticalAlign(StyleModel.CellFormat.VerticalAlign.Top)
                Case 21
                    SetVerticalAlign(StyleModel.CellFormat.VerticalAlign.Middle)
                Case 22
                    SetVerticalAlign(StyleModel.CellFormat.VerticalAlign.Bottom)
                Case 101
                    ' Templates are applied by element Id, and the StyleOption picks which part of
                    ' the template is applied.
                    Document.ApplyImageStyleTemplate(m_oContextMenuElm.Id, StyleModel.StyleOption.ImageStyle)
                Case 102
                    Document.ApplyImageStyleTemplate(m_oContextMenuElm.Id, StyleModel.StyleOption.ImageStyleBorders)
                Case 103
                    Document.ApplyImageStyleTemplate(m_oContextMenuElm.Id, StyleModel.StyleOption.ImageStyleMargins)
                Case 106
                    ToggleElementStyle(m_oContextMenuElm.Id)
            End Select

        Catch ex As Exception
            ' Any exception from the chosen action is logged here and goes no further, so a failed
            ' action leaves the menu and the form running.
            AppUtilities.LogError(ex, StringTable.GetString("", 58104), "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Fills PageContextMenu for a button-style element. Every item goes to OnStyleMenuItemClick,
    ''' so each tag added here must match a Case in that handler.
    ''' </summary>
    Private Sub BuildMainContextMenu(e As System.Windows.Forms.HtmlElement)
        ' Stored before any item is added, so that a click on any of these items acts on this
        ' element.
        Me.m_oContextMenuElm = e

        ' Clears the previous right-click's items first. Without this, items from each opening
        ' would pile up in the menu.
        PageContextMenu.Items.Clear()

        ' The wrapper is read for three things only: its Link, Alignment and IsToggled values,
        ' which decide the item states below.
        Dim button = New ButtonElement(e)

        ' In each call the third argument is the tag the handler switches on. Passing Nothing as
        ' the parent and False, False as the last two arguments is the plain top-level form.
        AddHandler AddMenuItem(StringTable.GetString("", 59456), My.Resources.ilu, 1, True, Nothing, False, False).Click, AddressOf OnStyleMenuItemClick
        AddHandler AddMenuItem(StringTable.GetString("", 58951), My.Resources.ilv, 2, True, Nothing, False, False).Click, AddressOf OnStyleMenuItemClick
        ' The fourth argument depends on the link: it is True only when button.Link is non-empty.
        ' For example, an empty link gives 0 <> 0, which is False.
        AddHandler AddMenuItem(StringTable.GetString("", 59756), My.Resources.imb, 10, button.Link.Length <> 0, Nothing, False, False).Click, AddressOf OnStyleMenuItemClick
        AddMenuSeparator(Nothing)

        ' Align Text
        Dim pgAlign = button.Alignment
        ' The last argument is True for exactly one of the three alignment items, the one equal to
        ' the element's current alignment. It is False for all three when the alignment is
        ' anything else.
        AddHandler AddMenuItem(StringTable.GetString("", 62197), My.Resources.ilq, 3, True, Nothing, False, pgAlign = StyleModel.Alignment.Left).Click, AddressOf OnStyleMenuItemClick
        AddHandler AddMenuItem(StringTable.GetString("", 57356), My.Resources.ilp, 4, True, Nothing, False, pgAlign = StyleModel.Alignment.Center).Click, AddressOf OnStyleMenuItemClick
        AddHandler AddMenuItem(StringTable.GetString("", 59784), My.Resources.ilr, 5, True, Nothing, False, pgAlign = StyleModel.Alignment.Right).Click, AddressOf OnStyleMenuItemClick
        AddMenuSeparator(Nothing)

        ' True when any of five clipboard formats is present. The result is used only as the
        ' fourth argument of item 106.
        Dim fHasContent = (Clipboard.ContainsData(StringTable.GetString("", 58843)) OrElse Clipboard.ContainsData(StringTable.GetString("", 62721)) _
                           OrElse Clipboard.ContainsData(StringTable.GetString("", 58803)) OrElse Clipboard.ContainsData(StringTable.GetString("", 59186)) _
                           OrElse Clipboard.ContainsData(StringTable.GetString("", 62828)))

        ' Items 101 to 105 pass o in place of Nothing, so they are added under this submenu rather
        ' than at the top level.
        Dim o = AddSubMenuItem(StringTable.GetString("", 62252), My.Resources.ils, True)
        AddHandler AddMenuItem(StringTable.GetString("", 59794), My.Resources.ils, 101, True, o, False, False).Click, AddressOf OnStyleMenuItemClick
        AddMenuSeparator(o)
        AddHandler AddMenuItem(StringTable.GetString("", 58890), Nothing, 102, True, o, False, False).Click, AddressOf OnStyleMenuItemClick
        AddHandler AddMenuItem(StringTable.GetString("", 63346), Nothing, 103, True, o, False, False).Click, AddressOf OnStyleMenuItemClick
        AddHandler AddMenuItem(StringTable.GetString("", 60878), Nothing, 104, True, o, False, False).Click, AddressOf OnStyleMenuItemClick
        AddHandler AddMenuItem(StringTable.GetString("", 61368), Nothing, 105, True, o, False, False).Click, AddressOf OnStyleMenuItemClick
        ' Tag 106 goes to ToggleElementStyle in the handler. Its fourth argument is the clipboard
        ' check from above.
        AddHandler AddMenuItem(StringTable.GetString("", 62698), My.Resources.ilw, 106, fHasContent, Nothing, False, False).Click, AddressOf OnStyleMenuItemClick

        ' Only the label and image depend on the toggle state. Both branches add tag 11, so the
        ' handler runs the same ToggleButtonStyle either way.
        If button.IsToggled Then
            AddHandler AddMenuItem(StringTable.GetString("", 59021), My.Resources.ilj, 11, True, Nothing, False, False).Click, AddressOf OnStyleMenuItemClick
        Else
            AddHandler AddMenuItem(StringTable.GetString("", 61713), My.Resources.ilk, 11, True, Nothing, False, False).Click, AddressOf OnStyleMenuItemClick
        End If

        ' Tag 12 is added with Not button.IsToggled as its fourth argument, the reverse of the
        ' state that picked the tag 11 label.
        AddHandler AddMenuItem(StringTable.GetString("", 62875), My.Resources.ily, 12, Not button.IsToggled, Nothing, False, False).Click, AddressOf OnStyleMenuItemClick
        AddMenuSeparator(Nothing)

        ' Move Up
        AddHandler AddMenuItem(StringTable.GetString("", 58392), My.Resources.ikj, 6, True, Nothing, False, False).Click, AddressOf OnStyleMenuItemClick

        ' Move Down
        AddHandler AddMenuItem(StringTable.GetString("", 62202), My.Resources.ikh, 7, True, Nothing, False, False).Click, AddressOf OnStyleMenuItemClick
        AddMenuSeparator(Nothing)


        ' Tag 9 is added before tag 8, so the menu order here differs from the numeric order of
        ' the cases in the handler.
        AddHandler AddMenuItem(StringTable.GetString("", 62849), My.Resources.ilx, 9, True, Nothing, False, False).Click, AddressOf OnStyleMenuItemClick

        AddHandler AddMenuItem(StringTable.GetString("", 62811), My.Resources.igm, 8, True, Nothing, False, False).Click, AddressOf OnStyleMenuItemClick

    End Sub
    ''' <summary>
    ''' Dispatches tags from BuildMainContextMenu. It uses the same guards as the other handlers,
    ''' and an unmatched tag does nothing.
    ''' </summary>
    Private Sub OnStyleMenuItemClick(ByVal e As System.Object, ByVal m As System.EventArgs)
        Try
            If m_oContextMenuElm Is Nothing Then Return

            Dim et = TryCast(e, System.Windows.Forms.ToolStripMenuItem)
            If et Is Nothing Then Return

            Select Case et.Tag
                Case 1
                    EditButtonElement(m_oContextMenuElm)
                Case 2
                    ' Tags 2 and 10 both call EditHyperlink, with False and True respectively.
                    EditHyperlink(m_oContextMenuElm, False)
                Case 3
                    ApplyButtonAction(m_oContextMenuElm, StyleModel.Alignment.Left)
                Case 4
                    ApplyButtonAction(m_oContextMenuElm, StyleModel.Alignment.Center)
                Case 5
                    ApplyButtonAction(m_oContextMenuElm, StyleModel.Alignment.Right)
                Case 6
                    ' Move Up
                    Dim elmPrev = Document.MoveElementUp(m_oContextMenuElm.Id)
                    Document.SelectElement(elmPrev, True, False)
                Case 7
                    ' Move Down
                    Dim elmNext = Document.MoveElementDown(m_oContextMenuElm.Id)
                    Document.SelectElement(elmNext, True, False)

                Case 8
                    EditSelectorCellElement(m_oContextMenuElm)

                Case 9
                    EditButtonItem(m_oContextMenuElm.Id)

                Case 10
                    EditHyperlink(m_oContextMenuElm, True)
                Case 11
                    ToggleButtonStyle()
                Case 12
                    ApplyHtmlStyleChange()

                Case 101
                    ' Tags 101 to 105 apply button templates by element Id, each with a different
                    ' StyleOption.
                    Document.ApplyButtonStyleTemplate(m_oContextMenuElm.Id, StyleModel.StyleOption.ImageStyle)
                Case 102
                    Document.ApplyButtonStyleTemplate(m_oContextMenuElm.Id, StyleModel.StyleOption.ImageStyleBorders)
                Case 103
                    Document.ApplyButtonStyleTemplate(m_oContextMenuElm.Id, StyleModel.StyleOption.ImageStyleMargins)
                Case 104
                    Document.ApplyButtonStyleTemplate(m_oContextMenuElm.Id, StyleModel.StyleOption.ButtonStyleBackground)
                Case 105
                    Document.ApplyButtonStyleTemplate(m_oContextMenuElm.Id, StyleModel.StyleOption.ButtonStyleFontEffects)
                Case 106
                    ToggleElementStyle(m_oContextMenuElm.Id)
            End Select

        Catch ex As Exception
            ' Logs with this handler's own message id and swallows the exception.
            AppUtilities.LogError(ex, StringTable.GetString("", 59049), "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Fills PageContextMenu for a social element. Every item goes to OnSocialMenuItemClick and
    ''' follows the same tag contract as the button menu.
    ''' </summary>
    Private Sub BuildSocialContextMenu(e As System.Windows.Forms.HtmlElement)
        Me.m_oContextMenuElm = e

        PageContextMenu.Items.Clear()

        ' Tag 2 is never added here, so the handler has no case for it.
        AddHandler AddMenuItem(StringTable.GetString("", 60960), My.Resources.ioc, 1, True, Nothing, False, False).Click, AddressOf OnSocialMenuItemClick
        AddMenuSeparator(Nothing)

        ' Align Text
        Dim transform = New ContentTransform(e)
        Dim pgAlign = transform.Alignment
        AddHandler AddMenuItem(StringTable.GetString("", 62197), My.Resources.iny, 3, True, Nothing, False, pgAlign = StyleModel.Alignment.Left).Click, AddressOf OnSocialMenuItemClick
        AddHandler AddMenuItem(StringTable.GetString("", 57356), My.Resources.inx, 4, True, Nothing, False, pgAlign = StyleModel.Alignment.Center).Click, AddressOf OnSocialMenuItemClick
        AddHandler AddMenuItem(StringTable.GetString("", 59784), My.Resources.inz, 5, True, Nothing, False, pgAlign = StyleModel.Alignment.Right).Click, AddressOf OnSocialMenuItemClick
        AddMenuSeparator(Nothing)

        ' Checks three clipboard formats, not the five the button menu checks. Only item 104 uses
        ' the result.
        Dim fHasContent = (Clipboard.ContainsData(StringTable.GetString("", 58279)) _
                           OrElse Clipboard.ContainsData(StringTable.GetString("", 63032)) OrElse Clipboard.ContainsData(StringTable.GetString("", 59560)))

        ' The submenu reuses the button menu's label id but a different image. Items 101 to 103
        ' are placed under it.
        Dim o = AddSubMenuItem(StringTable.GetString("", 62252), My.Resources.ioa, True)
        AddHandler AddMenuItem(StringTable.GetString("", 59794), Nothing, 101, True, o, False, False).Click, AddressOf OnSocialMenuItemClick
        AddMenuSeparator(o)
        AddHandler AddMenuItem(StringTable.GetString("", 59751), Nothing, 102, True, o, False, False).Click, AddressOf OnSocialMenuItemClick
        AddHandler AddMenuItem(StringTable.GetString("", 63346), Nothing, 103, True, o, False, False).Click, AddressOf OnSocialMenuItemClick
        ' Tag 104 is added at the top level, since its parent is Nothing, even though it sits
        ' beside the submenu items in this code.
        AddHandler AddMenuItem(StringTable.GetString("", 62698), My.Resources.iod, 104, fHasContent, Nothing, False, False).Click, AddressOf OnSocialMenuItemClick

        ' Both labels add tag 10, so ToggleSocialElement runs whichever label is shown.
        If transform.IsToggled Then
            AddHandler AddMenuItem(StringTable.GetString("", 59021), My.Resources.ilj, 10, True, Nothing, False, False).Click, AddressOf OnSocialMenuItemClick
        Else
            AddHandler AddMenuItem(StringTable.GetString("", 61713), My.Resources.ilk, 10, True, Nothing, False, False).Click, AddressOf OnSocialMenuItemClick
        End If

        ' Tag 11 (RestoreSocialElement) is added with Not transform.IsToggled as its fourth
        ' argument.
        AddHandler AddMenuItem(StringTable.GetString("", 62875), My.Resources.iof, 11, Not transform.IsToggled, Nothing, False, False).Click, AddressOf OnSocialMenuItemClick
        AddMenuSeparator(Nothing)

        ' Move Up
        AddHandler AddMenuItem(StringTable.GetString("", 58392), My.Resources.ikj, 6, True, Nothing, False, False).Click, AddressOf OnSocialMenuItemClick

        ' Move Down
        AddHandler AddMenuItem(StringTable.GetString("", 62202), My.Resources.ikh, 7, True, Nothing, False, False).Click, AddressOf OnSocialMenuItemClick
        AddMenuSeparator(Nothing)


        ' Tag 9 opens the item editor by Id, and tag 8 opens the text-cell editor with the element
        ' itself.
        AddHandler AddMenuItem(StringTable.GetString("", 62849), My.Resources.ioe, 9, True, Nothing, False, False).Click, AddressOf OnSocialMenuItemClick

        AddHandler AddMenuItem(StringTable.GetString("", 60671), My.Resources.igm, 8, True, Nothing, False, False).Click, AddressOf OnSocialMenuItemClick

    End Sub
    ''' <summary>
    ''' Dispatches tags from BuildSocialContextMenu to social edit, alignment, move, toggle and
    ''' template actions. Unmatched tags do nothing.
    ''' </summary>
    Private Sub OnSocialMenuItemClick(ByVal e As System.Object, ByVal m As System.EventArgs)
        Try
            If m_oContextMenuElm Is Nothing Then Return

            Dim et = TryCast(e, System.Windows.Forms.ToolStripMenuItem)
            If et Is Nothing Then Return

            Select Case et.Tag
                Case 1
                    EditSocialElement(m_oContextMenuElm)

                Case 3
                    ApplySocialWidget(m_oContextMenuElm, StyleModel.Alignment.Left)
                Case 4
                    ApplySocialWidget(m_oContextMenuElm, StyleModel.Alignment.Center)
                Case 5
                    ApplySocialWidget(m_oContextMenuElm, StyleModel.Alignment.Right)
                Case 6
                    ' Move Up
                    Dim elmPrev = Document.MoveElementUp(m_oContextMenuElm.Id)
                    Document.SelectElement(elmPrev, True, False)
                Case 7
                    ' Move Down
                    Dim elmNext = Document.MoveElementDown(m_oContextMenuElm.Id)
                    Document.SelectElement(elmNext, True, False)

                Case 8
                    EditTextCellElement(m_oContextMenuElm)

                Case 9
                    EditSocialItem(m_oContextMenuElm.Id)

                Case 10
                    ' Tags 10 and 11 take no argument. They act on state other than the stored
                    ' element.
                    ToggleSocialElement()
                Case 11
                    RestoreSocialElement()

                Case 101
                    Document.ApplySocialStyleTemplate(m_oContextMenuElm.Id, StyleModel.StyleOption.SocialStyle)
                Case 102
                    Document.ApplySocialStyleTemplate(m_oContextMenuElm.Id, StyleModel.StyleOption.SocialStyleIcons)
                Case 103
                    Document.ApplySocialStyleTemplate(m_oContextMenuElm.Id, StyleModel.StyleOption.SocialStyleMargins)
                Case 104
                    ' Unlike 101 to 103, tag 104 passes the element itself rather than its Id to a
                    ' form method, not a Document template call.
                    ApplySocialStyle(m_oContextMenuElm)
            End Select

        Catch ex As Exception
            ' Logs failures with the social handler's message id, so the log shows which menu
            ' failed.
            AppUtilities.LogError(ex, StringTable.GetString("", 60111), "", False)
        End Try
    End Sub


    ''' <summary>
    ''' With no stored element this does nothing. Otherwise it behaves like tag 1 in
    ''' OnMainMenuItemClick.
    ''' </summary>
    Private Sub ShowImageEditor()
        If m_oContextMenuElm IsNot Nothing Then EditImageElement(m_oContextMenuElm, False)
    End Sub

    ''' <summary>
    ''' Edits the style of the cell that holds the element the context menu was opened on.
    ''' </summary>
    Private Sub ShowCellEditor()
        ' Exit early, since FindParentCell needs the stored element's Id.
        If m_oContextMenuElm Is Nothing Then Exit Sub
        Dim oCell As HtmlElement = Document.FindParentCell(m_oContextMenuElm.Id)
        ' When no enclosing cell is found, no style is applied and no error is raised.
        If oCell IsNot Nothing Then ApplyCellStyle(oCell.Id)
    End Sub
End Class
