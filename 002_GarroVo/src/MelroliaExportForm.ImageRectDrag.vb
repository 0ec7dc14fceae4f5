Partial Friend Class MelroliaExportForm
	Inherits System.Windows.Forms.Form
	Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

	Private Function BeginImageRectDrag(ByVal e As Point) As Boolean

		Try

			BeginImageRectDrag = False

			' Only elements whose id starts with a fixed string-table prefix are handled; any
			' other selection returns False before m_tImageRectInfo or the undo state is touched.
			If Not Document.SelectedElementId.StartsWith(StringTable.GetString("", 58975)) Then
				Exit Function
			End If

			With Me.m_tImageRectInfo
				.sImageRectId = Document.SelectedElementId 'so source image can be reliably identified before running the code:
				.tImageRectInitPosition = e
			End With

			Dim sImgId As String
			' The destination image id is the selected id with every occurrence of that prefix
			' removed and a second fixed string put in front, so both elements must exist in the
			' browser document for the drag to start.
			sImgId = StringTable.GetString("", 63259) & Document.SelectedElementId.Replace(StringTable.GetString("", 58975), String.Empty)

			Dim oImageElement As HtmlElement 'Destination image element
			oImageElement = Me.MainBrowser.Document.GetElementById(sImgId) 'look up destination image element / host tag

			If oImageElement Is Nothing Then
				Exit Function
			End If

			Dim oImageRectElement As HtmlElement 'The point at where the mouse button was first clicked down
			oImageRectElement = Me.MainBrowser.Document.GetElementById(Document.SelectedElementId) 'look up the element

			If oImageRectElement Is Nothing Then
				Exit Function
			End If

			'load undo stack so if this imagerect re-sizing causes damage, that the above tag can be restored.
			Dim bImgRectSrcImage As Byte() = Nothing

			If String.Empty & oImageRectElement.GetAttribute(StringTable.GetString("", 63012)) <> String.Empty Then
				bImgRectSrcImage = Document.Composits.baUndoSrcImage
			End If
			' This runs before Document.StartImageRect, so the outer HTML and id passed here are
			' those of the destination image before any change; the source image bytes are passed
			' only when the attribute checked above is non-empty.
			ApplyStyle(StringTable.GetString("", 57375), HistoryState.ChangeKind.ImageEdit, oImageElement.OuterHtml, False, oImageElement.Id, bImgRectSrcImage, "", "", False, Nothing, 0)

			Dim sError As String = String.Empty
			Dim eResult As StyleModel.ImageRectResult = Document.StartImageRect(Me.m_tImageRectInfo, sError)

			' Ok sets the start flag, and VideoImage adds no text, so it counts as success only if
			' StartImageRect left sError empty. Any other code gets its numeric enum value
			' appended, so a value of 7 ends the message with 7.
			Select Case eResult
				Case StyleModel.ImageRectResult.Ok
					Me.m_tImageRectInfo.bStartOk = True
				Case StyleModel.ImageRectResult.SourceImageNotFound
					sError = StringFormatter.Format(StringTable.GetString("", 62345))
				Case StyleModel.ImageRectResult.Locked
					sError = StringFormatter.Format(StringTable.GetString("", 57556))
				Case StyleModel.ImageRectResult.ErrorUnknown
					sError = StringFormatter.Format(StringTable.GetString("", 62900)) & StringTable.GetString("", 62646) & sError
				Case StyleModel.ImageRectResult.VideoImage
				Case Else
					sError = StringFormatter.Format(StringTable.GetString("", 62407)) & StringTable.GetString("", 62573) & CStr(CInt(eResult))
			End Select

			If sError.Length = 0 Then
				BeginImageRectDrag = True
			Else
				UndoRedo.Refresh()
				oImageRectElement = MainBrowser.Document.All.Item(Document.SelectedElementId)

				If Not oImageRectElement Is Nothing Then
					' Val gives 0 for an empty or non-numeric attribute, so the message is stored
					' and the tooltip shown only when the element carries a non-zero number there.
					If Not Val(String.Empty & oImageRectElement.GetAttribute(StringTable.GetString("", 59235))) = 0 Then
						m_sImageRectErrMsg = StringFormatter.Format(StringTable.GetString("", 62912)) & StringTable.GetString("", 63510) & sError
						Dim tPos As Point

						tPos = MousePosition

						' MousePosition is in screen coordinates. Subtracting the panel's screen
						' origin makes the point relative to TemplatePanelHost, and the DPI-scaled
						' 32-pixel shift puts the tooltip to the right of the cursor.
						tPos = tPos - CType(TemplatePanelHost.RectangleToScreen(TemplatePanelHost.Bounds).Location, Size)
						tPos = tPos + CType(New Point(CInt(AppUtilities.ScaleDpi(32.0F)), 0), Size)
						MainToolTip.Show(m_sImageRectErrMsg, TemplatePanelHost, tPos, AUTOSAVE_RPTDELAY)
					End If
				End If
			End If

		Catch ex As Exception
			' The return value is still False from the first assignment, so an exception always
			' reports a failed start.
			UndoRedo.Refresh()
			AppUtilities.LogError(ex, StringTable.GetString("", 61832), "", False)
		End Try

	End Function

End Class
