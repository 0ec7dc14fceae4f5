Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Highlight drawn over a library preview while it is edited or deleted. EditTextHighlight and
    ''' RemoveTextItem set Rect and Alpha and refresh ContentPanel1, and both clear the highlight
    ''' again in Finally.
    ''' </summary>
    Private m_oTextHighLight As HighlightState


#Region "Texts/Buttons"

	''' <summary>
	''' Looks up the element being drag-moved in MainBrowser and walks up its ancestors to the first
	''' one whose id starts with a string-table prefix. sCurrentEmailSection receives the last 36
	''' characters of that ancestor's id only if that id equals sCurrentSection and the ancestor has
	''' exactly one child. In every other case the ByRef argument keeps the value the caller passed.
	''' </summary>
	Private Sub GetDragMoveTargetId(ByVal sCurrentSection As String, ByRef sCurrentEmailSection As String)

		Dim eCurrentElement As HtmlElement = MainBrowser.Document.All(m_oElmDragMove.Id)
		If eCurrentElement Is Nothing Then Exit Sub
		Dim eCurrentElement_Temp As HtmlElement = eCurrentElement.Parent
		Do Until eCurrentElement_Temp Is Nothing
			Dim bIdIsEmailStuff As Boolean = ElementHelper.GetElementId(eCurrentElement_Temp).StartsWith(StringTable.GetString("", 61144))
			If bIdIsEmailStuff Then Exit Do
			eCurrentElement_Temp = eCurrentElement_Temp.Parent
		Loop
		If eCurrentElement_Temp Is Nothing Then Exit Sub
		If eCurrentElement_Temp.Id = sCurrentSection Then
			If eCurrentElement_Temp.Children.Count = 1 Then
				' The matching ancestor id must be at least 36 characters long; otherwise
				' Substring throws and the exception leaves this method.
				sCurrentEmailSection = (eCurrentElement_Temp.Id).Substring(eCurrentElement_Temp.Id.Length() - 36)
			End If
		End If
	End Sub

	''' <summary>
	''' Turns the drop index of Document.BlockDragInsert into an insertion anchor. Both markers are
	''' cleared, then exactly one is set to a neighbouring library item id; when the library is
	''' empty, the before marker gets a string-table value instead.
	''' </summary>
	Private Sub SetDragInsertMarkers(ByVal sender As Object, ByVal e As StyleModel.InsertEventArgs) Handles Document.BlockDragInsert

		Try

			Me.m_sBlkDragInsertBefore = String.Empty
			Me.m_sBlkDragInsertAfter = String.Empty

			Dim bFirstElement As Boolean = True

			' Select Case on a True variable runs the first Case whose condition is True, so the
			' order matters: the empty check must stay first, or LibItems(0) would be read on an
			' empty list. Example with 3 items: Index 0 sets the marker before item 0, Index 3
			' after item 2, and Index 2 after item 1.
			Select Case bFirstElement
				Case Document.LibItems.Count = 0
					m_sBlkDragInsertBefore = StringTable.GetString("", 58858)
				Case e.Index = 0  'begin
					m_sBlkDragInsertBefore = Document.LibItems(0).Id
				' Gives the same item the Else branch would, since Count - 1 equals Index - 1
				' here.
				Case e.Index = Document.LibItems.Count    'end
					m_sBlkDragInsertAfter = Document.LibItems(Document.LibItems.Count - 1).Id
				' An index below 0 or above Count makes the lookup throw, and the handler below
				' logs it.
				Case Else
					m_sBlkDragInsertAfter = Document.LibItems(e.Index - 1).Id
			End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60236), "", False)
        End Try

    End Sub
    ''' <summary>
    ''' Inserts a block into the document between two ApplyStyle calls: the first gets the bytes
    ''' from before the insert and False, the second the current DocumentBytes and True. When
    ''' bExpChoice is False and an old folder is given, that folder is deleted first and GUID
    ''' renewal is skipped. The new block's id is stored in m_sNextTabSelection.
    ''' </summary>
    Private Sub SaveTextContent(ByVal sTabSel As String, ByVal bComposit As Byte(), ByVal sSubFolder As String, ByVal sText As String, ByVal bExpChoice As Boolean, Optional ByVal sOldTextFolder As String = "")
        Try

            ' There is nothing to insert when both the folder and the text are empty.
            If sSubFolder = String.Empty AndAlso sText = String.Empty Then Exit Sub

            Dim sDialogText As String = String.Empty
            If bExpChoice Then
                sDialogText = StringTable.GetString("", 59978)
            Else
                sDialogText = StringTable.GetString("", 58826)
            End If

            Dim bCompositCancel As Byte() = Nothing
            ' Waits until a running async save reaches status 2 or higher. Each pass pumps
            ' messages with DoEvents and sleeps 100 ms. An abort request or an error status
            ' throws, and the Catch turns that into a cancelled pending step and a message.
            If m_oAsyncSave IsNot Nothing Then
                While m_oAsyncSave.Status < 2
                    My.Application.DoEvents()
                    If m_bAbortAsyncWait OrElse m_oAsyncSave.Status = AsyncSaveJob.JobStatus.Error Then
                        Throw New Exception(StringFormatter.Format(StringTable.GetString("", 57739), New String() {}))
                    End If
                    System.Threading.Thread.Sleep(100)
                End While
            End If

            If m_oAsyncSave IsNot Nothing Then bCompositCancel = m_oAsyncSave.CompositDuringCancel
            ' The bytes kept by the async save during cancel take precedence; a missing or empty
            ' array falls back to the current DocumentBytes.
            If bCompositCancel Is Nothing OrElse bCompositCancel.Length = 0 Then
                bCompositCancel = DocumentBytes
            End If

            ApplyStyle(sDialogText, HistoryState.ChangeKind.ContentsChange, bCompositCancel, False, "", Nothing, "", "", False, Nothing, 0)
            bCompositCancel = Nothing


            ' Setting glb_bDontRenewGuids skips RenewGuids below. Finally resets it, so it never
            ' carries over into a later call.
            If bExpChoice = False AndAlso sOldTextFolder <> String.Empty Then
                Document.DeleteDirectory(sOldTextFolder, False)
                AppUtilities.glb_bDontRenewGuids = True
            End If

            Dim oAddedLibItem As HtmlBlock = Document.InsertBlockCopy(sTabSel, bComposit, sSubFolder, sText, Nothing)


            ' A failed insert cancels the pending undo step and exits; Finally still resets the
            ' flag and the cursor.
            If oAddedLibItem Is Nothing Then
                UndoRedo.CancelPendingStep()
                Exit Sub
            End If

            ResetBlockNavigation()

            Dim bRenewed As Boolean = False
            If Not AppUtilities.glb_bDontRenewGuids Then
                bRenewed = oAddedLibItem.RenewGuids(Document.Composits, Document.Composits)
            End If
            ' Navigation is reset a second time only when RenewGuids reports that it changed ids.
            If bRenewed Then
                ResetBlockNavigation()
            End If

            m_sNextTabSelection = oAddedLibItem.Id

            ApplyStyle(sDialogText, HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)

        Catch ex As Exception
            ' The pending undo step is cancelled before reporting, and the message box appears
            ' only outside silent mode.
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, StringTable.GetString("", 58020), "", False)
            Me.Cursor = Cursors.Default
            If AppUtilities.SilentMode = False Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
            Exit Sub
        Finally
            AppUtilities.glb_bDontRenewGuids = False
            Me.Cursor = Cursors.Default
        End Try

	End Sub

	''' <summary>
	''' Reloads the text library from glb_TextData with the force flag set, scrolls to the category
	''' now selected in the combo box and returns focus to the browser document.
	''' </summary>
	Private Sub RefreshTextLibrary(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentComboBox1.SelectedIndexChanged
		Dim rs As DataSet = AppUtilities.glb_TextData
		Dim iTable As Integer = 0
		Dim bForce = True
		RefreshOnDataChange(rs, iTable, bForce)
		ScrollToCategory(CType(sender, ComboBox), MelroliaLibraryViewEnum.Texts)
		FocusBrowserDocument()
	End Sub
	''' <summary>
	''' The hovered and normal images of the texts view button come from CreateViewButtonImage with
	''' True and False.
	''' </summary>
	Private Sub UpdateTextPreviewImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentPicture1.MouseEnter
		Try
			ContentPicture1.Image = CType(CreateViewButtonImage(True, MelroliaLibraryViewEnum.Texts, 0), Image)
		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 63212), "", False)
		End Try
	End Sub
	Private Sub ResetTextPreviewImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentPicture1.MouseLeave
		Try
			ContentPicture1.Image = CType(CreateViewButtonImage(False, MelroliaLibraryViewEnum.Texts, 0), Image)
		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 60496), "", False)
		End Try
	End Sub
	''' <summary>
	''' Starts a drag only for the left button and only after OnItemDragStart armed it, with Escape
	''' not pressed and no library operation running. The picture's Tag holds the library item id.
	''' </summary>
	Private Sub OnLibraryItemMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Try
			If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
			If Not m_bTextDragInit OrElse m_bEscapePressed OrElse m_eLibraryOperation <> LibraryOperation.None Then
				Exit Sub
			End If

			Dim _picb As PictureBox = TryCast(sender, PictureBox)
			If _picb Is Nothing Then Exit Sub

			BeginBlockDrag(CInt(_picb.Tag), DpiScaler.ScaleImage(_picb.Image), e.Location, LibraryOperation.Text, False, Nothing)

		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 59757), "", False)
		End Try

	End Sub
	''' <summary>
	''' The left button only restores the default cursor, undoing the grab cursor set in
	''' OnItemDragStart. Any other button opens a three-entry menu, tagged 1, 2 and 3, for the item,
	''' except over ContentPicture1. Ids below 1000000 are ignored unless DeveloperMode is on. The
	''' item id reaches OnContextMenuItemClick3 through PageContextMenu.Tag.
	''' </summary>
	Private Sub ShowItemContextMenu(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Try

			Dim _picb As PictureBox = TryCast(sender, PictureBox)

			If _picb Is Nothing Then Exit Sub
			Select Case e.Button
				Case Windows.Forms.MouseButtons.Left

					_picb.Cursor = CursorHelper.GetDefaultCursor(Me.Cursor)

				Case Else
					If _picb Is ContentPicture1 Then Exit Sub
					Dim nLibItemId As Integer = CInt(Val(_picb.Tag))
					Dim nPreselect As Integer = nLibItemId

					If AppUtilities.DeveloperMode = False AndAlso nPreselect < 1000000 Then Exit Sub

					' PageContextMenu is shared with BuildTextContextMenu, so its items are
					' replaced here.
					PageContextMenu.Items.Clear()

					Dim tsmiAddClick As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetString("", 62443), New String() {}) & StringTable.GetString("", 59775)), ToolStripMenuItem)
					tsmiAddClick.Image = AppUtilities.RenderMenuIcon(My.Resources.ibm, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
					tsmiAddClick.Tag = 1
					tsmiAddClick.BackColor = AppUtilities.clrMelroliaMenuBack
					tsmiAddClick.ForeColor = Color.White
					AddHandler tsmiAddClick.Click, AddressOf OnContextMenuItemClick3
					CType(PageContextMenu.Items.Add(StringTable.GetString("", 61008)), ToolStripSeparator).BackColor = AppUtilities.clrMelroliaMenuBack

					Dim tsmiAddNew As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetString("", 57500), New String() {}) & StringTable.GetString("", 59775)), ToolStripMenuItem)
					tsmiAddNew.Image = AppUtilities.RenderMenuIcon(My.Resources.ilh, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
					tsmiAddNew.Tag = 2
					tsmiAddNew.BackColor = AppUtilities.clrMelroliaMenuBack
					tsmiAddNew.ForeColor = Color.White
					AddHandler tsmiAddNew.Click, AddressOf OnContextMenuItemClick3
					Dim tsmiCorrectCurrent As ToolStripMenuItem = CType(PageContextMenu.Items.Add(StringFormatter.Format(StringTable.GetString("", 63739), New String() {CType(ContentComboBox1, ComboBox).Text})), ToolStripMenuItem)
					tsmiCorrectCurrent.Image = AppUtilities.RenderMenuIcon(My.Resources.ieq, RotateFlipType.RotateNoneFlipNone, PageContextMenu.ImageScalingSize, Nothing, True, 0.0F)
					tsmiCorrectCurrent.Tag = 3
					tsmiCorrectCurrent.BackColor = AppUtilities.clrMelroliaMenuBack
					tsmiCorrectCurrent.ForeColor = Color.White
					AddHandler tsmiCorrectCurrent.Click, AddressOf OnContextMenuItemClick3

					PageContextMenu.Tag = nPreselect
					PageContextMenu.Show(_picb, e.Location)
			End Select

		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 59511), "", False)
		End Try

	End Sub

	''' <summary>
	''' Reads the item id from PageContextMenu.Tag and looks it up among the visible previews of
	''' m_atContinouosScrollPreviewData(2) to get its bounds and category. Tag 3 deletes the
	''' category and is handled before the id checks, so it runs even when the id is not found and
	''' sCategory is empty. Tags 1 and 2 need a visible id of at least 1000000: tag 1 opens the edit
	''' dialog, and tag 2 removes the item after a confirmation.
	''' </summary>
	Private Sub OnContextMenuItemClick3(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Try

			Dim oComm As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
			If oComm Is Nothing Then Exit Sub

			Dim nType As Integer = CInt(Val(PageContextMenu.Tag))

			Dim nPreselect As Integer = 0

			Dim oRect As Rectangle = Rectangle.Empty
			Dim sCategory As String = String.Empty
			For Each oD As PreviewItem In m_atContinouosScrollPreviewData(2).VisibleData
				If oD.Id = nType Then
					nPreselect = nType
					oRect = oD.PreviewBounds
					sCategory = oD.Category
					Exit For
				End If
			Next

			If Val(oComm.Tag) = 3 Then
				DeleteLibraryItems(MelroliaLibraryViewEnum.Texts, sCategory)
				Exit Sub
			End If

			If nType < 1000000 Then Exit Sub
			If nPreselect = 0 Then Exit Sub
			Select Case Val(oComm.Tag)
				Case 1
					EditTextHighlight(nPreselect, oRect)
				Case 2
					RemoveTextItem(nPreselect, oRect, True)
			End Select

		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 59140), "", False)
			If AppUtilities.SilentMode = False Then
				ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
			End If
			Exit Sub
		End Try
	End Sub

	Private Sub OnPreviewMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim oDragStartPic As PictureBox = TryCast(sender, PictureBox)

		If oDragStartPic IsNot Nothing Then
			HighlightPictureItem(oDragStartPic)
		End If
	End Sub


	''' <summary>
	''' Arms a drag on a left press: it clears the Escape flag, sets m_bTextDragInit, remembers the
	''' picture and shows the grab cursor. A sender that is not a PictureBox makes CType throw, and
	''' the error is logged.
	''' </summary>
	Private Sub OnItemDragStart(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Try
			Select Case e.Button
				Case Windows.Forms.MouseButtons.Left
					m_bEscapePressed = False
					m_bTextDragInit = True
					Dim oDragStartPic As PictureBox = CType(sender, PictureBox)
					m_picLastDragItemClicked = oDragStartPic
					oDragStartPic.Cursor = CursorHelper.CreateGrabCursor(Me.Cursor)
			End Select
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59747), "", False)
        End Try
    End Sub

    Private Sub HighlightPictureItem(ByVal oDragStartPic As System.Windows.Forms.PictureBox)
        EditTextHighlight(CInt(Val(oDragStartPic.Tag)), oDragStartPic.Bounds)
    End Sub

    ''' <summary>
    ''' Highlights the preview, opens BlockPropertiesForm modally behind a lightbox and acts on the
    ''' result. OK reloads the combo with the returned name and refreshes the texts view; Abort
    ''' removes the item without asking. Only OK leads to FlashHighlight, and Finally always clears
    ''' the highlight, including after Exit Sub.
    ''' </summary>
    Private Sub EditTextHighlight(ByVal nPreselect As Integer, ByVal oRect As Drawing.Rectangle)

        Try
            If nPreselect < 1000000 Then Exit Sub
            m_oTextHighLight.Rect = oRect

            ' Inflate grows each side by the scaled pen size, then one scaled pixel is added to
            ' the width and height. Example at 100% scale with pen size 2: a 100 x 40 rectangle at
            ' (10, 10) becomes 104 x 44 at (8, 8), then 105 x 45.
            m_oTextHighLight.Rect.Inflate(DpiScaler.Scale(m_iHighlightPenSize), DpiScaler.Scale(m_iHighlightPenSize))
            m_oTextHighLight.Alpha = 255
            m_oTextHighLight.Rect.Width += DpiScaler.Scale(1)
            m_oTextHighLight.Rect.Height += DpiScaler.Scale(1)
            ContentPanel1.Refresh()

            Dim bModificationSuccess = False

            Using dlgAddNew As New BlockPropertiesForm(nPreselect, LibraryOperation.Text)

                SetLightboxVisible(True, True, 0UI)
                Dim dr As DialogResult = dlgAddNew.ShowDialog(Me)
                If dr = DialogResult.OK Then
                    Dim sName As String = dlgAddNew.SelectedTextItem
                    PopulateLibraryCombo(AppUtilities.glb_TextData, ContentComboBox1, sName, False)

                    SetLibraryView(MelroliaLibraryViewEnum.Texts)
                    RefreshOnDataChange(AppUtilities.glb_TextData, nPreselect, True)

                    bModificationSuccess = True
                ElseIf dr = DialogResult.Abort Then
                    RemoveTextItem(nPreselect, oRect, False)
                End If
                SetLightboxVisible(False, True, 0UI)
            End Using

            If bModificationSuccess = False Then Exit Sub

            FlashHighlight(nPreselect, ContentPanel1, m_oTextHighLight, StringTable.GetString("", 61566))

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 62095), "", False)
            If AppUtilities.SilentMode = False Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
            Exit Sub
        Finally
            m_oTextHighLight.Rect = Rectangle.Empty
            m_oTextHighLight.Alpha = 0
            ContentPanel1.Refresh()
        End Try

    End Sub

    Private Sub DeleteTextItemFromPicture(ByVal oPic As PictureBox, ByVal bModified As Boolean)
        RemoveTextItem(CInt(Val(oPic.Tag)), oPic.Bounds, bModified)
    End Sub

    ''' <summary>
    ''' Removes the data row with the given id from glb_TextData, saves the library, deletes the
    ''' item's folder and reloads the combo and the view. With bModified True the user must confirm
    ''' first; Cancel leaves before anything changes, and Finally clears the highlight either way.
    ''' </summary>
    Private Sub RemoveTextItem(ByVal nLibItemId As Integer, ByVal oRect As Drawing.Rectangle, ByVal bModified As Boolean)

        Try
            If nLibItemId < 1000000 Then Exit Sub

            m_oTextHighLight.Rect = oRect

            m_oTextHighLight.Rect.Inflate(DpiScaler.Scale(m_iHighlightPenSize), DpiScaler.Scale(m_iHighlightPenSize))
            m_oTextHighLight.Alpha = 255
            ContentPanel1.Refresh()

            If bModified Then
                Dim sMods As String = StringFormatter.Format(StringTable.GetString("", 58552), New String() {})
                If ShowMessageBox(sMods, CType(33, AppUtilities.MessageSeverity), True) = MsgBoxResult.Cancel Then Exit Sub
            End If
            ' The selected entry is kept by its text so it can be selected again after the combo
            ' is refilled; with nothing selected this throws and the method ends in the Catch.
            Dim sSavedId As String = ContentComboBox1.SelectedItem.ToString

            Dim sDelete As String = String.Empty
            ' Walks backwards and stops at the first match, so the last row with this id is
            ' removed and RemoveAt does not shift rows still to be visited. The library is saved
            ' even when no row matched.
            For i As Integer = AppUtilities.glb_TextData.Tables(0).Rows.Count - 1 To 0 Step -1
                Dim testrow As DataRow = AppUtilities.glb_TextData.Tables(0).Rows(i)
                If (testrow(StringTable.GetString("", 57912)) = nLibItemId) Then
                    sDelete = CStr(testrow(StringTable.GetString("", 60941)))
                    AppUtilities.glb_TextData.Tables(0).Rows.RemoveAt(i)
                    Exit For
                End If
            Next
            AppUtilities.SaveLibraryData(AppUtilities.glb_TextData, LibraryOperation.Text)
            Dim sFull As String = IO.Path.Combine(AppUtilities.LibraryFolder, sDelete)
            ' Delete folder
            If sDelete <> String.Empty AndAlso System.IO.Directory.Exists(sFull) Then
                Try
                    System.IO.Directory.Delete(sFull, True)
                Catch ex As Exception
                    ' Einfach Gradverfahren, Verzeichnis evtl. existiert nicht, da LibItem bereits geloscht wurde
                End Try
            End If
            PopulateLibraryCombo(AppUtilities.glb_TextData, ContentComboBox1, sSavedId, False)

            RefreshOnDataChange(AppUtilities.glb_TextData, 0, True)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60032), "", False)
            If AppUtilities.SilentMode = False Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
            Exit Sub
        Finally
            m_oTextHighLight.Rect = Rectangle.Empty
            m_oTextHighLight.Alpha = 0
            ContentPanel1.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Same hover image swap as for texts, applied to the buttons view.
    ''' </summary>
    Private Sub UpdateButtonPreviewImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentPicture2.MouseEnter
        Try

            ContentPicture2.Image = CType(CreateViewButtonImage(True, MelroliaLibraryViewEnum.Buttons, 0), Image)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 63236), "", False)
        End Try
    End Sub
    Private Sub ResetButtonPreviewImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentPicture2.MouseLeave
        Try

            ContentPicture2.Image = CType(CreateViewButtonImage(False, MelroliaLibraryViewEnum.Buttons, 0), Image)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 57857), "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Same refresh as RefreshTextLibrary, using glb_ButtonData and the buttons view.
    ''' </summary>
    Private Sub RefreshButtonLibrary(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentComboBox2.SelectedIndexChanged
        Dim rs As DataSet = AppUtilities.glb_ButtonData
        Dim iTable As Integer = 0
        Dim bForce = True
        RefreshOnDataChange(rs, iTable, bForce)
        ScrollToCategory(CType(sender, ComboBox), MelroliaLibraryViewEnum.Buttons)
        FocusBrowserDocument()


    End Sub

#End Region

End Class
