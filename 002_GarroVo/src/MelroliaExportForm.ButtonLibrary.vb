Partial Friend Class MelroliaExportForm
  Inherits Form
    ''' <summary>
    ''' OnButtonMouseDown sets this flag back to False on each left press. While it is True, the
    ''' button and image mouse-move handlers do not start a drag.
    ''' </summary>
    Private m_bEscapePressed As Boolean
    ''' <summary>
    ''' OnButtonMouseDown sets this on a left press. OnButtonMouseMove starts a button drag only
    ''' when it is set.
    ''' </summary>
    Private m_bButtonDragInit As Boolean
    ''' <summary>
    ''' EditButton and DeleteButtonById set this to the tile's inflated bounds with Alpha 255, then
    ''' repaint ContentPanel2. In their Finally blocks they reset it to Rectangle.Empty with Alpha
    ''' 0, so the highlight goes away even after an error or an early exit.
    ''' </summary>
    Private m_oButtonHighLight As HighlightState
    ''' <summary>
    ''' A right-click on this picture box never opens the button context menu.
    ''' </summary>
    Private m_picSpacerSnippet As PictureBox

#Region " Picturebox Events Buttons & HTML Tags "

  ''' <summary>
  ''' Mouse move on button picture box
  ''' </summary>
  Private Sub OnButtonMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
    Try
      ' A drag starts only while the left button is held, after a mouse-down has armed it, when
      ' Escape has not been pressed, and while the library is in drag-and-drop mode.
      If Not (e.Button = MouseButtons.Left) Then Exit Sub

      If Not m_bButtonDragInit Then Exit Sub
      If m_bEscapePressed Then Exit Sub
      If m_eLibraryOperation <> LibraryOperation.DragAndDrop Then Exit Sub

      Dim pb As PictureBox = TryCast(sender, PictureBox)
      If (pb Is Nothing) Then Exit Sub
      ' The tag must hold a numeric button id, because CInt is applied to it directly. A
      ' non-numeric tag throws, and the Catch below only logs it. False is passed where the image
      ' handler passes its negative-id flag.
      BeginBlockDrag(CInt(pb.Tag), DpiScaler.ScaleImage(pb.Image), e.Location, LibraryOperation.Button, False, Nothing)

    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetString("", 61758), "", False)
    End Try
  End Sub

  ''' <summary>
  ''' Mouse click on button picture box
  ''' </summary>
  Private Sub ShowButtonContextMenu(ByVal sender As Object, ByVal e As MouseEventArgs)
    Try
      Dim pb As PictureBox = TryCast(sender, PictureBox)

      If (pb Is Nothing) Then Exit Sub


      ' The left button only swaps in the open-hand cursor. Any other button builds and shows the
      ' item menu.
      Select Case e.Button
        Case MouseButtons.Left
          pb.Cursor = CursorHelper.CreateOpenHandCursor(Me.Cursor)

        Case Else
          If pb Is m_picSpacerSnippet Then Exit Sub
          ' Val turns a missing or non-numeric tag into 0. That id falls in the built-in range, so
          ' the menu is suppressed outside developer mode.
          Dim iID As Integer = CInt(Val(pb.Tag))

          ' Ids up to 999999 are treated as built-in. For example, id 4200 returns here, while id
          ' 1000007 gets the menu. In developer mode every id passes.
          If Not (AppUtilities.DeveloperMode = True) AndAlso (iID <= 999999) Then Exit Sub ' don't show menu for default items

          ' One shared menu is rebuilt on each show, so the items and handlers from the previous
          ' show are dropped first.
          PageContextMenu.Items.Clear()

          'CREATE MODIFY OPTION
          Dim mItem As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetString("", 58111), New String() {}) & StringTable.GetString("", 59775)), ToolStripMenuItem)
          mItem.Image = AppUtilities.RenderMenuIcon(My.Resources.ibm, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
          ' The item tags 1, 2 and 3 are the action codes that OnContextMenuItemClick4 switches
          ' on: edit, delete button, and delete category.
          mItem.Tag = 1
          mItem.BackColor = AppUtilities.colDarkerGrayBackground
          mItem.ForeColor = Color.White
          AddHandler mItem.Click, AddressOf OnContextMenuItemClick4

          ' The cast succeeds only if the added item comes back as a ToolStripSeparator. Any other
          ' item type throws, and the Catch below logs it.
          Dim cmSeparator1 As ToolStripSeparator = CType(PageContextMenu.Items.Add(StringTable.GetString("", 61008)), ToolStripSeparator)
          cmSeparator1.BackColor = AppUtilities.colDarkerGrayBackground

          Dim aItem As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetString("", 62811), New String() {}) & StringTable.GetString("", 59775)), ToolStripMenuItem)
          aItem.Image = AppUtilities.RenderMenuIcon(My.Resources.ilh, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
          aItem.Tag = 2
          aItem.BackColor = AppUtilities.colDarkerGrayBackground
          aItem.ForeColor = Color.White
          AddHandler aItem.Click, AddressOf OnContextMenuItemClick4

          ' The third entry's text has the category currently shown in ContentComboBox2 formatted
          ' into it.
          Dim gItem As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetString("", 63739), New String() {CType(ContentComboBox2, ComboBox).Text})), ToolStripMenuItem)
          gItem.Image = AppUtilities.RenderMenuIcon(My.Resources.ieq, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
          gItem.Tag = 3
          gItem.BackColor = AppUtilities.colDarkerGrayBackground
          gItem.ForeColor = Color.White
          AddHandler gItem.Click, AddressOf OnContextMenuItemClick4

          ' The menu's Tag carries the clicked button id to the click handler, because the items
          ' themselves only hold action codes.
          PageContextMenu.Tag = iID
          PageContextMenu.Show(pb, e.Location)

      End Select

    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetString("", 63069), "", False)
    End Try
  End Sub

  ''' <summary>
  ''' Mouse click on a button context menu item
  ''' </summary>
  Private Sub OnContextMenuItemClick4(sender As Object, e As EventArgs)
    Try
      Dim mi As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
      If (mi Is Nothing) Then Exit Sub

      ' This is the id stored by ShowButtonContextMenu just before the menu was shown.
      Dim iID As Integer = CInt(Val(PageContextMenu.Tag))
      Dim iFoundID As Integer = 0
      Dim sButtonCategory As String = String.Empty
      Dim rAtomarPictureBounds As Rectangle = Rectangle.Empty

      ' The id is looked up among the visible entries of preview set 4 to get the tile's bounds
      ' (used for the highlight) and its category. If no entry matches, iFoundID stays 0, the
      ' bounds stay empty and the category stays empty.
      For Each tmpcsData As PreviewItem In m_atContinouosScrollPreviewData(4).VisibleData
        If (tmpcsData.Id <> iID) Then Continue For
        iFoundID = tmpcsData.Id
        rAtomarPictureBounds = tmpcsData.PreviewBounds
        sButtonCategory = tmpcsData.Category
        Exit For
      Next

      ' Deleting the category is handled before the built-in id check. It uses whatever category
      ' the lookup found, which is an empty string when nothing matched.
      If (Val(mi.Tag) = 3) Then
        DeleteLibraryItems(MelroliaLibraryViewEnum.Buttons, sButtonCategory)
        Exit Sub
      End If

      ' In developer mode the menu also opens for built-in ids, but edit and delete stop here for
      ' them.
      If (iID < 1000000) Then Exit Sub

      If (iFoundID <> 0) Then
        Select Case Val(mi.Tag)
          Case 1
            'Modify
            EditButton(iFoundID, rAtomarPictureBounds)

          Case 2
            ' True makes DeleteButtonById ask for confirmation before it removes anything.
            DeleteButtonById(iFoundID, rAtomarPictureBounds, True)

        End Select
      End If

    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetString("", 60045), "", False)
      If Not AppUtilities.SilentMode Then ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
    End Try
  End Sub

  ''' <summary>
  ''' Mouse up on button picture box
  ''' </summary>
  Private Sub OnButtonMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    ' Releasing any mouse button opens the editor through HighlightButton. EditButton then ignores
    ' ids below 1000000.
    Dim pb As PictureBox = TryCast(sender, PictureBox)
    If (pb IsNot Nothing) Then
      HighlightButton(pb)
    End If
  End Sub

  ''' <summary>
  ''' Mouse down on button picture box
  ''' </summary>
  Private Sub OnButtonMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    Try
      If e.Button = MouseButtons.Left Then
        ' A new press clears any earlier Escape and arms the drag that OnButtonMouseMove checks
        ' for.
        m_bEscapePressed = False
        m_bButtonDragInit = True
        ' DirectCast throws if the sender is not a PictureBox, and the Catch logs it. The clicked
        ' box is kept in m_picLastDragItemClicked.
        Dim pb As PictureBox = DirectCast(sender, PictureBox)
        m_picLastDragItemClicked = pb
        pb.Cursor = CursorHelper.CreateGrabCursor(Me.Cursor)
      End If

    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetString("", 62232), "", False)
    End Try
  End Sub

#End Region

#Region " Modify Button "

  Private Sub HighlightButton(ByVal pb As PictureBox)
    ' Val maps a non-numeric tag to 0, so EditButton returns at once.
    EditButton(CInt(Val(pb.Tag)), pb.Bounds)
  End Sub

  Private Sub EditButton(ByVal ID As Integer, ByVal AtomarPictureBounds As Rectangle)
    Try
      ' Built-in buttons (ids below 1000000) cannot be edited.
      If ID < 1000000 Then Exit Sub

      'Highlight button
      m_oButtonHighLight.Rect = AtomarPictureBounds
      ' The highlight is grown by the scaled pen size on every side so the frame draws outside the
      ' tile. For example, a scaled size of 3 turns a 100x40 tile at (10,10) into 106x46 at (7,7),
      ' and the next two lines make it 107x47.
      m_oButtonHighLight.Rect.Inflate(DpiScaler.Scale(m_iHighlightPenSize), DpiScaler.Scale(m_iHighlightPenSize))
      m_oButtonHighLight.Alpha = 255
      m_oButtonHighLight.Rect.Width += DpiScaler.Scale(1)
      m_oButtonHighLight.Rect.Height += DpiScaler.Scale(1)
      ' Refresh repaints immediately, so the highlight is visible before the modal dialog blocks
      ' the form.
      ContentPanel2.Refresh()

      Dim bChanges As Boolean

      Using dlg As New BlockPropertiesForm(ID, LibraryOperation.Button)
        ' A lightbox is shown behind the dialog and hidden again after it closes, whatever the
        ' result.
        SetLightboxVisible(True, True, 0UI)
        Select Case dlg.ShowDialog(Me)
          Case Windows.Forms.DialogResult.OK  'selection made OK clicked
            Dim newCategory As String = dlg.SelectedCategory
            ' After OK, the combo is repopulated with the category the dialog returned selected,
            ' the Buttons view is shown, and the data is refreshed for this id.
            PopulateLibraryCombo(AppUtilities.glb_ButtonData, ContentComboBox2, newCategory, False)
            SetLibraryView(MelroliaLibraryViewEnum.Buttons)
            RefreshOnDataChange(AppUtilities.glb_ButtonData, ID, True)
            bChanges = True

          ' Abort from the dialog means delete. False skips the confirmation prompt because the
          ' dialog has already decided.
          Case Windows.Forms.DialogResult.Abort 'delete selected
            DeleteButtonById(ID, AtomarPictureBounds, False)

        End Select
        SetLightboxVisible(False, True, 0UI)
      End Using

      ' The flash runs only after a successful edit, once the dialog is disposed and the lightbox
      ' is hidden.
      If bChanges Then
        FlashHighlight(ID, ContentPanel2, m_oButtonHighLight, StringTable.GetString("", 62259))
      End If

    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetString("", 61614), "", False)
      If Not AppUtilities.SilentMode Then ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)

    Finally
      m_oButtonHighLight.Rect = Rectangle.Empty
      m_oButtonHighLight.Alpha = 0
      ContentPanel2.Refresh()

    End Try
  End Sub

#End Region

#Region " Delete Button "

  Private Sub DeleteButtonForPicture(ByVal pb As PictureBox, ByVal bReplace As Boolean)
    DeleteButtonById(CInt(Val(pb.Tag)), pb.Bounds, bReplace)
  End Sub

  Private Sub DeleteButtonById(ByVal iID As Integer, ByVal AtomarPictureBounds As Rectangle, ByVal bReplace As Boolean)
    Try
      ' Built-in buttons cannot be deleted.
      If iID < 1000000 Then Exit Sub

      'Highlight button
      m_oButtonHighLight.Rect = AtomarPictureBounds
      m_oButtonHighLight.Rect.Inflate(DpiScaler.Scale(m_iHighlightPenSize), DpiScaler.Scale(m_iHighlightPenSize))
      m_oButtonHighLight.Alpha = 255
      ContentPanel2.Refresh()

      ' When confirmation is requested, choosing Cancel exits here. The Finally block still clears
      ' the highlight.
      If bReplace Then
        Dim sReplaceWarning As String = StringFormatter.Format(StringTable.GetString("", 57442), New String() {})
        If (ShowMessageBox(sReplaceWarning, AppUtilities.MessageSeverity.Question Or AppUtilities.MessageSeverity.OkCancel, True) = MsgBoxResult.Cancel) Then Exit Sub
      End If

      'Find the text part of the button category
      Dim sButtonName As String = ContentComboBox2.SelectedItem.ToString

      ' The row's node value names the button's folder under ButtonLibraryPath.
      Dim sButtonDataNode As String = String.Empty
      ' The loop walks backwards so RemoveAt does not shift rows it has not visited yet. Only the
      ' first match found from the end is removed.
      For idx As Integer = AppUtilities.glb_ButtonData.Tables(0).Rows.Count - 1 To 0 Step -1
        Dim row As DataRow = AppUtilities.glb_ButtonData.Tables(0).Rows(idx)
        If row(StringTable.GetString("", 57912)) = iID Then
          sButtonDataNode = CStr(row(StringTable.GetString("", 60941)))
          'Remove the item from the button dataset
          AppUtilities.glb_ButtonData.Tables(0).Rows.RemoveAt(idx)
          Exit For
        End If
      Next idx
      ' The library is saved even when no row matched.
      AppUtilities.SaveLibraryData(AppUtilities.glb_ButtonData, LibraryOperation.Button)

      'Delete dir
      Dim sButtonDir As String = System.IO.Path.Combine(AppUtilities.ButtonLibraryPath, sButtonDataNode)
      ' With an empty node, Path.Combine would return ButtonLibraryPath itself. The empty check
      ' keeps the whole library folder from being deleted.
      If sButtonDataNode <> String.Empty AndAlso IO.Directory.Exists(sButtonDir) Then
        Try
          ' A failed folder delete is ignored, so the data removal and the refresh below still
          ' complete.
          IO.Directory.Delete(sButtonDir, True)
        Catch
        End Try
      End If

      'Refresh everything from the Database
      PopulateLibraryCombo(AppUtilities.glb_ButtonData, ContentComboBox2, sButtonName, False)
      ' Unlike EditButton, no item id is passed here, only 0.
      RefreshOnDataChange(AppUtilities.glb_ButtonData, 0, True)    'Refresh the Snippets to match

    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetString("", 61168), "", False)
      If Not AppUtilities.SilentMode Then ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)

    Finally
      m_oButtonHighLight.Rect = Rectangle.Empty
      m_oButtonHighLight.Alpha = 0
      ContentPanel2.Refresh()

    End Try
  End Sub

#End Region

#Region " Apply Button Style "

  ''' <summary>
  ''' Apply the style of the selected Button/Object to the HTML.
  ''' </summary>
  Private Sub ApplyHtmlStyleChange()
    Try
      Dim sSelectedTag As String = Document.SelectedElementId
      ' Only a selected element whose id starts with the string-table prefix is restyled.
      If (sSelectedTag = String.Empty) Then Exit Sub
      If Not sSelectedTag.StartsWith(StringTable.GetString("", 58231)) Then Exit Sub

      Dim hepictureID As HtmlElement = MainBrowser.Document.GetElementById(sSelectedTag)
      If hepictureID Is Nothing Then Exit Sub

      'Find the ButtonBar/Signature
      Dim sButtonBarID As String = sSelectedTag.Replace(StringTable.GetString("", 58231), StringTable.GetString("", 61956))

      Dim heButtonBar As HtmlElement = MainBrowser.Document.GetElementById(sButtonBarID)
      If heButtonBar Is Nothing Then Exit Sub

      ' A bar whose numeric attribute is nonzero is left unchanged. The "" & guards against a
      ' Nothing attribute, and Val of an empty string is 0.
      If Val("" & heButtonBar.GetAttribute(StringTable.GetString("", 60357))) <> 0 Then Exit Sub

      ' ApplyStyle with False records the before-state as a pending undo step. The later call with
      ' True records the after-state. If no change happens, CancelPendingStep discards the pending
      ' step.
      ApplyStyle(StringTable.GetString("", 61280), HistoryState.ChangeKind.Button, hepictureID.OuterHtml, False, sSelectedTag, Nothing, "", "", False, Nothing, 0)

      ' The button bar blocks are captured before anything is deleted, so AddBlocksWithWidthCheck
      ' can add them back after the reload.
      Dim lstButtonBarData As List(Of StyleModel.BlockImage) = Document.GetButtonbarData(String.Empty)

      Dim tmpHasButtonBarData As Boolean = Document.HasButtonBarData(sSelectedTag)

      If Not tmpHasButtonBarData Then
        tmpHasButtonBarData = Document.HasButtonBarData(sSelectedTag)
      End If

      If tmpHasButtonBarData Then

        Document.DeleteButtonBarData(sSelectedTag)

        ' The element is read again after the deletion instead of reusing the earlier reference.
        ' If it is gone, the exception lands in the Catch, which cancels the pending undo step.
        hepictureID = MainBrowser.Document.GetElementById(sSelectedTag)
        If hepictureID Is Nothing Then Throw New Exception(StringFormatter.Format(StringTable.GetString("", 63549), New String() {}))

        ApplyStyle(StringTable.GetString("", 61280), HistoryState.ChangeKind.Button, hepictureID.OuterHtml, True, sSelectedTag, Nothing, "", "", False, Nothing, 0)

        AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.GetString("", 61622))

        ' The document is reloaded from the database first, and the captured blocks are re-added
        ' afterwards.
        Document.ReloadAndRefreshFromDB()

        AddBlocksWithWidthCheck(lstButtonBarData)
      Else
        UndoRedo.CancelPendingStep()
      End If

    Catch ex As Exception
      UndoRedo.CancelPendingStep()
      AppUtilities.LogError(ex, StringTable.GetString("", 61092), "", False)
    Finally
      ' The lightbox is hidden on every exit path.
      SetLightboxVisible(False, True, 0UI)
    End Try
  End Sub

