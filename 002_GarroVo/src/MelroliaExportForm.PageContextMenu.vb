Imports System.ComponentModel
Imports Newtonsoft.Json

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Text
Imports System.Drawing.Drawing2D
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports msplugin

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

    ''' <summary>
    ''' Hosted in the page-colour submenu by BuildMainMenu through AddColorSwatchToMenu.
    ''' OnDropDownOpening loads it with Document.PageColor, and OnSwatchColorSelected applies a
    ''' committed colour with ApplyPageColor.
    ''' </summary>
    Private WithEvents ContextMenuPageBackColor As ColorPicker
    ''' <summary>
    ''' Handled by the same dialog, resize and commit handlers as the page picker. OnDropDownOpening
    ''' loads it with m_oLastTextForeColor. A colour committed here only closes the menu in
    ''' OnSwatchColorSelected.
    ''' </summary>
    Private WithEvents ContextMenuTextColor As ColorPicker
    ''' <summary>
    ''' Treated like ContextMenuTextColor, except that OnDropDownOpening loads it with
    ''' m_oLastTextBackColor.
    ''' </summary>
    Private WithEvents ContextMenuTextBackColor As ColorPicker


    ''' <summary>
    ''' Places a ColorPicker as the only content of a submenu's drop-down and links the pieces
    ''' through Tags (picker.Tag is the host, host.Tag is the drop-down), so that
    ''' OnSwatchSizeChanged can go from the picker back to the drop-down it must resize. The cast of
    ''' mnu.DropDown to ToolStripDropDownMenu throws if the drop-down is of another type.
    ''' </summary>
    Private Sub AddColorSwatchToMenu(ByVal mnu As ToolStripMenuItem, ByVal itmColorPicker As ColorPicker)
        With itmColorPicker
            .DropShadowEnabled = False
            .BackColor = mnu.BackColor
            .ForeColor = Color.White
            itmColorPicker.ShowCaption = False

            ' The host wraps the picker so it can sit in a ToolStrip item collection like any menu
            ' item.
            Dim hst As New ToolStripControlHost(itmColorPicker)
            itmColorPicker.Tag = hst

            ' The host starts at the picker's current size; OnSwatchSizeChanged replaces this
            ' later when the picker reports a new size.
            hst.Size = New Size(itmColorPicker.Width, itmColorPicker.Height)



            hst.Margin = Padding.Empty
            hst.Padding = Padding.Empty

            Dim ddmnu As ToolStripDropDownMenu = CType(mnu.DropDown, ToolStripDropDownMenu)
            hst.Tag = ddmnu

            ' With both margins hidden, the drop-down does not reserve its usual check or image
            ' column to the left of the swatch.
            ddmnu.ShowCheckMargin = False
            ddmnu.ShowImageMargin = False
            ddmnu.AutoClose = True

            ' Padding is zero here, so the size set below comes out equal to the host's size. For
            ' example, a 200x150 host gives a 200x150 drop-down.
            ddmnu.Padding = Padding.Empty
            ddmnu.Margin = Padding.Empty

            With mnu.DropDown
                ' AutoSize is turned off so that the explicit size below holds instead of being
                ' recomputed from the items.
                .AutoSize = False

                .Items.Add(hst)
                ' Width adds the left padding twice (once for each side), and height adds top and
                ' bottom padding. OnSwatchSizeChanged repeats this same formula.
                .Size = New Size(hst.Size.Width + .Padding.Left * 2, hst.Size.Height + .Padding.Top + .Padding.Bottom)

                .BackColor = mnu.BackColor
            End With
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the page context menu from nothing on each call. The number passed to each
    ''' AddMenuItem call (1, 2, 3, 4, 5, 8, 9, 100) matches a Case in OnMenuItemClick2, which
    ''' switches on the clicked item's Tag.
    ''' </summary>
    Private Sub BuildMainMenu()
        With PageContextMenu.Items
            ' Clearing first means repeated builds do not add the entries twice.
            .Clear()

            Dim tsmBackup As ToolStripMenuItem = AddMenuItem( _
                StringTable.GetString("", 60971), _
                AppUtilities.RenderMenuIcon( _
                    My.Resources.Resources.igv, _
                    RotateFlipType.RotateNoneFlipNone, _
                    PageContextMenu.ImageScalingSize, _
                    Color.White, _
                    True, _
                    0.0F _
                ), _
                3, _
                True, _
                Nothing, _
                False, _
                False _
            )
            ' The first entry (Case 3, SaveDocument(False, "")) is enabled only when CurrentFile
            ' is a non-empty path.
            tsmBackup.Enabled = CurrentFile <> String.Empty
            tsmBackup.ShortcutKeyDisplayString = StringTable.GetString("", 57886)
            AddHandler tsmBackup.Click, AddressOf OnMenuItemClick2

            ' Entry 4 calls SaveDocument(True, ""). It has no icon.
            Dim tsmSaveAs As ToolStripMenuItem = AddMenuItem( _
                StringTable.GetString("", 57813), _
                Nothing, _
                4, _
                True, _
                Nothing, _
                False, _
                False _
            )
            tsmSaveAs.ShortcutKeyDisplayString = StringTable.GetString("", 58842)
            AddHandler tsmSaveAs.Click, AddressOf OnMenuItemClick2

            AddMenuSeparator(Nothing)

            Dim tsmParent As ToolStripMenuItem = Nothing

            ' In run mode 3 the entry uses the igo icon and no shortcut text. Otherwise it uses
            ' the ign icon and a shortcut. Both entries carry id 5, and OnMenuItemClick2 checks
            ' the same run mode to pick the export working mode.
            If m_eRunMode = CType(3, clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum) Then
                AddHandler AddMenuItem( _
                    StringFormatter.Format(StringTable.GetString("", 59375)) & StringTable.GetString("", 59775), _
                    AppUtilities.RenderMenuIcon(My.Resources.Resources.igo, _
                           RotateFlipType.RotateNoneFlipNone, _
                           PageContextMenu.ImageScalingSize, _
                           Color.Empty, _
                           True, _
                           0.0F), _
                    5, _
                    True, _
                    Nothing, _
                    True, _
                    False _
                ).Click, AddressOf OnMenuItemClick2
            Else
                Dim tsmExportFile As ToolStripMenuItem = AddMenuItem( _
                    StringFormatter.Format(StringTable.GetString("", 63393)) & StringTable.GetString("", 59775), _
                    AppUtilities.RenderMenuIcon(My.Resources.Resources.ign, _
                           RotateFlipType.RotateNoneFlipNone, _
                           PageContextMenu.ImageScalingSize, _
                           Color.White, _
                           True, _
                           0.0F), _
                    5, _
                    True, _
                    Nothing, _
                    True, _
                    False _
                )
                tsmExportFile.ShortcutKeyDisplayString = StringTable.GetString("", 61710)
                AddHandler tsmExportFile.Click, AddressOf OnMenuItemClick2
            End If

            ' Entry 8 runs ExportAndOpenPreview with the Smart menu source.
            Dim tsmOpenFile As ToolStripMenuItem = AddMenuItem( _
                StringFormatter.Format(StringTable.GetString("", 59059), StringTable.GetString("", 58708)), _
                My.Resources.Resources.ife, _
                8, _
                True, _
                Nothing, _
                True, _
                False _
            )
            tsmOpenFile.ShortcutKeyDisplayString = StringTable.GetString("", 62344)
            AddHandler tsmOpenFile.Click, AddressOf OnMenuItemClick2

            ' Entry 9 opens ShowPluginSetup for this form.
            AddHandler AddMenuItem( _
                StringFormatter.Format(StringTable.GetString("", 60808)) & StringTable.GetString("", 59775), _
                My.Resources.Resources.igl, _
                9, _
                True, _
                Nothing, _
                True, _
                False _
            ).Click, AddressOf OnMenuItemClick2

            AddMenuSeparator(Nothing)

            ' The picker is given the current page colour now. OnDropDownOpening sets it again on
            ' each open, so later changes to the page colour are also shown.
            ContextMenuPageBackColor.FormShowAtCursor = False
            ContextMenuPageBackColor.SelectedColor = Document.PageColor

            ' The submenu icon is a swatch of the page colour at build time, so it stays correct
            ' only until the menu is built again.
            tsmParent = AddSubMenuItem( _
                StringTable.GetString("", 59951), _
                AppUtilities.CreateColorSwatchImage( _
                    Document.PageColor, _
                    PageContextMenu.ImageScalingSize.Width, _
                    PageContextMenu.ImageScalingSize.Height, _
                    Color.White, _
                    CInt(AppUtilities.ScaleDpi(1.0F)) _
                ), _
                True _
            )
            ' The opening handler sets the picker colour before the drop-down appears. The opened
            ' handler gives the picker focus so the arrow keys work at once.
            AddHandler tsmParent.DropDownOpening, AddressOf OnDropDownOpening
            AddHandler tsmParent.DropDownOpened, AddressOf OnDropDownOpened

            AddColorSwatchToMenu(tsmParent, ContextMenuPageBackColor)

            AddMenuSeparator(Nothing)

            tsmParent = AddSubMenuItem( _
                StringTable.GetString("", 62791), _
                Nothing, _
                True _
            )

            ' Only one of the two direction entries gets the hyx icon, and it marks the current
            ' direction. When the body is right-to-left, entry 2 (which sets RTL) gets it.
            ' Otherwise entry 1 (which clears RTL) gets it.
            Dim bytPrevIcon() As Byte = Nothing,
                bytNextIcon() As Byte = Nothing

            If Document.BodyRtl Then
                bytNextIcon = My.Resources.Resources.hyx
            Else
                bytPrevIcon = My.Resources.Resources.hyx
            End If

            AddHandler AddMenuItem( _
                StringTable.GetString("", 62608), _
                bytPrevIcon, _
                1, _
                True, _
                tsmParent, _
                False, _
                False _
            ).Click, AddressOf OnMenuItemClick2

            AddHandler AddMenuItem( _
                StringTable.GetString("", 59126), _
                bytNextIcon, _
                2, _
                True, _
                tsmParent, _
                False, _
                False _
            ).Click, AddressOf OnMenuItemClick2

            ' The entry with id 100 (the preferences dialog) is added only in advanced mode.
            If AppUtilities.AdvancedMode Then
                AddMenuSeparator(Nothing)

                AddHandler AddMenuItem( _
                     StringTable.GetString("", 59153), _
                     Nothing, _
                     100, _
                     True, _
                     Nothing, _
                     True, _
                     False _
                 ).Click, AddressOf OnMenuItemClick2
            End If
        End With
    End Sub

    ''' <summary>
    ''' Finds the picker through DropDownItems(0), which relies on AddColorSwatchToMenu having made
    ''' the host the first drop-down item. Any exception, such as from an empty item list, is logged
    ''' instead of being raised.
    ''' </summary>
    Private Sub OnDropDownOpening(ByVal sender As Object, ByVal e As EventArgs)
        'set the picker color to the current color

        Try

            Dim tsmOwner As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)

            If tsmOwner Is Nothing Then Return

            Dim hst As ToolStripControlHost = TryCast(tsmOwner.DropDownItems(0), ToolStripControlHost)
            If hst Is Nothing Then Return

            Dim cop As ColorPicker = TryCast(hst.Control, ColorPicker)
            If cop Is Nothing Then Return

            ' Select Case True runs the first branch whose identity test matches, so each of the
            ' three pickers gets its own source colour.
            Select Case True
                Case cop Is ContextMenuPageBackColor
                    cop.SetSelectedColor(Document.PageColor)
                Case cop Is ContextMenuTextColor
                    cop.SetSelectedColor(m_oLastTextForeColor)
                Case cop Is ContextMenuTextBackColor
                    cop.SetSelectedColor(m_oLastTextBackColor)
            End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59883), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same path as OnDropDownOpening to reach the picker, but without a Try block.
    ''' </summary>
    Private Sub OnDropDownOpened(ByVal sender As Object, ByVal e As EventArgs)
        'select the current color so that we can start using the arrow keys
        Dim tsmOwner As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)

        If tsmOwner IsNot Nothing Then
            Dim hst As ToolStripControlHost = TryCast(tsmOwner.DropDownItems(0), ToolStripControlHost)
            If hst IsNot Nothing Then
                Dim cop As ColorPicker = TryCast(hst.Control, ColorPicker)
                If cop IsNot Nothing Then
                    cop.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when any of the three pickers opens its common colour dialog. It makes this form the
    ''' dialog's host, clears both loading-progress counters and shows the lightbox overlay. The
    ''' context menu is hidden so it does not stay over the dialog.
    ''' </summary>
    Private Sub OnExportStarted(ByVal sender As Object, ByVal e As ColorPicker.CommonDialogOpenEventArgs) Handles ContextMenuPageBackColor.CommonDialogOpen, ContextMenuTextColor.CommonDialogOpen, ContextMenuTextBackColor.CommonDialogOpen
        e.Host = Me

        m_iLoadingProgressCurrent = 0
        m_iLoadingProgressTotal = 0
        SetLightboxVisible(True, True, 0UI)

        PageContextMenu.Hide()
    End Sub

    ''' <summary>
    ''' Undoes OnExportStarted once a picker's dialog closes: the menu is hidden and the lightbox is
    ''' taken down.
    ''' </summary>
    Private Sub OnExportCompleted(ByVal sender As Object, ByVal e As EventArgs) Handles ContextMenuPageBackColor.CommonDialogClose, ContextMenuTextColor.CommonDialogClose, ContextMenuTextBackColor.CommonDialogClose
        PageContextMenu.Hide()
        SetLightboxVisible(False, True, 0UI)
    End Sub

    ''' <summary>
    ''' Follows the Tag chain set in AddColorSwatchToMenu (picker to host to drop-down) and returns
    ''' quietly if any link is missing.
    ''' </summary>
    Private Sub OnSwatchSizeChanged(ByVal sender As Object, ByVal e As ColorPicker.HostSizeChangedEventArgs) Handles ContextMenuPageBackColor.HostSizeChanged, ContextMenuTextColor.HostSizeChanged, ContextMenuTextBackColor.HostSizeChanged
        Try
            Dim itm As ColorPicker = TryCast(sender, ColorPicker)
            If itm Is Nothing Then Return

            Dim hst As ToolStripControlHost = TryCast(itm.Tag, ToolStripControlHost)
            If hst Is Nothing Then Return

            Dim ddmnu As ToolStripDropDown = TryCast(hst.Tag, ToolStripDropDown)
            If ddmnu Is Nothing Then Return

            itm.Size = e.Size
            ' Host AutoSize is turned off so the host keeps the size the picker asked for.
            hst.AutoSize = False
            hst.Size = e.Size
            With ddmnu
                .AutoSize = False
                .Size = New Size(hst.Size.Width + .Padding.Left * 2, hst.Size.Height + .Padding.Top + .Padding.Bottom)
            End With

            'Force recalc
            itm.Location = New Point(CInt(AppUtilities.ScaleDpi(8.0F)), 0)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60315), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Only the page-colour picker changes the document here. A commit from either text picker just
    ''' closes the menu.
    ''' </summary>
    Private Sub OnSwatchColorSelected(ByVal sender As Object, ByVal e As ColorPicker.ColorChangedEventArgs) Handles ContextMenuPageBackColor.CurrentColorCommitted, ContextMenuTextColor.CurrentColorCommitted, ContextMenuTextBackColor.CurrentColorCommitted
        Try
            If sender Is ContextMenuPageBackColor Then
                ApplyPageColor(e.Color, True)
            End If

            PageContextMenu.Hide()

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 61412), "", False)
        End Try
    End Sub

    Public ReadOnly Property IsBodyRtl() As Boolean
        Get
            ' Returns False when there is no Document, so callers can read this property before a
            ' document is loaded.
            Return If(Document Is Nothing OrElse Document.BodyRtl = False, False, True)
        End Get
    End Property

    ''' <summary>
    ''' Hides the menu before acting, so dialogs opened by the actions do not appear under it. If an
    ''' action throws, UndoRedo.Refresh runs before the error is logged.
    ''' </summary>
    Private Sub OnMenuItemClick2(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim tsmNew As ToolStripMenuItem
            tsmNew = TryCast(sender, ToolStripMenuItem)
            If tsmNew Is Nothing Then Return

            With PageContextMenu
                .Hide()

                Select Case tsmNew.Tag
                    Case 1
                        ' The direction change is wrapped by two ApplyStyle calls with the same
                        ' text and BodyRTL kind. The first is made before the property changes,
                        ' with the pre-change flags, and the second after, with the post-change
                        ' flags. Nothing happens if the body is already left-to-right.
                        If Document.BodyRtl Then
                            ApplyStyle(StringTable.GetString("", 58046), HistoryState.ChangeKind.BodyRTL, True, False, "", Nothing, "", "", False, Nothing, 0)
                            Document.BodyRtl = False
                            ApplyStyle(StringTable.GetString("", 58046), HistoryState.ChangeKind.BodyRTL, False, True, "", Nothing, "", "", False, Nothing, 0)
                        End If
                    Case 2
                        ' This mirrors Case 1: the flag pairs are swapped and the property is set
                        ' to True. Nothing happens if the body is already right-to-left.
                        If Document.BodyRtl = False Then
                            ApplyStyle(StringTable.GetString("", 58046), HistoryState.ChangeKind.BodyRTL, False, False, "", Nothing, "", "", False, Nothing, 0)
                            Document.BodyRtl = True
                            ApplyStyle(StringTable.GetString("", 58046), HistoryState.ChangeKind.BodyRTL, True, True, "", Nothing, "", "", False, Nothing, 0)
                        End If
                    Case 3
                        SaveDocument(False, "")
                    Case 4
                        SaveDocument(True, "")
                    Case 5
                        If m_eRunMode = CType(3, clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum) Then
                            RunExport(ExportForm.WorkingMode.SendBlaster4)
                        Else
                            RunExport(ExportForm.WorkingMode.Standard)
                        End If
                    Case 8
                        ExportAndOpenPreview(StyleModel.MenuSource.Smart)
                    Case 9
                        ShowPluginSetup(Me)
                    Case 100 'prefs
                        ' The document's preferences are replaced only when the dialog returns OK.
                        ' Using disposes the form on every path.
                        Using frm As New PreferencesForm(Document.Preferences)
                            If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                                Document.Preferences = frm.NewPrefs
                            End If
                        End Using
                End Select
            End With
        Catch ex As Exception
            UndoRedo.Refresh()
            AppUtilities.LogError(ex, StringTable.GetString("", 63534), "", False)
        End Try
    End Sub
End Class
