Partial Friend Class MelroliaExportForm
	Inherits Form
	Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' This is True only while SetZoomLevel sends the zoom command. It is cleared on the normal
    ''' path and again in Finally.
    ''' </summary>
    Private m_bMapHoldOverlay As Boolean

	Private Sub ProcessSelectedPage()

		Try
			Dim elementId As String = Document.SelectedElementId
			' Only elements whose id starts with the string-table prefix are processed, and locked
			' blocks are skipped.
			If Not elementId.StartsWith(StringTable.GetText("", 60292)) Then Return
			Dim block As HtmlBlock = Document.GetBlockEntry(elementId)

			If block IsNot Nothing Then

				If Not block.IsLocked Then
					ApplyStyle(StringTable.GetText("", 58058), HistoryState.ChangeKind.BlockContents, block.ContentData, False, block.Id, Nothing, "", "", False, Nothing, 0)
					' The block's images are captured before empty content is removed, so
					' AddBlocksWithWidthCheck can add them back afterwards.
					Dim images As List(Of StyleModel.BlockImage) = Document.GetBlockImages(elementId)
					' True means something was removed from any of the listed block kinds. False
					' cancels the pending undo step.
					If Document.RemoveEmptyContent(elementId, StyleModel.BlockKinds.Cell Or StyleModel.BlockKinds.Header Or StyleModel.BlockKinds.Title Or StyleModel.BlockKinds.Body Or StyleModel.BlockKinds.Footer Or StyleModel.BlockKinds.Image Or StyleModel.BlockKinds.Button Or StyleModel.BlockKinds.Social, True, False, False) Then
						' The block is fetched again and reloaded so the after-state reflects the
						' removal.
						block = Document.GetBlockEntry(elementId)
						block.Reload()
						ApplyStyle(StringTable.GetText("", 58058), HistoryState.ChangeKind.BlockContents, block.ContentData, True, block.Id, Nothing, "", "", False, Nothing, 0)
						Document.RefreshElement(elementId)
						AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, StringTable.GetText("", 59580))
						Document.NotifyDocumentChanged()

						UpdateMenuState()
						AddBlocksWithWidthCheck(images)
					Else
						UndoRedo.CancelPendingStep()
					End If
				End If
			End If
		Catch ex As Exception
			Call UndoRedo.CancelPendingStep()
			AppUtilities.LogError(ex, StringTable.GetText("", 58058), "", False)
		Finally
			SetLightboxVisible(False, True, 0UI)
		End Try
	End Sub

	Private Sub MoveCellSelection(cellId As String, direction As CellDirection)

		Try
			Dim block As HtmlBlock = Document.GetBlockEntry(cellId)
			If block Is Nothing Then Return
			' The action name labels the undo step according to the direction.
			Dim actionName As String = String.Empty

			Select Case direction
				Case CellDirection.Left
					actionName = StringTable.GetText("", 57704)
				Case CellDirection.Up
					actionName = StringTable.GetText("", 58228)
				Case CellDirection.Right
					actionName = StringTable.GetText("", 62851)
				Case CellDirection.Down
					actionName = StringTable.GetText("", 60704)
			End Select

			ApplyStyle(actionName, HistoryState.ChangeKind.BlockContents, block.ContentData, False, block.Id, Nothing, "", "", False, Nothing, 0)
			' The images are gathered with an empty id rather than the cell id.
			Dim images As List(Of StyleModel.BlockImage) = Document.GetBlockImages(String.Empty)

			Dim result As StyleModel.JoinResult = StyleModel.JoinResult.Failed
			' The join call fills targetId with the cell that receives the selection after a
			' successful join.
			Dim targetId As String = String.Empty
			Select Case direction
				Case CellDirection.Left
					result = Document.JoinCellLeft(cellId, targetId)
				Case CellDirection.Up
					result = Document.JoinCellUp(cellId, targetId)
				Case CellDirection.Right
					result = Document.JoinCellRight(cellId, targetId)
				Case CellDirection.Down
					result = Document.JoinCellDown(cellId, targetId)
			End Select

			' On success, the after-state is recorded, the cell is redrawn, and the selection
			' moves to the target element if it exists.
			If result = StyleModel.JoinResult.Success Then
				block = Document.GetBlockEntry(cellId)
				ApplyStyle(actionName, HistoryState.ChangeKind.BlockContents, block.ContentData, True, block.Id, Nothing, "", "", False, Nothing, 0)
				Document.RefreshElement(cellId)

				Document.ClearSelection()

				Dim element As HtmlElement = MainBrowser.Document.All(targetId)
				If element IsNot Nothing Then Document.SelectElement(element, True, False)

				AddBlocksWithWidthCheck(images)
			ElseIf result = StyleModel.JoinResult.HJoinNotAllowedOnVJoinedCells Then
				Call UndoRedo.CancelPendingStep()
				Call ShowMessageBox(StringFormatter.Format(StringTable.GetText("", 59074)), AppUtilities.MessageSeverity.Exclamation, True)
			ElseIf result = StyleModel.JoinResult.VJoinNotAllowedOnHJoinedCells Then
				Call UndoRedo.CancelPendingStep()
				Call ShowMessageBox(StringFormatter.Format(StringTable.GetText("", 60908)), AppUtilities.MessageSeverity.Exclamation, True)
			Else
				UndoRedo.CancelPendingStep()
			End If

		Catch ex As Exception
			Call UndoRedo.CancelPendingStep()
			Call AppUtilities.LogError(ex, StringTable.GetText("", 60456), "", False)
		Finally
			Call SetLightboxVisible(False, True, 0UI)
		End Try

	End Sub

	Friend Function GetStyleForCell(cellId As String) As StyleModel.CellFormat
		Return Document.GetCellFormat(cellId)
	End Function

	Private Sub ApplyCellStyle(cellId As String)

		Try
			Dim cellFormat As StyleModel.CellFormat = Document.GetCellFormat(cellId)

			If cellFormat IsNot Nothing Then
				Dim block As HtmlBlock = Document.GetBlockEntry(cellId)
				If block Is Nothing Then Return

				If Not block.IsLocked Then
					ApplyStyle(StringTable.GetText("", 58936), HistoryState.ChangeKind.CellStyle, cellFormat.StyleText, False, cellId, Nothing, "", "", False, Nothing, 0)

					Dim images As List(Of StyleModel.BlockImage) = Document.GetBlockImages(String.Empty)
					' The same cellFormat object passed to the dialog is the one applied
					' afterwards.
					If ShowCellFormatDialog(BorderSettingsForm.ViewMode.Column, cellFormat, Document.DefaultStyleCell, False, False) Then
						Dim cellElement As HtmlElement = MainBrowser.Document.GetElementById(cellId)
						' The width flag is True when the element's numeric attribute is nonzero.
						' For example, "120" gives True, and a missing attribute gives Val("") =
						' 0, which is False.
						Dim blIsWidthSet As Boolean = (Val(String.Concat(String.Empty, cellElement.GetAttribute(StringTable.GetText("", 60357)))) <> 0)
						If Document.ApplyCellFormat(cellId, cellFormat, True, False, blIsWidthSet, True) Then
							ApplyStyle(StringTable.GetText("", 58936), HistoryState.ChangeKind.CellStyle, cellFormat.StyleText, True, cellId, Nothing, "", "", False, Nothing, 0)
							' The cell is redrawn only if its element is still in the page.
							If MainBrowser.Document.GetElementById(cellId) IsNot Nothing Then

								Document.RefreshElement(cellId)

								Document.NotifyDocumentChanged()
							End If

							AddBlocksWithWidthCheck(images)
						Else
							UndoRedo.CancelPendingStep()
						End If
					Else
						' When the dialog is cancelled, the pending undo step is dropped and the
						' method returns. Finally hides the lightbox again.
						UndoRedo.CancelPendingStep()
						SetLightboxVisible(False, True, 0UI)
						Return
					End If

					SetLightboxVisible(False, True, 0UI)
				End If

			End If

		Catch ex As Exception
			Call UndoRedo.CancelPendingStep()
			Call AppUtilities.LogError(ex, StringTable.GetText("", 60969), "", False)
		Finally
			SetLightboxVisible(False, True, 0UI)
		End Try

	End Sub

	Private Sub OnZoomButtonClick(sender As Object, e As EventArgs) Handles ZoomInButton.Click, ZoomOutButton.Click
		' The sender's identity decides the direction, and each click moves one step.
		ChangeZoomLevel(sender Is ZoomInButton, 1)
	End Sub
	Private Sub ChangeZoomLevel(zoomIn As Boolean, steps As Integer)

		Try
			Dim zoom As Integer = Document.ZoomLevel
			For stepIndex As Integer = 1 To steps
				If zoomIn Then
					' Zoom steps grow with the level: by 5 within 25–45, by DESIGN_MENU_BORDER
					' within 50–140, by 25 within 150–225, and by 50 within 250–450. For example,
					' zooming in from 225 gives 250. A value outside every range stays as it is
					' for that step.
					Select Case zoom
						Case 25 To 45
							zoom += 5
						Case 50 To 140
							zoom += DESIGN_MENU_BORDER
						Case 150 To 225
							zoom += 25
						Case 250 To 450
							zoom += 50
					End Select

					' The result is clamped at 500 and the remaining steps are skipped.
					If zoom > 500 Then
						zoom = 500
						Exit For
					End If
				Else
					' Zooming out mirrors the steps. For example, 250 gives 225, and 300 gives
					' 250.
					Select Case zoom
						Case 300 To 500
							zoom -= 50
						Case 175 To 250
							zoom -= 25
						Case 60 To 150
							zoom -= DESIGN_MENU_BORDER
						Case 30 To 50
							zoom -= 5
					End Select

					' The result is clamped at 25 and the remaining steps are skipped.
					If zoom < 25 Then
						zoom = 25
						Exit For
					End If
				End If
			Next
			SetZoomLevel(zoom, False)

		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetText("", 59956), "", False)
		End Try

	End Sub
	Private Sub SetZoomLevel(zoom As Integer, forceUpdate As Boolean)

		Try

			' Work happens only when the level changes or forceUpdate is set.
			If zoom <> Document.ZoomLevel OrElse forceUpdate Then
				m_bMapHoldOverlay = True
				Dim activeX As Object = MainBrowser.ActiveXInstance
				If activeX IsNot Nothing Then
					' The browser's ActiveX object is late-bound by CallByName and sent the
					' optical-zoom OLE command without prompting the user.
					CallByName(activeX, StringTable.GetText("", 60875), CallType.Method, AppUtilities.OleCommandId.OLECMDID_OPTICAL_ZOOM, AppUtilities.OleExecOption.OLECMDEXECOPT_DONTPROMPTUSER, zoom - 0, IntPtr.Zero)
				End If

				Document.ZoomLevel = zoom
				' The hold flag is cleared before UpdateMapOverlay, so the overlay recomputes at
				' the new zoom.
				m_bMapHoldOverlay = False
				UpdateMapOverlay(False)
				Document.NotifyDocumentChanged()
			End If
			' The undo renderer is kept in sync with the document's zoom even when nothing
			' changed.
			m_oZoomUndoRenderer.ZoomLevel = Document.ZoomLevel

			UpdateUndoRedoImages()

		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetText("", 61507), "", False)
		Finally
			m_bMapHoldOverlay = False
		End Try

	End Sub

	Private Sub OnColorPicked(sender As Object, e As ColorPalettePicker.ColorEventArgs) Handles PageBackColorCombo.CurrentColorCommitted
		' Colour events that arrive before the form has finished loading are ignored.
		If Not m_bLoaded Then Return
		Try
			ApplyPageColor(e.SelectedColor, True)
		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetText("", 60410), "", False)
		End Try
	End Sub
	Private Sub ApplyPageColor(color As Color, recordUndo As Boolean)

		Try
			Dim pageElement As HtmlElement = MainBrowser.Document.GetElementById(StringTable.GetText("", 62138))
			If pageElement Is Nothing Then Return
			Dim domElement As mshtml.IHTMLElement = TryCast(pageElement.DomElement, mshtml.IHTMLElement)
			If domElement Is Nothing Then Return
			If recordUndo Then
				' The before-state stores the old page colour as an ARGB integer.
				ApplyStyle(StringTable.GetText("", 61764), HistoryState.ChangeKind.PageColor, Document.PageColor.ToArgb, False, "", Nothing, "", "", False, Nothing, 0)
			End If
			Document.PageColor = color
			Dim htmlColor As String = Choices.ToHtmlColor(color)
			' The colour is written both as an attribute and as an inline style on the page
			' element, and then the body style is regenerated.
			pageElement.SetAttribute(StringTable.GetText("", 63307), htmlColor)
			domElement.style.backgroundColor = htmlColor

			MainBrowser.Document.Body.Style = Document.GetBodyStyle(12)

			Document.RefreshBackground()

			DrawDefaultIcon()

			UpdateStyleList(True, String.Empty, Nothing)

			If recordUndo Then
				ApplyStyle(StringTable.GetText("", 61764), HistoryState.ChangeKind.PageColor, Document.PageColor.ToArgb, True, "", Nothing, "", "", False, Nothing, 0)
			End If
		Catch ex As Exception
			' The pending undo step is cancelled only when one was started.
			If recordUndo Then
				UndoRedo.CancelPendingStep()
			End If
			AppUtilities.LogError(ex, StringTable.GetText("", 62705), "", False)
		End Try
	End Sub

	Private Sub UpdateOverlayBounds(sender As Object, e As EventArgs)
		' The colour combo is laid over the label's area: its left edge matches the label, and its
		' top is tlpStyles.Top plus the label height minus the combo height. For example, a top of
		' 100, a label height of 30 and a combo height of 22 give a top of 108.
		PageBackColorCombo.Bounds = New Rectangle(tlpStyles.Left + StyleBackColorLabel.Left, tlpStyles.Top + StyleBackColorLabel.Height - PageBackColorCombo.Height, StyleBackColorLabel.Width, PageBackColorCombo.Height)
		PageBackColorCombo.SelectedColor = Document.PageColor
		PageBackColorCombo.RedrawSwatch()
	End Sub

End Class