#End Region

#Region " Events ImageData "

  ''' <summary>
  ''' Images category changed
  ''' </summary>
  Private Sub OnImagesComboChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ContentComboBox3.SelectedIndexChanged
    ' The image data is refreshed first, then the view scrolls to the newly selected category, and
    ' focus returns to the browser.
    RefreshOnDataChange(AppUtilities.glb_ImageData, 0, True)
    ScrollToCategory(DirectCast(sender, ComboBox), MelroliaLibraryViewEnum.Images)
    FocusBrowserDocument()
  End Sub

  Private Sub LoadSelectedImage(ByVal sender As Object, ByVal e As EventArgs) Handles ContentPicture3.MouseEnter
    Try
      ' On hover the picture shows the True variant of the view image, and on leave (below) it
      ' shows the False variant.
      ContentPicture3.Image = CType(CreateViewButtonImage(True, MelroliaLibraryViewEnum.Images, 0), Image)
    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetString("", 61805), "", False)
    End Try
  End Sub

  Private Sub LoadSelectedButton(ByVal sender As Object, ByVal e As EventArgs) Handles ContentPicture3.MouseLeave
    Try
      ContentPicture3.Image = CType(CreateViewButtonImage(False, MelroliaLibraryViewEnum.Images, 0), Image)
    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetString("", 59554), "", False)
    End Try
  End Sub
#End Region

  Private Sub OnImageMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Try

      If Not (e.Button = Windows.Forms.MouseButtons.Left) Then Exit Sub

      ' The same gates apply as for button drags, except that the arm flag is m_bImageDragInit.
      If Not m_bImageDragInit Then Exit Sub
      If m_bEscapePressed Then Exit Sub
      If m_eLibraryOperation <> LibraryOperation.DragAndDrop Then Exit Sub

      Dim pb As PictureBox = TryCast(sender, PictureBox)
      If (pb Is Nothing) Then Exit Sub
      ' The tag's sign carries a flag and its magnitude is the id. For example, a tag of "-42"
      ' starts a drag of image 42 with the flag set to True.
      Dim ImageID As Integer = CInt(Val(pb.Tag))
      BeginBlockDrag(Math.Abs(ImageID), DpiScaler.ScaleImage(pb.Image), e.Location, LibraryOperation.Image, (ImageID < 0), Nothing)

    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetString("", 59154), "", False)
    End Try
  End Sub


End Class
