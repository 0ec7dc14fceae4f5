Imports System.IO

Partial Friend Class MelroliaExportForm
	Inherits Form
	Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

	''' <summary>
	''' Fills the resource template by string replacement for the library image whose id is
	''' lib_image_id, and returns the markup. It returns String.Empty when the id does not match
	''' exactly one row or when any step throws. in_scale is the output width, and the height
	''' follows the image's aspect ratio.
	''' </summary>
	Private Function BuildThumbnailMarkup(ByVal lib_image_id As Integer, ByVal in_scale As Integer) As String
		Dim out_src As String = String.Empty
		Try

			' Each Replace swaps every occurrence of a placeholder in a local copy of the
			' template, and the placeholders are filled in the order they appear below.
			Dim in_temp As String = My.Resources.ifx
			in_temp = in_temp.Replace(StringTable.GetString("", 62646), StringTable.GetString("", 62573))
			in_temp = in_temp.Replace(StringTable.GetString("", 59709), StringTable.GetString("", 62573))

			in_temp = in_temp.Replace(StringTable.GetString("", 59089), StringTable.GetString("", 59186))
			in_temp = in_temp.Replace(StringTable.GetString("", 63697), StringTable.GetString("", 58465))
			For in_replacements As Integer = 0 To 4
				in_temp = in_temp.Replace(StringTable.GetString("", 57896), StringTable.GetString("", 62573))
			Next

			' Unique identifier for this markup.
			in_temp = in_temp.Replace(StringTable.GetString("", 59691), Guid.NewGuid.ToString)

			' Search for the image in the library.
			Dim ImgRows() As DataRow = AppUtilities.glb_ImageData.Tables(0).Select(StringTable.GetString("", 62559) & lib_image_id)

			' searching for image id 
			If ImgRows.Length = 1 Then

				' Replace source file in template. 
				in_temp = in_temp.Replace(StringTable.GetString("", 59166), lib_image_id)
				in_temp = in_temp.Replace(StringTable.GetString("", 61229), ImgRows(0)(StringTable.GetString("", 58856)))

				' * Replace sizing
				' Get image dimensions from metadata
				Dim out_orig_size As New Size(CType(ImgRows(0)(StringTable.GetString("", 59936)), Integer), CType(ImgRows(0)(StringTable.GetString("", 61794)), Integer))

				in_temp = in_temp.Replace(StringTable.GetString("", 57632), out_orig_size.ToString)
				in_temp = in_temp.Replace(StringTable.GetString("", 61532), StringTable.GetString("", 58229))

				' Keeps the source aspect ratio at the requested width: an 800×600 image with
				' in_scale 200 gives 600*200/800 = 150. A stored width of zero makes the Double
				' result infinite, so CInt throws, and the Catch returns an empty string.
				Dim in_new_height As Integer = CInt((out_orig_size.Height * in_scale) / out_orig_size.Width)

				in_temp = in_temp.Replace(StringTable.GetString("", 62210), in_scale)
				in_temp = in_temp.Replace(StringTable.GetString("", 60997), in_new_height)

				' The loaded image is disposed as soon as its Base64 text has been put into the
				' template.
				Using out_tempimg As Image = AppUtilities.LoadImageFromFile(ImgRows(0))
					in_temp = in_temp.Replace(StringTable.GetString("", 63226), AppUtilities.ImageToBase64(out_tempimg, ImgRows(0)(StringTable.GetString("", 63545)), False))
				End Using

				' out_src is assigned only after every replacement has succeeded, so a failure
				' part way through returns String.Empty rather than a half-filled template.
				out_src = in_temp
				in_temp = String.Empty

				' The journal entry is written only after the markup is complete.
				AppUtilities.AddJournalEntry(AppUtilities.CommandKind.LibraryImage, ImgRows(0)(StringTable.GetString("", 58765)) & StringTable.GetString("", 59051) & ImgRows(0)(StringTable.GetString("", 62324)))
			End If

		Catch ex As Exception
			' The error is always logged, but the message box is suppressed in silent mode.
			AppUtilities.LogError(ex, StringTable.GetString("", 57385), "", False)
			If AppUtilities.SilentMode = False Then
				ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
			End If
		End Try
		Return out_src
	End Function

	''' <summary>
	''' Take a file, name, description and inject into the index database.
	''' </summary>
	''' <param name="Filename">
	''' </param>
	''' <param name="Description">
	''' </param>
	Private Function ImportImageFile(Filename As String, ByVal OriginalFileName As String, ByVal Description As String) As Boolean
		' The result stays False unless every step up to Rows.Add completes.
		ImportImageFile = False
		Try
			Dim in_subsidray = 0
			' This GUID folder name is stored in the new row below. DeleteImageById later combines
			' the same column with ImageLibraryPath to find the image's folder and remove it.
			Dim tmp_folder As String = Guid.NewGuid.ToString
			Dim tmp_folder_path As String = Path.Combine(AppUtilities.UserTempPath, tmp_folder)


			' Removing any existing folder of that name guarantees that the import starts from an
			' empty directory.
			If Directory.Exists(tmp_folder_path) Then
				Directory.Delete(tmp_folder_path, True)
			End If

			Directory.CreateDirectory(tmp_folder_path)

			Dim in_file As New FileInfo(Filename)
			Dim txt_file As String = Path.Combine(tmp_folder_path, StringTable.GetString("", 59854) & in_file.Extension)

			' The source is copied under a fixed name that keeps the original extension, so later
			' processing works on the copy and not on the caller's file.
			File.Copy(Filename, txt_file)

			' An empty result ends the import with False before any row is created.
			Dim csum As String = BuildImageHtml(txt_file, True)

			If csum = String.Empty Then
				Exit Function
			End If

			' Add filename to datbase.
			Dim in_rr_image As DataRow = AppUtilities.glb_ImageData.Tables(0).NewRow

			' Ids start at 1000000. If the query returns rows, the first row's id plus one is used
			' instead. DeleteImageById and ShowImageOptions ignore ids below 1000000.
			in_subsidray = 1000000

			Dim sort_images() As DataRow = AppUtilities.glb_ImageData.Tables(0).Select(StringTable.GetString("", 60277) & 1000000, StringTable.GetString("", 63492))
			If sort_images.Length <> 0 Then
				in_subsidray = sort_images(0)(StringTable.GetString("", 57912)) + 1
			End If

			in_rr_image.Item(StringTable.GetString("", 60941)) = tmp_folder
			in_rr_image.Item(StringTable.GetString("", 57912)) = in_subsidray    ' Get next avaliable.
			in_rr_image.Item(StringTable.GetString("", 58577)) = Description
			in_rr_image.Item(StringTable.GetString("", 58765)) = OriginalFileName
			in_rr_image.Item(StringTable.GetString("", 57470)) = False
			in_rr_image.Item(StringTable.GetString("", 61796)) = CursorHelper.FormatVersion(My.Application.Info.Version)
			in_rr_image.Item(StringTable.GetString("", 61456)) = False
			' The markup built from the copy is saved beside the derived images.
			File.WriteAllText(Path.Combine(tmp_folder_path, StringTable.GetString("", 63429)), csum)

			' Take original source 
			Using in_us As Image = Image.FromFile(Filename)
				' The source is processed once before any derivative is made, so every saved
				' version comes from the adjusted image.
				DpiScaler.ApplyWeb32(in_us)

				' Generate thumbnail
				Using thumb As Image = BlockPropertiesForm.ResizeImageEx(in_us, False)
					' Each derivative is written as a PNG with quality 75 into the same GUID
					' folder.
					DpiScaler.SaveImageToFile(thumb, Path.Combine(tmp_folder_path, StringTable.GetString("", 59925)), StringTable.GetString("", 60843), 75L, AppUtilities.ImageFormat.Png24)
				End Using

				' Half size thumbnail
				Using HalfSize As Image = BlockPropertiesForm.ResizeImage_HalfSize(in_us)
					DpiScaler.SaveImageToFile(HalfSize, Path.Combine(tmp_folder_path, StringTable.GetString("", 63299)), StringTable.GetString("", 60843), 75L, AppUtilities.ImageFormat.Png24)
					' The transparent pixel is read from the half-size image. The DirectCast
					' throws if that image is not a Bitmap, and the Catch reports it.
					in_rr_image.Item(StringTable.GetString("", 61086)) = DpiScaler.ImageGetTransparentPixel(DirectCast(HalfSize, Bitmap), 0)
				End Using

				' Thumbnail image.
				Using SmallThumb As Image = BlockPropertiesForm.ProportionalThumbStyle(in_us, 180, DpiScaler.Scale(80))
					DpiScaler.SaveImageToFile(SmallThumb, Path.Combine(tmp_folder_path, StringTable.GetString("", 62810)), StringTable.GetString("", 60843), 75L, AppUtilities.ImageFormat.Png24)
				End Using

				' Full screen dim.
				Using fullsize As Image = DpiScaler.MakeFullSizeImage(in_us, 400)
					DpiScaler.SaveImageToFile(fullsize, Path.Combine(tmp_folder_path, StringTable.GetString("", 61988)), StringTable.GetString("", 60843), 75L, AppUtilities.ImageFormat.Png24)
					' The hash is taken from the full source image, not from the resized one.
					in_rr_image.Item(StringTable.GetString("", 59421)) = DpiScaler.GetImageMD5(in_us)
				End Using
			End Using
			' The row is added only here, after all files are written, so an earlier failure
			' leaves the image table unchanged.
			AppUtilities.glb_ImageData.Tables(0).Rows.Add(in_rr_image)
			ImportImageFile = True

		Catch ex As Exception
			' Unlike BuildThumbnailMarkup, this error is shown even in silent mode.
			AppUtilities.LogError(ex, StringTable.GetString("", 62958), "", False)
			AppUtilities.ShowMessage(Me, ex.Message, AppUtilities.MessageSeverity.Critical)
		End Try
	End Function

	''' <summary>
	''' Calls LayoutLibraryPreviews only when the form is not minimized, has been activated, and
	''' extern is True; otherwise the call does nothing. ShowImageOptions, DeleteImageById and the
	''' category handlers rely on it to redraw the previews.
	''' </summary>
	Private Sub RefreshOnDataChange(ByVal t_ds As DataSet, ByVal In_Focus As Integer, ByVal extern As Boolean)
		Try
			If WindowState = FormWindowState.Minimized Then
				Exit Sub
			End If

			If m_bActivated = False Then
				Exit Sub
			End If

			If extern = True Then
				LayoutLibraryPreviews(t_ds, In_Focus)
			End If
		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 59302), "", False)
		End Try
	End Sub


	''' <summary>
	''' Draws the panel borders and the scroll position markers.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub PaintScrollMarkers(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles BlocksLayout.Paint, ContentLayout1.Paint, ContentLayout2.Paint, ContentLayout3.Paint, ContentLayout4.Paint
		Try

			' Only FocusScrollTableLayoutPanel senders are painted.
			Dim target As FocusScrollTableLayoutPanel = TryCast(sender, FocusScrollTableLayoutPanel)
			If target Is Nothing Then
				Return
			End If

			Dim plCodeEditor As Panel = Nothing
			Dim tbCodeEditor As ScrollArrowButton = Nothing ' Top Color Fill
			Dim ctCodeEditor As ScrollArrowButton = Nothing ' Bottom Color Fill

			' In the scan, the last Panel child becomes the scrolling panel. The two arrow buttons
			' are told apart by the suffix of their names.
			For Each itm As Control In target.Controls
				If TypeOf itm Is Panel Then
					plCodeEditor = DirectCast(itm, Panel)  ' Assign scrolling panel, to controls
				End If

				If TypeOf itm Is ScrollArrowButton Then
					' Find borders.
					If (itm.Name.EndsWith(StringTable.GetString("", 60693))) Then
						tbCodeEditor = DirectCast(itm, ScrollArrowButton)
					ElseIf (itm.Name.EndsWith(StringTable.GetString("", 58813))) Then
						ctCodeEditor = DirectCast(itm, ScrollArrowButton)
					End If
				End If
			Next

			' Check that all elements are initialized before proceding.
			If plCodeEditor Is Nothing Then
				Return
			End If
			If tbCodeEditor Is Nothing Then
				Return
			End If
			If ctCodeEditor Is Nothing Then
				Return
			End If

			' All three parts must have been found. The inner panel is the first child of the
			' scrolling panel, and a panel with no children throws, which is logged.
			Dim innerPanel As Panel = DirectCast(plCodeEditor.Controls(0), Panel)
			' The borders begin and end one top-button height from each edge, so they run between
			' the arrow buttons.
			Dim intIndent As Integer = tbCodeEditor.Height

			' Clear left and right borders.
			Dim startPoint = New Point(0, intIndent)
			Dim endPoint = New Point(0, target.Height - intIndent)
			' One scaled pixel is subtracted because x = Width lies outside the control.
			Dim startPoint2 = New Point(target.Width - DpiScaler.Scale(1), intIndent)
			Dim endPoint2 = New Point(target.Width - DpiScaler.Scale(1), target.Height - intIndent)

			Using selectpen As Pen = AppUtilities.GradientPen(AppUtilities.EditorBorderColor)

				' Left border
				e.Graphics.DrawLine(selectpen, startPoint, endPoint)

				' Right border
				e.Graphics.DrawLine(selectpen, startPoint2, endPoint2)

			End Using

			' No position marker is drawn while the inner panel shows no scrollbar.
			If innerPanel.VerticalScroll.Visible = False Then
				Exit Sub
			End If

			' Calculate the itemheight, the number of visible items and the total number of items.
			Dim pageHeight As Integer = CInt(plCodeEditor.Height / (CType(innerPanel.VerticalScroll.Maximum, Double) / plCodeEditor.Height))

			' Return if there is no need to draw a scrollbar.
			If pageHeight >= plCodeEditor.Height Then
				' pageHeight works out to Height²/Maximum: a height of 200 with Maximum 800 gives
				' 50. When Maximum is not larger than Height, the thumb would fill the whole
				' track, so nothing is drawn.
				Exit Sub
			End If

			' Calculate overflow of pageHeight
			Dim pageOverflow As Integer = 0
			' The thumb is never shorter than a scrollbar arrow. With height 200 and Maximum 4000,
			' pageHeight is 10; with an arrow height of 17, the overflow is 7 and pageHeight
			' becomes 17.
			If pageHeight < System.Windows.Forms.SystemInformation.VerticalScrollBarArrowHeight Then
				pageOverflow = SystemInformation.VerticalScrollBarArrowHeight - pageHeight
				pageHeight = SystemInformation.VerticalScrollBarArrowHeight
			End If

			' Value is scaled onto a track shortened by the overflow, so an enlarged thumb still
			' ends inside the panel. Continuing the example, Value 2000 gives about 2000*193/4000
			' = 96.5, plus the indent.
			Dim firstItemPoint As Integer = CInt((innerPanel.VerticalScroll.Value * (plCodeEditor.Height - pageOverflow)) / innerPanel.VerticalScroll.Maximum + intIndent)

			' Set up the points for the scrollbar.
			startPoint = New Point(target.Width - DpiScaler.Scale(2), firstItemPoint)
			' The marker is drawn twice, two scaled pixels inside both the right and left edges.
			endPoint = New Point(target.Width - DpiScaler.Scale(2), firstItemPoint + pageHeight)
			startPoint2 = New Point(DpiScaler.Scale(2), firstItemPoint)
			endPoint2 = New Point(DpiScaler.Scale(2), firstItemPoint + pageHeight)

			' Draw the scrollbar.
			Using SelectPen As Pen = AppUtilities.GradientPen(AppUtilities.ScrollMarkerColor)
				' The pen width is set to the same two scaled pixels.
				SelectPen.Width = DpiScaler.Scale(2)

				' Right edge
				e.Graphics.DrawLine(SelectPen, startPoint, endPoint)

				' Left edge
				e.Graphics.DrawLine(SelectPen, startPoint2, endPoint2)

			End Using

		Catch ex As Exception
			AppUtilities.LogError(ex, StringTable.GetString("", 61979), "", False)
		End Try

	End Sub
End Class
