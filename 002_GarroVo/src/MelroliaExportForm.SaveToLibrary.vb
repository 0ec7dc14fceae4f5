#Region "Imports"

Imports System.Collections.Generic
Imports System.Threading
Imports System.Text
Imports System.Web
Imports System.Drawing.Drawing2D


#End Region ' Imports

Partial Friend Class MelroliaExportForm
	Inherits System.Windows.Forms.Form
	Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

#Region "Methods"

#Region "Private"

	' Ask whether unsaved changes should be saved
	Private Function PromptSaveChanges() As Boolean
		' Returns True when the caller may go on: nothing is unsaved, the user answered No, or the
		' user answered Yes and SaveDocument succeeded. A failed save returns False.
		If Not UndoRedo.HasChanges Then Return True

		Dim sMessage As String = StringTable.GetString("", 61544)
		Dim eResult As MsgBoxResult = ShowMessageBox(StringFormatter.Format(sMessage), AppUtilities.MessageSeverity.Exclamation Or AppUtilities.MessageSeverity.YesNoCancel, False)

		If eResult = MsgBoxResult.Yes Then
			Return SaveDocument(False, "")
		ElseIf eResult = MsgBoxResult.No Then
			Return True
		End If

		' Cancel, or any other answer, hides the lightbox and returns False, which tells the
		' caller to stop.
		SetLightboxVisible(False, True, 0UI)
		Return False
	End Function

	' Delete block
	Private Sub DeleteBlockItem(sBlockId As String, Optional bRecordUndo As Boolean = True)
		Try
			' The wait cursor and disabled dragging are put back both at the end of the Try and in
			' the Catch.
			Me.Cursor = Cursors.WaitCursor
			Document.SetDragKind(StyleModel.DragKind.Disabled)

			' eCompositeMode stays Nothing when no undo is recorded, so the composite snapshot
			' after the delete is skipped as well.
			Dim eCompositeMode As StyleModel.CompositeMode = Nothing
			Dim abComposits As Byte() = Nothing
			' The undo entry is written in two halves around the delete. The first ApplyStyle call
			' (False) stores the block's content, its neighbour ids and the composite data before
			' removal. The second call (True) records the state after removal under the deleted
			' block's id.
			If bRecordUndo Then
				eCompositeMode = Document.GetCompositeMode(sBlockId)
				If eCompositeMode = StyleModel.CompositeMode.IncludeComposits Then
					abComposits = Document.Composits.Data
				End If
				Dim oBlock As HtmlBlock = Document.GetBlockEntry(sBlockId)
				Dim sNextId As String = String.Empty
				Dim sPreviousId As String = String.Empty
				' The neighbour ids place the block when it is restored. For example, a block at
				' index 3 records index 2 as previous and index 4 as next.
				Dim iIndex As Integer = Document.Blocks.IndexOfId(sBlockId)
				If iIndex > 1 Then
					sPreviousId = Document.Blocks(iIndex - 1).Id
				End If
				If iIndex > 0 AndAlso iIndex < Document.Blocks.Count Then
					sNextId = Document.Blocks(iIndex + 1).Id
				End If
				ApplyStyle(StringTable.GetString("", 59899), HistoryState.ChangeKind.BlockDelete, oBlock.Content, False, sNextId, abComposits, sPreviousId, "", False, Nothing, 0)
				' Cleared so the snapshot after the delete is read fresh and does not reuse the
				' bytes taken before it.
				abComposits = Nothing
			End If

			' If the document refuses the delete, pending undo state is rolled back and nothing
			' further is refreshed.
			If Not Document.DeleteBlock(sBlockId, True) Then
				UndoRedo.Rollback()
				Return
			End If

			If bRecordUndo Then
				If eCompositeMode = StyleModel.CompositeMode.IncludeComposits Then
					abComposits = Document.Composits.Data
				End If
				' New Byte(0) {} is a one-element array, passed as the content of the after-delete
				' half of the undo pair.
				ApplyStyle(StringTable.GetString("", 59899), HistoryState.ChangeKind.BlockDelete, New Byte(0) {}, True, sBlockId, abComposits, "", "", False, Nothing, 0)
			End If

			' The block list has changed, so block navigation is reset and the library timer
			' restarted.
			ResetBlockNavigation()
			RestartLibraryTimer()
			Me.Cursor = Cursors.Default
			Document.SetDragKind(StyleModel.DragKind.Auto)
		Catch ex As Exception
			Me.Cursor = Cursors.Default
			Document.SetDragKind(StyleModel.DragKind.Auto)
			' Rolls back undo state from a delete that was only partly recorded, then logs the
			' error and shows it unless silent mode is on.
			UndoRedo.Rollback()
			AppUtilities.LogError(ex, StringTable.GetString("", 57994), "", False)
			If Not AppUtilities.SilentMode Then
				ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
			End If
		End Try
	End Sub

	' Edit block style
	Private Sub ApplyBlockStyle(sBlockId As String)
		Try
			Dim oBlock As HtmlBlock = Document.Blocks(sBlockId)
			If oBlock Is Nothing Then Return

			' The dialog edits a clone, so the block's live format is untouched on Cancel; the
			' clone is assigned only on OK.
			Dim oFormat As StyleModel.CellFormat = oBlock.Format.Clone()
			' Same before/after pairing as DeleteBlockItem: the old style text is recorded with
			' False before the dialog and the edited style text with True after it. Rollback
			' discards the first half when the user cancels.
			ApplyStyle(StringTable.GetString("", 61920), HistoryState.ChangeKind.BlockStyle, oFormat.StyleText, False, sBlockId, Nothing, "", "", False, Nothing, 0)

			' The image list is captured before the dialog and handed to AddBlocksWithWidthCheck
			' once the block has been rebuilt.
			Dim lstImages As List(Of StyleModel.BlockImage) = Document.GetImages(String.Empty)
			If ShowCellFormatDialog(BorderSettingsForm.ViewMode.Block, oFormat, Document.DefaultStyleBlock, False, oBlock.Format.DontStackCells) Then
				' Clears the cached markup and flags the block as modified before Rebuild, so no
				' stale HTML is kept for the restyled block.
				oBlock.CachedHtml = String.Empty
				oBlock.Format = oFormat
				oBlock.IsModified = True
				oBlock.Rebuild()
				ApplyStyle(StringTable.GetString("", 61920), HistoryState.ChangeKind.BlockStyle, oFormat.StyleText, True, sBlockId, Nothing, "", "", False, Nothing, 0)
				ResetBlockNavigation()
				AddBlocksWithWidthCheck(lstImages)
			Else
				UndoRedo.Rollback()
			End If

			SetLightboxVisible(False, True, 0UI)
		Catch ex As Exception
			UndoRedo.Rollback()
			AppUtilities.LogError(ex, StringTable.GetString("", 62151), "", False)
		Finally
			' The Finally also runs after the early Return and after exceptions, so the lightbox
			' is hidden on every path.
			SetLightboxVisible(False, True, 0UI)
		End Try
	End Sub

	' Save block to library
	Private Sub EditBlockItem(sBlockId As String)
		Try
			Dim oBlock As HtmlBlock = Document.Blocks(sBlockId)
			If oBlock Is Nothing Then Return

			' The library currently selected in the combo is suggested to the dialog. A
			' placeholder entry or no selection leaves the name empty.
			Dim sLibraryName As String = String.Empty
			Dim oItem As StyleItem = TryCast(BlocksComboBox.SelectedItem, StyleItem)
			If oItem IsNot Nothing AndAlso Not oItem.IsPlaceholder Then
				sLibraryName = oItem.ToString()
			End If

			Dim iNewId As Integer = 0
			Using dlgLibrary As New BlockPropertiesForm(oBlock, Document.GetPreviewImage(True, New Size()), Document, sLibraryName)
				SetLightboxVisible(True, True, 0UI)
				If dlgLibrary.ShowDialog(Me) = DialogResult.OK Then
					' The progress total is 2: one step after the library combo is repopulated and
					' one after the window refresh. Each step repaints the indicator, and DoEvents
					' lets the indicator show before that work starts.
					m_iLoadingProgressTotal = 2
					m_iLoadingProgressCurrent = 0
					LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 62353))
					LoadingIndicator.Visible = True
					LoadingIndicator.Refresh()
					Application.DoEvents()

					SetLibraryView(MelroliaLibraryViewEnum.Blocks)
					PopulateLibraryCombo(dlgLibrary.LibraryName, True)
					m_iLoadingProgressCurrent += 1
					LoadingIndicator.Refresh()

					' iNewId stays 0 when the dialog is cancelled, which makes FlashHighlight
					' return at once.
					iNewId = dlgLibrary.ItemId
					HandleWindowRefresh(dlgLibrary.ItemId, True)
					m_iLoadingProgressCurrent += 1
					LoadingIndicator.Refresh()

					ResetBlockNavigation()
				End If
				SetLightboxVisible(False, True, 0UI)
			End Using

			' The flash runs after the Using block, so the dialog is already disposed and the
			' lightbox hidden when the animation plays.
			FlashHighlight(iNewId, BlocksPanel, m_oBlockHighLight, StringTable.GetString("", 59273))
		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 57724), "", False)
			If Not AppUtilities.SilentMode Then
				ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
			End If
		End Try
	End Sub

	' Save text to library
	Private Sub EditTextItem()
		Try
			' Works on the browser's current selection and returns silently when nothing is
			' selected or the selection's markup is empty or whitespace.
			Dim oElement As HtmlElement = Document.GetSelectedElement()
			If oElement Is Nothing Then Return
			If oElement.OuterHtml Is Nothing Then Return
			If oElement.OuterHtml.Trim() = String.Empty Then Return

			Dim sLibraryName As String = String.Empty
			Dim oItem As StyleItem = TryCast(ContentComboBox1.SelectedItem, StyleItem)
			If oItem IsNot Nothing AndAlso Not oItem.IsPlaceholder Then
				sLibraryName = oItem.ToString()
			End If

			Dim iNewId As Integer = 0
			Using dlgLibrary As New BlockPropertiesForm(oElement, Document, sLibraryName)
				SetLightboxVisible(True, True, 0UI)
				If dlgLibrary.ShowDialog(Me) = DialogResult.OK Then
					Dim sName As String = dlgLibrary.LibraryName
					iNewId = dlgLibrary.ItemId
					SetLibraryView(MelroliaLibraryViewEnum.Texts)
					' The texts combo is refilled with the name chosen in the dialog selected,
					' then the text data is refreshed for the new item id.
					PopulateLibraryCombo(AppUtilities.glb_TextData, ContentComboBox1, sName, False)
					RefreshOnDataChange(AppUtilities.glb_TextData, iNewId, True)
				End If
				SetLightboxVisible(False, True, 0UI)
			End Using

			' The panel is repainted first, so the flash is drawn over the updated previews; a
			' cancelled dialog leaves iNewId at 0 and skips both steps.
			If iNewId <> 0 Then
				ContentPanel1.Refresh()
				FlashHighlight(iNewId, ContentPanel1, m_oTextHighLight, StringTable.GetString("", 61566))
			End If
		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 59198), "", False)
			If Not AppUtilities.SilentMode Then
				ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
			End If
		End Try
	End Sub

	' Save button to library
	Private Sub EditButtonItem(sElementId As String)
		Try
			' Same flow as EditTextItem, but the source is a DOM element found by id and the
			' button combo, panel and highlight state are used.
			Dim oElement As HtmlElement = MainBrowser.Document.All(sElementId)
			If oElement Is Nothing Then Return

			Dim oButton As New ButtonElement(oElement)
			If oButton Is Nothing Then Return

			Dim sLibraryName As String = String.Empty
			Dim oItem As StyleItem = TryCast(ContentComboBox2.SelectedItem, StyleItem)
			If oItem IsNot Nothing AndAlso Not oItem.IsPlaceholder Then
				sLibraryName = oItem.ToString()
			End If

			Dim iNewId As Integer = 0
			Using dlgLibrary As New BlockPropertiesForm(oButton, Document, sLibraryName)
				SetLightboxVisible(True, True, 0UI)
				If dlgLibrary.ShowDialog(Me) = DialogResult.OK Then
					Dim sName As String = dlgLibrary.LibraryName
					iNewId = dlgLibrary.ItemId
					SetLibraryView(MelroliaLibraryViewEnum.Buttons)
					PopulateLibraryCombo(AppUtilities.glb_ButtonData, ContentComboBox2, sName, False)
					RefreshOnDataChange(AppUtilities.glb_ButtonData, iNewId, True)
				End If
				SetLightboxVisible(False, True, 0UI)
			End Using

			If iNewId <> 0 Then
				ContentPanel2.Refresh()
				FlashHighlight(iNewId, ContentPanel2, m_oButtonHighLight, StringTable.GetString("", 62259))
			End If
		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 61750), "", False)
			If Not AppUtilities.SilentMode Then
				ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
			End If
		End Try
	End Sub

	' Save social links to library
	Private Sub EditSocialItem(sElementId As String)
		Try
			Dim oElement As HtmlElement = MainBrowser.Document.All(sElementId)
			If oElement Is Nothing Then Return

			' Same flow as EditButtonItem, using the social combo, panel and highlight state.
			Dim oSocial As New ContentTransform(oElement)
			If oSocial Is Nothing Then Return

			Dim sLibraryName As String = String.Empty
			Dim oItem As StyleItem = TryCast(ContentComboBox4.SelectedItem, StyleItem)
			If oItem IsNot Nothing AndAlso Not oItem.IsPlaceholder Then
				sLibraryName = oItem.ToString()
			End If

			Dim iNewId As Integer = 0
			Using dlgLibrary As New BlockPropertiesForm(oSocial, Document, sLibraryName)
				SetLightboxVisible(True, True, 0UI)
				If dlgLibrary.ShowDialog(Me) = DialogResult.OK Then
					Dim sName As String = dlgLibrary.LibraryName
					iNewId = dlgLibrary.ItemId
					SetLibraryView(MelroliaLibraryViewEnum.Socials)
					PopulateLibraryCombo(AppUtilities.glb_SocialData, ContentComboBox4, sName, False)
					RefreshOnDataChange(AppUtilities.glb_SocialData, iNewId, True)
				End If
				SetLightboxVisible(False, True, 0UI)
			End Using

			If iNewId <> 0 Then
				ContentPanel4.Refresh()
				FlashHighlight(iNewId, ContentPanel4, m_oSocialHighLight, StringTable.GetString("", 60451))
			End If
		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 62547), "", False)
			If Not AppUtilities.SilentMode Then
				ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
			End If
		End Try
	End Sub

	' Save image to library
	Private Sub EditImageItem(sElementId As String)
		Try
			If sElementId Is Nothing Then Return
			' Only ids that begin with the image prefix from the string table are handled; any
			' other id is ignored.
			If Not sElementId.StartsWith(StringTable.GetString("", 58975)) Then Return

			Dim oElement As HtmlElement = MainBrowser.Document.All(sElementId)
			If oElement Is Nothing Then Return

			' FindStyleElement is called with True and then False to get two different ancestors;
			' the image cannot be saved unless both are found.
			Dim oStyleElement As HtmlElement = FindStyleElement(oElement, True)
			If oStyleElement Is Nothing Then Return

			Dim oOuterElement As HtmlElement = FindStyleElement(oElement, False)
			If oOuterElement Is Nothing Then Return

			Dim oContent As New ElementContent(oElement, oStyleElement, oOuterElement, Document.ImagePath)
			If oContent Is Nothing Then Return

			If Not oContent.Locked Then
				' Unlocked content also gets its container, that container's cell format and a
				' link element. The link id keeps the base id and swaps the image prefix for the
				' link prefix; for example, image prefix followed by 7 gives base 7 and an id of
				' link prefix followed by 7.
				Dim oContainer As HtmlElement = Document.GetContainerElement(sElementId)
				Dim oFormat As StyleModel.CellFormat = Document.GetCellFormat(oContainer.Id)
				Dim sBaseId As String = sElementId.Replace(StringTable.GetString("", 58975), "")
				Dim sLinkId As String = StringTable.GetString("", 63259) & sBaseId
				Dim oLinkElement As HtmlElement = MainBrowser.Document.All(sLinkId)
				oContent.AttachContainer(oContainer, oFormat, oLinkElement)
			End If

			Dim sLibraryName As String = String.Empty
			Dim oItem As StyleItem = TryCast(ContentComboBox3.SelectedItem, StyleItem)
			' Unlike the other editors, built-in items also leave the name empty, so a built-in
			' image library is never suggested as the save target.
			If oItem IsNot Nothing AndAlso Not oItem.IsPlaceholder AndAlso Not oItem.IsBuiltIn Then
				sLibraryName = oItem.ToString()
			End If

			Dim iNewId As Integer = 0
			Using dlgLibrary As New BlockPropertiesForm(oContent, Document, sLibraryName)
				SetLightboxVisible(True, True, 0UI)
				If dlgLibrary.ShowDialog(Me) = DialogResult.OK Then
					Dim sName As String = dlgLibrary.LibraryName
					iNewId = dlgLibrary.ItemId
					SetLibraryView(MelroliaLibraryViewEnum.Images)
					PopulateLibraryCombo(AppUtilities.glb_ImageData, ContentComboBox3, sName, False)
					RefreshOnDataChange(AppUtilities.glb_ImageData, iNewId, True)
				End If
				SetLightboxVisible(False, True, 0UI)
			End Using

			If iNewId <> 0 Then
				ContentPanel3.Refresh()
				FlashHighlight(iNewId, ContentPanel3, m_oImageHighLight, StringTable.GetString("", 59996))
			End If
		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 59344), "", False)
			If Not AppUtilities.SilentMode Then
				ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
			End If
		End Try
	End Sub

	' Flash a highlight around the preview of a library item
	Private Sub FlashHighlight(iItemId As Integer, pnlTarget As Panel, oHighlight As HighlightState, sContext As String)
		Try
			' An id of 0 means nothing was saved.
			If iItemId = 0 Then Return

			' Bounds come from the preview data of the current library view. If the item is not
			' among the visible previews, nothing flashes.
			Dim rcBounds As Rectangle = Rectangle.Empty
			If m_atContinouosScrollPreviewData(m_eLibraryView).HasVisibleData Then
				For Each oPreview As PreviewItem In m_atContinouosScrollPreviewData(m_eLibraryView).VisibleData
					If oPreview.Id = iItemId Then
						rcBounds = oPreview.PreviewBounds
						Exit For
					End If
				Next
			End If

			If rcBounds.IsEmpty Then Return

			' The rectangle grows by the scaled pen size on every side plus one scaled pixel in
			' width and height. For example, with a pen size of 2 and unscaled values, 100x50
			' becomes 105x55.
			oHighlight.Rect = rcBounds
			oHighlight.Rect.Inflate(DpiScaler.Scale(m_iHighlightPenSize), DpiScaler.Scale(m_iHighlightPenSize))
			oHighlight.Rect.Width += DpiScaler.Scale(1)
			oHighlight.Rect.Height += DpiScaler.Scale(1)

			' Runs DESIGN_MENU_BORDER steps. Each step pumps messages once, then busy-waits until
			' GetTickCount has advanced by 10, so pending paints can land before the outline is
			' drawn.
			For iStep As Integer = 1 To DESIGN_MENU_BORDER
				Dim uWaitUntil As ULong = CULng(AppUtilities.GetTickCount() + 10L)
				My.Application.DoEvents()
				Do
				Loop While AppUtilities.GetTickCount() < uWaitUntil
			Next

			Dim eColor As StyleModel.ThemeColor = Document.ElementSelectionColor
			If oHighlight Is m_oBlockHighLight Then
				eColor = Document.BlockSelectionColor
			End If
			Dim clrHighlight As Color = Color.FromArgb(CInt(eColor))
			' Alpha is forced to 255 so the outline is opaque whatever alpha the theme colour
			' carries.
			clrHighlight = Color.FromArgb(255, clrHighlight)

			' Draws straight onto the panel's window handle instead of in Paint, so the outline is
			' transient; the Refresh in the Finally repaints the panel and erases it.
			Using g As Graphics = Graphics.FromHwnd(pnlTarget.Handle)
				Using penHighlight As New Pen(clrHighlight, AppUtilities.ScaleDpi(3.0F))
					penHighlight.Alignment = PenAlignment.Inset
					g.DrawRectangle(penHighlight, oHighlight.Rect)
				End Using

				Thread.Sleep(100)

				' The fade makes 33 passes (alpha 0, 4, …, 128), each drawing the outline again in
				' HighlightFadeColor at a higher alpha, with a 10-tick busy-wait after each pass.
				For iAlpha As Integer = 0 To 128 Step 4
					Dim uWaitUntil As ULong = CULng(AppUtilities.GetTickCount() + 10L)
					Using penFade As New Pen(Color.FromArgb(iAlpha, AppUtilities.HighlightFadeColor), AppUtilities.ScaleDpi(3.0F))
						penFade.Alignment = PenAlignment.Inset
						g.DrawRectangle(penFade, oHighlight.Rect)
					End Using
					Do
					Loop While AppUtilities.GetTickCount() < uWaitUntil
				Next
			End Using
		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 58646), "", False)
		Finally
			' Reset even after an error, so PaintHighlight draws nothing for this panel after the
			' final Refresh.
			oHighlight.Rect = Rectangle.Empty
			oHighlight.Alpha = 0
			pnlTarget.Refresh()
		End Try
	End Sub

	' Paint the highlight of a library panel
	Private Sub PaintHighlight(sender As Object, e As PaintEventArgs) Handles BlocksPanel.Paint, ContentPanel1.Paint, ContentPanel2.Paint, ContentPanel3.Paint, ContentPanel4.Paint
		Try
			' One handler serves all five library panels. The sender selects the highlight state
			' and colour, and only the blocks panel uses BlockSelectionColor.
			If Document Is Nothing Then Return

			Dim oHighlight As HighlightState = Nothing
			Dim eColor As StyleModel.ThemeColor = Document.ElementSelectionColor

			Select Case True
				Case sender Is BlocksPanel
					oHighlight = m_oBlockHighLight
					eColor = Document.BlockSelectionColor
				Case sender Is ContentPanel1
					oHighlight = m_oTextHighLight
				Case sender Is ContentPanel3
					oHighlight = m_oImageHighLight
				Case sender Is ContentPanel2
					oHighlight = m_oButtonHighLight
				Case sender Is ContentPanel4
					oHighlight = m_oSocialHighLight
			End Select

			If oHighlight Is Nothing Then Return

			Dim clrHighlight As Color = Color.FromArgb(CInt(eColor))
			' Fills only when the state has a nonzero Alpha and a set Rect; the fill alpha comes
			' from the state, not from the theme colour.
			If oHighlight.Alpha = 0 OrElse oHighlight.Rect = Rectangle.Empty Then Return

			Using brHighlight As New SolidBrush(Color.FromArgb(oHighlight.Alpha, clrHighlight))
				e.Graphics.FillRectangle(brHighlight, oHighlight.Rect)
			End Using
		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 62671), "", False)
		End Try
	End Sub

#End Region

#End Region

End Class
