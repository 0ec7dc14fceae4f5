Partial Friend Class MelroliaExportForm
    ''' <summary>
    ''' True while the cursor rests on a quick-action panel or the top half of a menu bar panel. In
    ''' that state, hovering the panel whose menu was last shown opens its menu again.
    ''' </summary>
    Private m_bMenuOnQuickAction As Boolean

    ''' <summary>
    ''' Polls the cursor while a menu bar menu is open, so that moving to another menu bar panel
    ''' switches the menu. ShowPanelMenu starts it and stores the panel in Tag.
    ''' </summary>
    Private WithEvents MenuOpenTimer As Timer

    Private Sub OnRefreshClick(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles TextPanelButton8.Click
        Call Me.EditTextItem()
    End Sub

    Private Sub OnSymbolClick(ByVal sender As Object, _
                              ByVal e As System.EventArgs) Handles TextPanelButton6.Click
        Call Me.ToggleElementAttribute()
    End Sub

    Private Sub OnPreviewClick(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles TextPanelButton7.Click
        Call Me.ApplyDocumentPart()
    End Sub

    Private Sub OnMenuOpenTimerTick(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles MenuOpenTimer.Tick
        Try

            ' Nothing under the cursor means no decision on this tick. The timer keeps running.
            Dim HoverControl As Control = CursorHelper.GetControlUnderCursor(Me.Cursor)
            If HoverControl Is Nothing Then Exit Sub

            '* Stop the timer when the mouse has left the screen and the menu is closed.
            '*****************************************************************************
            If Not MenuLayout.Controls.Contains(HoverControl) AndAlso HoverControl IsNot Me.PageContextMenu Then
                If Not Me.PageContextMenu.IsShowing Then
                    m_bMenuOnQuickAction = False
                    Me.MenuOpenTimer.Enabled = False
                End If
            End If

            If Not TypeOf HoverControl Is Panel Then Exit Sub

            Dim HoverPanel As Panel = TryCast(HoverControl, Panel)
            If HoverPanel Is Nothing Then Exit Sub

            Dim TimerPanel As Panel = TryCast(Me.MenuOpenTimer.Tag, Panel)
            If TimerPanel Is Nothing Then Exit Sub

            ' Hovering the panel whose menu is already open does nothing, unless a quick action
            ' has closed that menu.
            If HoverPanel Is TimerPanel AndAlso Not m_bMenuOnQuickAction Then Exit Sub

            Dim Item As PanelItem = TryCast(HoverPanel.Tag, PanelItem)
            If Item Is Nothing Then Exit Sub

            ' Quick-action panels close the menu but keep the timer running, so moving on to
            ' another panel still opens its menu.
            If Item.IsQuickAction Then
                Me.PageContextMenu.Close()
                m_bMenuOnQuickAction = True
                Me.MenuOpenTimer.Enabled = True
                Exit Sub
            End If

            Dim MousePoint As Point = HoverPanel.PointToClient(Control.MousePosition)

            ' The top half of a panel acts like a quick action. Only the lower half opens the
            ' panel's drop-down menu.
            If Me.IsInTopHalf(HoverPanel, MousePoint.Y) Then
                Me.PageContextMenu.Close()
                m_bMenuOnQuickAction = True
                Me.MenuOpenTimer.Enabled = True
                Exit Sub
            End If

            m_bMenuOnQuickAction = False

            ' Synthetic left-button event whose Y is the height of MenuNewPanel, passed to the
            ' Show*Menu handlers.
            Dim MenuArgs As New MouseEventArgs(MouseButtons.Left, 1, 0, Me.MenuNewPanel.Height, 0)

            Select Case True

                Case HoverPanel Is Me.MenuNewPanel
                    Me.PageContextMenu.Close()
                    ' Lets the close take effect before the next menu is built and shown.
                    Application.DoEvents()
                    Me.ShowExportMenu(HoverPanel, MenuArgs)

                Case HoverPanel Is Me.MenuOpenPanel
                    If Me.IsOpenMenuEnabled Then
                        Me.PageContextMenu.Close()
                        Application.DoEvents()
                        Me.ShowOpenMenu(HoverPanel, MenuArgs)
                    End If

                Case HoverPanel Is Me.MenuSavePanel
                    Me.PageContextMenu.Close()
                    Application.DoEvents()
                    Me.ShowSaveMenu(HoverPanel, MenuArgs)

                Case HoverPanel Is Me.MenuExportPanel
                    ' The export menu opens only when plugins are loaded and the run mode is not
                    ' 3.
                    If My.Application.Plugins IsNot Nothing AndAlso _
                       My.Application.Plugins.Count > 0 AndAlso _
                       m_eRunMode <> CType(3, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum) Then
                        Me.PageContextMenu.Close()
                        Application.DoEvents()
                        Me.ShowExportMenu2(HoverPanel, MenuArgs)
                    End If

                Case HoverPanel Is Me.MenuPreviewPanel
                    Me.PageContextMenu.Close()
                    Application.DoEvents()
                    ' The menu is closed even when no source menu may be shown.
                    If AppUtilities.CanShowSource Then
                        Me.ShowSourceMenu(HoverPanel, MenuArgs)
                    End If

                Case HoverPanel Is Me.MenuHelpPanel
                    Me.PageContextMenu.Close()
                    Application.DoEvents()
                    Me.ShowHelpMenu(HoverPanel, MenuArgs)

            End Select

        Catch ex As System.Exception

            AppUtilities.LogError(ex, StringTable.GetString("", 60411), "", False)

            ' On any error the polling stops and the remembered panel is cleared, so later ticks
            ' cannot act on stale state.
            Me.MenuOpenTimer.Enabled = False
            Me.MenuOpenTimer.Tag = Nothing

        End Try
    End Sub

    Private Sub OnAboutClick(ByVal sender As Object, _
                             ByVal e As System.EventArgs)
        AppUtilities.ShowNotification(StringTable.GetString("", 59215) & _
                                     AppUtilities.ProductName & _
                                     StringTable.GetString("", 63577) & _
                                     LocaleSettings.GetValue(LocaleSettings.InstallFolder))
    End Sub

    Private Sub OnExitClick(ByVal sender As Object, _
                            ByVal e As System.EventArgs)
        ' Exit here only runs CheckForUpdate.
        Call Me.CheckForUpdate()
    End Sub


    ''' <summary>
    ''' True when there is a recent file to offer in the open menu.
    ''' </summary>
    Private ReadOnly Property IsOpenMenuEnabled As Boolean
        Get
            ' Rebuilds the list on every read, which includes file-existence checks for each
            ' setting.
            Return RecentFiles().Count > 0
        End Get
    End Property

    ''' <summary>
    ''' The recent files that still exist, newest first (the settings that LoadDocument keeps).
    ''' </summary>
    Private Function RecentFiles() As List(Of String)
        Dim lstFiles As New List(Of String)
        ' Reads the numbered settings 1 to DESIGN_MENU_BORDER in order. Empty values, files that
        ' no longer exist and repeated paths are skipped. For example, slot 1 "a.x", slot 2 empty
        ' and slot 3 "a.x" give just "a.x".
        For i As Integer = 1 To DESIGN_MENU_BORDER
            Dim sFile As String = CStr(AppUtilities.GetSetting(StringTable.htk("", 57813) & i, String.Empty))
            If sFile <> String.Empty AndAlso IO.File.Exists(sFile) AndAlso Not lstFiles.Contains(sFile) Then lstFiles.Add(sFile)
        Next
        Return lstFiles
    End Function

    ''' <summary>
    ''' The menu under the Open button: Open..., open from the cloud, the recent files and the program's folders (HandleOpenMenuClick).
    ''' </summary>
    Private Sub ShowOpenMenu(ByVal oPanel As Panel, ByVal e As MouseEventArgs) Handles MenuOpenPanel.MouseDown
        PageContextMenu.Items.Clear()
        Dim oItem As ToolStripItem = PageContextMenu.Items.Add(StringFormatter.Format("MenuOpenFile"))
        ' An empty Tag means "choose a file". OnOpenMenuItemClick passes it to LoadDocument
        ' without first asking to save changes.
        oItem.Tag = String.Empty
        AddHandler oItem.Click, AddressOf OnOpenMenuItemClick
        oItem = PageContextMenu.Items.Add(StringFormatter.Format("MenuOpenCloud"))
        ' The cloud item carries the Open dialog mode as an integer for ApplyMenuChoiceClick.
        oItem.Tag = CInt(FileBrowserForm.DialogMode.Open)
        AddHandler oItem.Click, AddressOf ApplyMenuChoiceClick
        For Each sFile As String In RecentFiles()
            oItem = PageContextMenu.Items.Add(IO.Path.GetFileNameWithoutExtension(sFile))
            oItem.ToolTipText = sFile
            oItem.Tag = sFile
            AddHandler oItem.Click, AddressOf OnOpenMenuItemClick
        Next
        ' The program's folders (documents, templates, work, program), a file of the work folder and the document's editor version.
        For iFolder As Integer = 1 To 6
            oItem = PageContextMenu.Items.Add(StringFormatter.Format("MenuOpenFolder" & iFolder))
            oItem.Tag = iFolder
            AddHandler oItem.Click, AddressOf HandleOpenMenuClick
        Next
        ShowPanelMenu(oPanel)
    End Sub

    Private Sub OnOpenMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim sFile As String = CStr(CType(sender, ToolStripItem).Tag)
        ' For a recent file, a False from PromptSaveChanges cancels the load.
        If sFile <> String.Empty AndAlso Not PromptSaveChanges() Then Exit Sub
        LoadDocument(sFile, False, True, True, True, True, Nothing, False, False)
    End Sub

    ''' <summary>
    ''' The menu under the Save button: Save and Save As, handled as the tool menu handles them, and save to the cloud.
    ''' </summary>
    Private Sub ShowSaveMenu(ByVal oPanel As Panel, ByVal e As MouseEventArgs) Handles MenuSavePanel.MouseDown
        PageContextMenu.Items.Clear()
        Dim oSave As ToolStripItem = PageContextMenu.Items.Add(StringFormatter.Format("MenuSave"))
        ' Tags 0 and 1 are the Save and Save As values that HandleToolMenuClick expects.
        oSave.Tag = 0
        AddHandler oSave.Click, AddressOf HandleToolMenuClick
        Dim oSaveAs As ToolStripItem = PageContextMenu.Items.Add(StringFormatter.Format("MenuSaveAs"))
        oSaveAs.Tag = 1
        AddHandler oSaveAs.Click, AddressOf HandleToolMenuClick
        Dim oSaveCloud As ToolStripItem = PageContextMenu.Items.Add(StringFormatter.Format("MenuSaveCloud"))
        ' Same cloud handler as in the Open menu, but tagged with the Save dialog mode.
        oSaveCloud.Tag = CInt(FileBrowserForm.DialogMode.Save)
        AddHandler oSaveCloud.Click, AddressOf ApplyMenuChoiceClick
        ShowPanelMenu(oPanel)
    End Sub

    ''' <summary>
    ''' Shows PageContextMenu under a button of the menu bar, as the other menu bar menus do.
    ''' </summary>
    Private Sub ShowPanelMenu(ByVal oPanel As Panel)
        For Each oItem As ToolStripItem In PageContextMenu.Items
            oItem.BackColor = AppUtilities.MenuBackColor
            oItem.ForeColor = Color.White
        Next
        Dim ptMenu As Point
        If LocaleSettings.IsRightToLeft Then
            ' In right-to-left layout, the menu's right edge lines up 2 pixels past the panel's
            ' right edge. For example, a panel at Left 100, Width 80 with a 200-wide menu gives x
            ' = 100 - 120 + 2 = -18, so the right edge sits at 182. Left-to-right places the menu
            ' 2 pixels left of the panel. In both cases it sits just below the panel.
            ptMenu = MenuLayout.PointToScreen(New Point(oPanel.Left - (PageContextMenu.Width - oPanel.Width) + 2, oPanel.Top + oPanel.Height))
            PageContextMenu.RightToLeft = RightToLeft.Yes
        Else
            ptMenu = MenuLayout.PointToScreen(New Point(oPanel.Left - 2, oPanel.Top + oPanel.Height))
            PageContextMenu.RightToLeft = RightToLeft.No
        End If
        ' Records which panel owns the open menu and starts hover polling, which
        ' OnMenuOpenTimerTick relies on.
        MenuOpenTimer.Tag = oPanel
        MenuOpenTimer.Enabled = True
        PageContextMenu.Show(ptMenu)
    End Sub
End Class
