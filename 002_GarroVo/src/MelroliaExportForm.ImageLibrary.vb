Imports System.IO
Imports msplugin
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Web
Imports System.ComponentModel

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Highlight drawn around the image being edited or deleted. ShowImageOptions and
    ''' DeleteImageById set Rect and Alpha, refresh ContentPanel3, and clear both again in their
    ''' Finally blocks.
    ''' </summary>
    Private m_oImageHighLight As HighlightState


#Region " Methods "

    Private Sub pcbLibrary_MouseDown(ByVal e As Object, ByVal m As System.Windows.Forms.MouseEventArgs)
        Try
            Dim pcb As PictureBox = TryCast(e, PictureBox)

            ' The loop runs at most once; Exit While serves as a break out of the Select.
            While (pcb IsNot Nothing)

                Select Case (m.Button)
                    Case System.Windows.Forms.MouseButtons.Left
                        ' The open-hand cursor set here is replaced by the grab cursor in
                        ' pcbLibrary_MouseMove when a left drag starts.
                        pcb.Cursor = CursorHelper.CreateOpenHandCursor(Me.Cursor)
                        If (pcb Is ContentPicture3 AndAlso AppUtilities.GetSetting(StringTable.htk("", 61887), True) = True) Then
                            SetLightboxVisible(True, True, 0UI)
                            Using frm As New MessageDialog(StringFormatter.Format(StringTable.htk("", 57601)), StringTable.htk("", 62583), StringTable.htk("", 60785))
                                frm.ShowDialog(Me)
                                ' The setting is saved as the inverse of the checkbox, so ticking
                                ' it stops the dialog from appearing on later clicks of
                                ' ContentPicture3.
                                AppUtilities.SaveSetting(StringTable.htk("", 61887), Not (frm.FlagCheckBox.Checked))
                            End Using
                            SetLightboxVisible(False, True, 0UI)
                        End If
                    Case Else
                        ' ContentPicture3 never gets a context menu.
                        If (pcb Is ContentPicture3) Then Exit Sub

                        ' Val turns a non-numeric Tag into 0. Ids below 1000000 get a menu only in
                        ' developer mode.
                        Dim id As Integer = CInt(Val(pcb.Tag))
                        If (Not (AppUtilities.DeveloperMode) AndAlso id < 1000000) Then Exit Sub

                        ' The menu is rebuilt on every click, so the handlers are attached to
                        ' fresh items each time.
                        PageContextMenu.Items.Clear()

                        Dim AddImageItem As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.htk("", 62591)) & StringTable.htk("", 59775)), ToolStripMenuItem)
                        AddImageItem.Image = AppUtilities.RenderMenuIcon(My.Resources.ibm, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0F)
                        ' The Tag chooses the action in OnImageLibraryMenuClick: 1 opens the
                        ' options dialog, 2 deletes with confirmation, 3 deletes the category.
                        AddImageItem.Tag = 1
                        AddImageItem.BackColor = AppUtilities.MenuHighlightColor
                        AddImageItem.ForeColor = Color.White
                        AddHandler AddImageItem.Click, AddressOf OnImageLibraryMenuClick
                        DirectCast(PageContextMenu.Items.Add(StringTable.htk("", 61008)), ToolStripSeparator).BackColor = AppUtilities.MenuHighlightColor

                        Dim ApplySelectedLibOptionItem As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.htk("", 60271)) & StringTable.htk("", 59775)), ToolStripMenuItem)
                        ApplySelectedLibOptionItem.Image = AppUtilities.RenderMenuIcon(My.Resources.ilh, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0F)
                        ApplySelectedLibOptionItem.Tag = 2
                        ApplySelectedLibOptionItem.BackColor = AppUtilities.MenuHighlightColor
                        ApplySelectedLibOptionItem.ForeColor = Color.White
                        AddHandler ApplySelectedLibOptionItem.Click, AddressOf OnImageLibraryMenuClick

                        Dim ApplyWithOption As ToolStripMenuItem = DirectCast(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.htk("", 63739), ContentComboBox3.Text)), ToolStripMenuItem)
                        ApplyWithOption.Image = AppUtilities.RenderMenuIcon(My.Resources.ieq, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0F)
                        ApplyWithOption.Tag = 3
                        ApplyWithOption.BackColor = AppUtilities.MenuHighlightColor
                        ApplyWithOption.ForeColor = Color.White
                        AddHandler ApplyWithOption.Click, AddressOf OnImageLibraryMenuClick

                        ' The clicked preview's id travels to OnImageLibraryMenuClick through the
                        ' menu's Tag.
                        PageContextMenu.Tag = id
                        PageContextMenu.Show(pcb, m.Location)
                End Select

                Exit While

            End While
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 58353), "", False)
            ' Hides the lightbox in case the exception interrupted the dialog shown above.
            SetLightboxVisible(False, True, 0UI)
        End Try

    End Sub
    ''' <summary>
    ''' Handles the context menu built in pcbLibrary_MouseDown. It reads the preview id from
    ''' PageContextMenu.Tag and acts on the item's Tag value.
    ''' </summary>
    Private Sub OnImageLibraryMenuClick(ByVal e As Object, ByVal m As System.EventArgs)
        Try
            Dim oMenuItem As ToolStripMenuItem = TryCast(e, ToolStripMenuItem)
            While (oMenuItem IsNot Nothing)

                Dim id As Integer = 0
                Dim iPreviewId As Integer = CInt(Val(PageContextMenu.Tag))
                Dim rPreviewBounds As Rectangle = Rectangle.Empty
                Dim sCategory As String = String.Empty

                ' Looks the id up among the currently visible previews of preview set 3. If that
                ' preview is not visible, id stays 0 and the category stays empty.
                For Each obj As PreviewItem In Me.m_atContinouosScrollPreviewData(3).VisibleData
                    If obj.Id = iPreviewId Then
                        id = iPreviewId
                        rPreviewBounds = obj.PreviewBounds
                        sCategory = obj.Category
                        Exit For
                    End If
                Next

                Select Case (Val(oMenuItem.Tag))
                    Case 3
                        ' Tag 3 is handled before the id checks, so it runs even when the preview
                        ' was not found, with an empty category.
                        DeleteLibraryItems(MelroliaLibraryViewEnum.Images, sCategory)
                        Exit While
                End Select

                ' Tags 1 and 2 apply only to ids of 1000000 or above whose preview is visible.
                If iPreviewId < 1000000 Then
                    Exit Sub
                End If

                If (id = 0) Then
                    Exit Sub
                End If

                Select Case Val(oMenuItem.Tag)
                    Case 1
                        ShowImageOptions(id, rPreviewBounds)
                    Case 2
                        DeleteImageById(id, rPreviewBounds, True)
                End Select

                Exit While
            End While
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 62954), "", False)
            If (Not (AppUtilities.SilentMode)) Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any button release opens the options dialog. ShowImageOptions itself ignores ids below
    ''' 1000000.
    ''' </summary>
    Private Sub pcbLibrary_MouseUp(ByVal e As Object, ByVal m As System.Windows.Forms.MouseEventArgs)
        Dim pcb As PictureBox = TryCast(e, PictureBox)
        If (pcb IsNot Nothing) Then
            ExecuteImageSelection(pcb)
        End If
    End Sub
    Private Sub pcbLibrary_MouseMove(ByVal e As System.Object, ByVal m As System.Windows.Forms.MouseEventArgs)
        Try
            ' A left-button move arms dragging: it clears the escape flag, records the picture box
            ' and switches to the grab cursor. A sender that is not a PictureBox makes the
            ' DirectCast throw, which is logged.
            If (m.Button = System.Windows.Forms.MouseButtons.Left) Then
                Me.m_bEscapePressed = False
                m_bImageDragInit = True
                Dim pcb As PictureBox = DirectCast(e, PictureBox)
                m_picLastDragItemClicked = pcb
                pcb.Cursor = CursorHelper.CreateGrabCursor(Me.Cursor)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 62579), "", False)
        End Try
    End Sub
    Private Sub ExecuteImageSelection(ByVal pcb As PictureBox)
        ShowImageOptions(CInt(Val(pcb.Tag)), pcb.Bounds)
    End Sub
    ''' <summary>
    ''' Shows the properties dialog for image id e, with the preview's bounds m highlighted. On OK
    ''' it repopulates and refreshes the image view and flashes the item; on Abort it deletes the
    ''' image without asking.
    ''' </summary>
    Private Sub ShowImageOptions(ByVal e As Integer, ByVal m As Rectangle)
        Try
            ' This early exit is inside the Try, so the Finally still clears the highlight.
            If (e < 1000000) Then
                Exit Sub
            End If

            With (m_oImageHighLight)
                .Rect = m
                ' The highlight is grown by the scaled pen size on every side, plus one scaled
                ' pixel in width and height. A 100×80 rectangle with a pen of 2 becomes 104×84,
                ' then 105×85.
                .Rect.Inflate(DpiScaler.Scale(m_iHighlightPenSize), DpiScaler.Scale(m_iHighlightPenSize))
                .Alpha = 255
                .Rect.Width += DpiScaler.Scale(1)
                .Rect.Height += DpiScaler.Scale(1)
                Me.ContentPanel3.Refresh()
            End With

            Dim blnInsertSuccessful As Boolean = False


            Using frm As New BlockPropertiesForm(e, LibraryOperation.Image)
                SetLightboxVisible(True, True, 0UI)
                With (frm)
                    Select Case (.ShowDialog(Me))
                        Case Windows.Forms.DialogResult.OK
                            Dim oRemovedImageId As String = frm.ImageCategory
                            ' The category reported by the dialog becomes the selected entry of
                            ' the image combo.
                            PopulateLibraryCombo(AppUtilities.glb_ImageData, ContentComboBox3, oRemovedImageId, False)
                            SetLibraryView(MelroliaLibraryViewEnum.Images)
                            RefreshOnDataChange(AppUtilities.glb_ImageData, e, True)
                            blnInsertSuccessful = True
                        Case Windows.Forms.DialogResult.Abort
                            DeleteImageById(e, m, False)
                    End Select
                End With
                SetLightboxVisible(False, True, 0UI)
            End Using

            If (blnInsertSuccessful) Then
                ' The flash runs after the dialog is disposed, and before the Finally clears the
                ' highlight.
                FlashHighlight(e, ContentPanel3, m_oImageHighLight, StringTable.htk("", 59996))
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 57355), "", False)
            If (Not (AppUtilities.SilentMode)) Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            With (m_oImageHighLight)
                .Rect = Rectangle.Empty
                .Alpha = 0
                Me.ContentPanel3.Refresh()
            End With
        End Try
    End Sub

    Private Sub DeleteImage(ByVal e As PictureBox, ByVal o As Boolean)
        DeleteImageById(CInt(Val(e.Tag)), e.Bounds, o)
    End Sub
    ''' <summary>
    ''' Removes the image row whose id equals e, saves the library, deletes the image's folder and
    ''' refreshes the view. The confirm argument decides whether the user is asked first.
    ''' </summary>
    Private Sub DeleteImageById(ByVal e As Integer, ByVal m As Rectangle, ByVal confirm As Boolean)
        Try
            If (e < 1000000) Then
                Exit Sub
            End If

            With (m_oImageHighLight)
                .Rect = m
                .Rect.Inflate(DpiScaler.Scale(m_iHighlightPenSize), DpiScaler.Scale(m_iHighlightPenSize))
                .Alpha = 255
                Me.ContentPanel3.Refresh()
            End With

            If (confirm) Then
                ' Cancelling exits here, and the Finally still clears the highlight.
                If (Me.ShowMessageBox(StringFormatter.Format(StringTable.htk("", 58777)), AppUtilities.MessageSeverity.Question Or AppUtilities.MessageSeverity.OkCancel, True) = MsgBoxResult.Cancel) Then
                    Exit Sub
                End If
            End If

            ' The current combo selection is kept so it can be restored after repopulating. If
            ' nothing is selected this throws before any row is removed.
            Dim imgName As String = Me.ContentComboBox3.SelectedItem.ToString
            Dim strDirName As String = String.Empty
            ' Scans backwards and removes only the first row whose id matches, remembering its
            ' folder name.
            For iRow As Integer = AppUtilities.glb_ImageData.Tables(0).Rows.Count - 1 To 0 Step -1
                Dim dr As DataRow = AppUtilities.glb_ImageData.Tables(0).Rows.Item(iRow)
                If dr(StringTable.htk("", 57912)) = e Then
                    strDirName = dr(StringTable.htk("", 60941))
                    AppUtilities.glb_ImageData.Tables(0).Rows.RemoveAt(iRow)
                    Exit For
                End If
            Next
            ' The library is saved even when no row matched.
            AppUtilities.SaveLibraryData(AppUtilities.glb_ImageData, LibraryOperation.Image)
            Dim imgPath As String = Path.Combine(AppUtilities.ImageLibraryPath, strDirName)
            ' The empty check matters because Path.Combine with an empty name returns
            ' ImageLibraryPath itself, which would delete the whole library folder.
            If strDirName <> String.Empty AndAlso Directory.Exists(imgPath) Then
                Try
                    ' Errors from removing the folder are swallowed, so the combo and preview
                    ' refresh still run.
                    Directory.Delete(imgPath, True)
                Catch ex As Exception
                End Try
            End If
            PopulateLibraryCombo(AppUtilities.glb_ImageData, Me.ContentComboBox3, imgName, False)
            ' Refreshing with focus 0 redraws the previews without focusing any image.
            RefreshOnDataChange(AppUtilities.glb_ImageData, 0, True)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 59635), "", False)
            If (Not (AppUtilities.SilentMode)) Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            With (m_oImageHighLight)
                .Rect = Rectangle.Empty
                .Alpha = 0
                Me.ContentPanel3.Refresh()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Re-applies the style of a related element when the selected element's id has the expected
    ''' prefix. It rebuilds the containing block when elements carry that class, and otherwise
    ''' discards the pending undo step.
    ''' </summary>
    Private Sub UpdateJsElementsBasedOnStylePropertyChanges()
        Try
            Dim strChangedClassId As String = Document.SelectedElementId

            Select Case (strChangedClassId)
                Case (String.Empty)
                    Exit Sub
                Case Else
                    ' Ids without the prefix are left alone.
                    If (Not (strChangedClassId.StartsWith(StringTable.htk("", 58975)))) Then
                        Exit Sub
                    End If
            End Select

            Dim e As HtmlElement = MainBrowser.Document.GetElementById(strChangedClassId)

            If (e Is Nothing) Then
                Exit Sub
            End If

            ' A missing attribute becomes an empty string, and Val of that is 0. Any non-zero
            ' number stops the update.
            If (Val(String.Empty & e.GetAttribute(StringTable.htk("", 60357))) <> 0) Then
                Exit Sub
            End If

            ' The related element's id is the selected id with its prefix swapped for another
            ' prefix.
            Dim strSocialDivElemId As String = StringTable.htk("", 63259) & strChangedClassId.Replace(StringTable.htk("", 58975), String.Empty)

            Dim iconDiv As HtmlElement = MainBrowser.Document.GetElementById(strSocialDivElemId)
            If (iconDiv Is Nothing) Then
                Exit Sub
            End If

            ' ApplyStyle is called with False here and with True after the rebuild.
            ApplyStyle(StringTable.htk("", 58373), HistoryState.ChangeKind.ImageStyle, iconDiv.OuterHtml, False, strSocialDivElemId, Nothing, "", "", False, Nothing, 0)

            ' This list is captured before the rebuild and passed to AddBlocksWithWidthCheck
            ' afterwards.
            Dim aobjListOfNodesContainingThisClass As List(Of StyleModel.BlockImage) = Document.GetPercentWidthImagesOfClass(strChangedClassId)

            If (Document.HasElementsWithClass(strChangedClassId)) Then
                Document.RebuildContainingBlock(strChangedClassId)
                ' The element is looked up again after the rebuild. If it is gone, the throw sends
                ' control to the Catch, which drops the pending undo step.
                iconDiv = MainBrowser.Document.GetElementById(strSocialDivElemId)
                If (iconDiv Is Nothing) Then
                    Throw New Exception(StringTable.htk("", 59727))
                End If
                ApplyStyle(StringTable.htk("", 58373), HistoryState.ChangeKind.ImageStyle, iconDiv.OuterHtml, True, strSocialDivElemId, Nothing, "", "", False, Nothing, 0)
                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.htk("", 61483))
                Document.UpdateSelection()
                AddBlocksWithWidthCheck(aobjListOfNodesContainingThisClass)
            Else
                ' With no elements of that class, the pending undo step is dropped.
                UndoRedo.DropPendingStep()
            End If

        Catch ex As Exception
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, StringTable.htk("", 58253), "", False)
        Finally
            ' The lightbox is hidden on every path, including the early exits.
            SetLightboxVisible(False, True, 0UI)
        End Try
    End Sub
    ''' <summary>
    ''' A new social category refreshes the social previews with no focused item, scrolls to the
    ''' chosen category, then returns focus to the browser document.
    ''' </summary>
    Private Sub SocialCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContentComboBox4.SelectedIndexChanged
        Dim ds As DataSet = AppUtilities.glb_SocialData
        Dim iImgSel As Integer = 0

        RefreshOnDataChange(ds, iImgSel, True)
        ScrollToCategory(DirectCast(sender, ComboBox), MelroliaLibraryViewEnum.Socials)
        FocusBrowserDocument()

    End Sub
    Private Sub SocialViewButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContentPicture4.MouseEnter
        Try
            ' Hovering swaps in the highlighted view-button image, and leaving restores the normal
            ' one.
            ContentPicture4.Image = CreateViewButtonImage(True, MelroliaLibraryViewEnum.Socials, 0)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 63343), "", False)
        End Try
    End Sub
    Private Sub SocialViewButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContentPicture4.MouseLeave
        Try
            ContentPicture4.Image = CreateViewButtonImage(False, MelroliaLibraryViewEnum.Socials, 0)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 62941), "", False)
        End Try
    End Sub
    Private Sub Social_MouseMove(ByVal e As Object, ByVal m As System.Windows.Forms.MouseEventArgs)
        Try

            ' Only a left-button drag can start a block drag.
            If (m.Button <> System.Windows.Forms.MouseButtons.Left) Then
                Exit Sub
            End If

            ' Runs at most once, and only when a social drag was armed, Escape was not pressed and
            ' no library operation is in progress.
            While (m_bSocialDragInit AndAlso Not (m_bEscapePressed) AndAlso (m_eLibraryOperation = LibraryOperation.None))
                Dim objPcb = TryCast(e, PictureBox)
                If (objPcb Is Nothing) Then
                    Exit Sub
                End If
                ' CInt on a non-numeric Tag throws, which the Catch logs.
                BeginBlockDrag(CInt(objPcb.Tag), DpiScaler.ScaleImage(objPcb.Image), m.Location, LibraryOperation.Social, False, Nothing)
                Exit While
            End While

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 59388), "", False)
        End Try
    End Sub

#End Region

End Class
