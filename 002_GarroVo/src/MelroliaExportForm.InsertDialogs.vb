Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Implements IEditorHost
    Implements IDocumentHost


    ''' <summary>
    ''' Imports one or more image files into one library album. It picks the files, resolves the
    ''' album, optionally asks for confirmation, adds each file under an id unique in that album,
    ''' and then rebuilds the list and the album combo. Each early exit hides the lightbox.
    ''' </summary>
    Private Sub ImportImagesOnClick(ByVal e As Object, ByVal m As System.Windows.Forms.MouseEventArgs) Handles ContentPicture3.MouseClick
        Try
            ' Only a left click starts the import; other buttons return without touching the
            ' lightbox.
            If m.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub

            Dim str_SelectedFiles As List(Of String) = AppUtilities.SelectImageFiles(Me, String.Empty, False)

            ' An empty selection closes the lightbox and stops before any dialog is shown.
            If str_SelectedFiles.Count = 0 Then SetLightboxVisible(False, True, 0UI) : Exit Sub

            'Ermittle Infos zur aktuellen Datei
            Dim fi_Current As New IO.FileInfo(str_SelectedFiles(0))

            'Ermittle Album
            Dim album As String = String.Empty

            ' The combo supplies the album preselected in the dialog only when the combo is
            ' enabled and its item is neither a separator nor the all-items entry. The first
            ' file's folder name is always passed to the dialog as well.
            If Me.ContentComboBox3.Enabled Then
                If Me.ContentComboBox3.SelectedItem IsNot Nothing Then
                    Dim sample As StyleItem = TryCast(Me.ContentComboBox3.SelectedItem, StyleItem)
                    If Not sample Is Nothing Then If Not sample.IsSeparator AndAlso Not sample.IsAllItems Then album = CType(Me.ContentComboBox3.SelectedItem, StyleItem).AlbumName
                End If
            End If

            'Zeige AlbumEnterForm
            Using frm As New CategoryDialog(LibraryOperation.Image, album, fi_Current.Directory.Name)
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    album = frm.AlbumName
                Else
                    album = String.Empty
                End If
            End Using

            ' A cancelled dialog and an empty album name both end here, so no file is imported
            ' without an album.
            If album = String.Empty Then SetLightboxVisible(False, True, 0UI) : Exit Sub

            ' The confirmation is skipped once the remember option has been ticked, because that
            ' choice is saved under the same setting key read here. The prompt text differs for
            ' one file and for several.
            If AppUtilities.GetSetting(StringTable.GetString("", 59235), False) = False Then
                Dim prompt1 As String = String.Empty
                If str_SelectedFiles.Count = 1 Then prompt1 = StringFormatter.Format(StringTable.GetString("", 60106), album) Else prompt1 = StringFormatter.Format(StringTable.GetString("", 59826), str_SelectedFiles.Count, album)
                Dim prompt2 As String = StringFormatter.Format(StringTable.GetString("", 60558))
                Dim remChoice As Boolean = False
                Dim msgResult As MsgBoxResult = AppUtilities.ShowMessage(Me, prompt1, AppUtilities.MessageSeverity.OkCancel Or AppUtilities.MessageSeverity.Exclamation, prompt2, remChoice)
                If remChoice Then AppUtilities.SaveSetting(StringTable.GetString("", 59235), True)
                ' Cancel at the prompt stops before the progress counters are set.
                If msgResult = MsgBoxResult.Cancel Then SetLightboxVisible(False, True, 0UI) : Exit Sub
            End If

            'Setze den Wert für die Fortschritts-Anzeige
            m_iLoadingProgressTotal = str_SelectedFiles.Count : m_iLoadingProgressCurrent = 0
            'Zeige den Beginn einen neuen Bild-Merkens an
            Me.LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 58766), m_iLoadingProgressCurrent.ToString(StringTable.GetString("", 57842)))
            Me.LoadingIndicator.Visible = True

            'Initialisiere Eingabeparameter
            Dim iCountSuccess As Integer = 0

            For Each str_FilePath As String In str_SelectedFiles
                'Setze den Wert für die Fortschritts-Anzeige
                m_iLoadingProgressCurrent += 1
                ' The progress text shows the fraction done, not a count; the third of four files
                ' formats 0.75 with the string-table format.
                Me.LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 58766), (m_iLoadingProgressCurrent / m_iLoadingProgressTotal).ToString(StringTable.GetString("", 57842)))
                Me.LoadingIndicator.Refresh()

                'Ermittle Bildinformationen
                Dim fi_Image As New IO.FileInfo(str_FilePath)

                '=============================================================================================
                'Wähle weitere Informationen aus
                '=============================================================================================

                'Bild-Klasse's ID ermitteln
                Dim str_ImageClassName As String = fi_Image.Name & StringTable.GetString("", 62646) & fi_Image.DirectoryName & StringTable.GetString("", 62646) & StringFormatter.Format(StringTable.GetString("", 59569)) & StringTable.GetString("", 62573) & Now.ToString(StringTable.GetString("", 60750))
                ' The class name joins the file name, the folder path, a formatted label and the
                ' current time, so files with the same name in different folders get different
                ' names.
                Dim str_ImageClassID As String = str_ImageClassName

                Dim int_CurrentSuffix As Integer = 0
                ' This checks the image table for a row with this album and class id, escaping
                ' both filter values. While a row matches, a counter is added to the base name,
                ' giving base plus 1, then base plus 2, and so on until nothing matches.
                Dim dra_CurrentImage() As DataRow = AppUtilities.glb_ImageData.Tables(0).Select(StringTable.GetString("", 60210) & StringFormatter.EscapeFilterValue(album) & StringTable.GetString("", 59526) & StringFormatter.EscapeFilterValue(str_ImageClassID) & StringTable.GetString("", 60837))
                While dra_CurrentImage.Length <> 0
                    int_CurrentSuffix += 1
                    str_ImageClassID = str_ImageClassName & StringTable.GetString("", 60701) & int_CurrentSuffix & StringTable.GetString("", 61728)
                    dra_CurrentImage = AppUtilities.glb_ImageData.Tables(0).Select(StringTable.GetString("", 60210) & StringFormatter.EscapeFilterValue(album) & StringTable.GetString("", 59526) & StringFormatter.EscapeFilterValue(str_ImageClassID) & StringTable.GetString("", 60837))
                End While

                ' Only files that ImportImageFile reports as imported count as successes; a
                ' failing file does not stop the loop.
                If Me.ImportImageFile(str_FilePath, album, str_ImageClassID) = True Then iCountSuccess += 1

                ' DoEvents lets the progress label repaint and the window respond between files.
                My.Application.DoEvents()
            Next

            'Sortiere die glb_ImageData neu und kopiere Sie dann in die ListView um.
            AppUtilities.glb_ImageData.Tables(0).DefaultView.Sort = StringTable.GetString("", 58765)

            'Kopiere Bild in ListView
            AppUtilities.FillImageList(AppUtilities.glb_ImageData, LibraryOperation.Image)
            'Kopiere Album in ComboBox
            PopulateLibraryCombo(AppUtilities.glb_ImageData, Me.ContentComboBox3, album, False)
            'Blende das Bild an erster Stelle der ListView ein
            RefreshOnDataChange(AppUtilities.glb_ImageData, 0, True)

            ' Any shortfall shows a warning, with one text when exactly one file failed and
            ' another when several failed; full success shows nothing.
            Select Case iCountSuccess
                Case str_SelectedFiles.Count
                    'Alles Ok
                Case Else
                    'Alle anderen
                    Dim LICount As Integer = str_SelectedFiles.Count - iCountSuccess
                    Dim msg As String = String.Empty
                    If LICount = 1 Then msg = StringTable.GetString("", 61253) Else msg = StringTable.GetString("", 61984)
                    AppUtilities.ShowMessage(Me, StringFormatter.Format(msg), AppUtilities.MessageSeverity.Exclamation)
            End Select

            SetLightboxVisible(False, True, 0UI)

            Me.LoadingIndicator.Text = String.Empty
        Catch exx As Exception
            ' Errors are logged and, unless the program is ending, shown to the user.
            AppUtilities.LogError(exx, StringTable.GetString("", 60349), "", False)
            If Not AppUtilities.ProgramEnds Then ShowMessageBox(exx.Message, AppUtilities.MessageSeverity.Critical, True)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the style editor on a new button whose style starts as a copy of the document's
    ''' default button style and whose title and subtitle are preset texts. It returns the edited
    ''' button's HTML, or an empty string on cancel or error.
    ''' </summary>
    Private Function SelectButtonStyle(ByVal e As System.Drawing.Color) As String
        Dim str_Result As String = String.Empty

        Try
            Dim CTR As New ButtonElement With {.Style = New BlockStyle}

            With CTR.Style
                .CopyFrom(Document.DefaultStyleButton)
                CTR.TextTitle = StringFormatter.Format(StringTable.GetString("", 58191))
                CTR.TextSubtitle = StringFormatter.Format(StringTable.GetString("", 61195))
            End With

            Dim bi_Item As ButtonElement = Nothing

            ' The lightbox stays visible while the modal editor is open; Finally hides it on every
            ' path.
            SetLightboxVisible(True, True, 0UI)

            Using frm As New StyleEditorForm(CTR, Document.DefaultStyleButton, e)
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    ' GetButton is called only after OK, so a cancelled dialog leaves bi_Item as
                    ' Nothing and the result empty.
                    bi_Item = frm.GetButton(False)
                End If
            End Using

            If Not bi_Item Is Nothing Then str_Result = bi_Item.HtmlCode

        Catch exx As Exception
            AppUtilities.LogError(exx, StringTable.GetString("", 60503), "", False)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

        Return str_Result
    End Function


    ''' <summary>
    ''' The style is copied from the document's social default. After OK, the HTML is read from the
    ''' sls object that was handed to the dialog, not from the dialog itself; cancel or an exception
    ''' returns an empty string.
    ''' </summary>
    Private Function SelectSocialStyle(ByVal e As System.Drawing.Color) As String
        Dim str_Result As String = String.Empty

        Try
            Dim sls As New ContentTransform

            sls.Style.CopyFrom(Document.DefaultStyleSocial)
            SetLightboxVisible(True, True, 0UI)

            Using FR As New ImageOptionsForm(sls, e, True)
                If FR.ShowDialog(Me) = DialogResult.OK Then
                    str_Result = sls.HtmlCode
                End If
            End Using
        Catch exx As Exception
            AppUtilities.LogError(exx, StringTable.GetString("", 63244), "", False)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

        Return str_Result
    End Function


    ''' <summary>
    ''' Returns the HTML colour text from the picker, or an empty string when the dialog is
    ''' cancelled or throws; Finally hides the lightbox either way.
    ''' </summary>
    Private Function PickColorHtml(ByVal e As System.Drawing.Color) As String
        Dim str_Result As String = String.Empty

        Try
            SetLightboxVisible(True, True, 0UI)

            Using frm As New ColorPickerForm(Document, e)
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    str_Result = frm.ColorHtml
                End If
            End Using

        Catch exx As Exception
            AppUtilities.LogError(exx, StringTable.GetString("", 60761), "", False)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

        Return str_Result
    End Function


    ''' <summary>
    ''' Builds image HTML from a file or library image chosen in the source dialog, with optional
    ''' cropping. For library images, e is the target width and the height keeps the aspect ratio.
    ''' The result is empty when nothing is chosen, the source is another kind, or the library row
    ''' is not found.
    ''' </summary>
    Private Function ChooseImageHtml(ByVal e As Integer) As String
        Dim [Type] As ElementContent.SourceKind
        Dim str_Result As String = String.Empty

        Try
            SetLightboxVisible(True, True, 0UI)

            Dim Img_Image As Image = Nothing
            Dim BOL_DialogResult As Boolean = False
            Dim STR_Image_FilePath As String = String.Empty
            Dim INT_Image_ID As Integer = 0

            Dim brds_Details As Rectangle

            ' Besides returning the dialog, this call fills BOL_DialogResult, which later decides
            ' whether the crop dialog is offered.
            Dim DR_Import As StockImagePickerForm = AppUtilities.ShowImageSourceDialog(Me, True, BOL_DialogResult)

            If DR_Import.DialogResult = DialogResult.OK Then
                [Type] = DR_Import.CurrentImageSource
                Select Case [Type]
                    Case ElementContent.SourceKind.File
                        STR_Image_FilePath = DR_Import.SearchFileName
                        Img_Image = Image.FromFile(STR_Image_FilePath)
                    Case ElementContent.SourceKind.Library
                        ' A library pick also records the last used library image name and id on
                        ' AppUtilities.
                        Img_Image = AppUtilities.LoadLibraryImage(DR_Import.LibraryId)
                        AppUtilities.LastLibraryImageName = AppUtilities.GetLibraryImageName(DR_Import.LibraryId)
                        AppUtilities.LastLibraryImageId = DR_Import.LibraryId
                        INT_Image_ID = DR_Import.LibraryId
                    ' Other source kinds leave Img_Image as Nothing, so no HTML is built.
                    Case Else
                End Select
            End If
            DR_Import = Nothing

            If Not Img_Image Is Nothing Then
                'Setze die Bildauflösung (farbtiefe) auf mind. 96dpi
                DpiScaler.NormalizeResolution(Img_Image)

                ' This stays Empty when no crop dialog is shown, and that empty rectangle is what
                ' the template receives.
                brds_Details = Rectangle.Empty

                If BOL_DialogResult = True Then
                    Dim brds_Crop As New Rectangle(Point.Empty, Img_Image.Size)
                    Dim BOL_Cropped As Boolean = False
                    Using frmCrop As frmImageCrop = AppUtilities.ShowCropDialog(Me, [Type], STR_Image_FilePath, INT_Image_ID, brds_Crop, ElementContent.CropMode.Crop, BOL_Cropped)
                        If frmCrop Is Nothing Then
                            AppUtilities.SafeDispose(Img_Image)
                        Else
                            ' After a crop, the image becomes a copy of the crop canvas, and each
                            ' crop value is divided by ScaleFactor and rounded. For example, (100,
                            ' 50, 200, 150) at factor 0.5 becomes (200, 100, 400, 300). Without a
                            ' crop, the full image rectangle is used.
                            If BOL_Cropped Then
                                AppUtilities.SafeDispose(Img_Image)
                                Img_Image = DpiScaler.CopyImage(frmCrop.Canvas.Image)

                                brds_Details = New Rectangle((frmCrop.CropRectangle.Left / frmCrop.ScaleFactor), (frmCrop.CropRectangle.Top / frmCrop.ScaleFactor), _
                                                                 (frmCrop.CropRectangle.Width / frmCrop.ScaleFactor), (frmCrop.CropRectangle.Height / frmCrop.ScaleFactor))
                            Else
                                brds_Details = brds_Crop
                            End If
                        End If
                    End Using

                End If

                If Not Img_Image Is Nothing Then
                    If [Type] = ElementContent.SourceKind.File Then
                        ' The file template gets fixed placeholder substitutions first, then a new
                        ' GUID for each call, then the encoded path, the transparency values, the
                        ' bounds, the size and the Base64 data.
                        Dim str_Content As String = My.Resources.ifl

                        str_Content = str_Content.Replace(StringTable.GetString("", 62646), StringTable.GetString("", 62573))
                        str_Content = str_Content.Replace(StringTable.GetString("", 59709), StringTable.GetString("", 62573))
                        str_Content = str_Content.Replace(StringTable.GetString("", 59089), StringTable.GetString("", 59186))
                        str_Content = str_Content.Replace(StringTable.GetString("", 63697), StringTable.GetString("", 58465))
                        For _i As Integer = 0 To 4
                            str_Content = str_Content.Replace(StringTable.GetString("", 57896), StringTable.GetString("", 62573))
                        Next

                        str_Content = str_Content.Replace(StringTable.GetString("", 59691), System.Guid.NewGuid.ToString)

                        Dim fi As New IO.FileInfo(STR_Image_FilePath)

                        Dim IMG_Extension As String = fi.Extension
                        ' The first character of the extension is dropped when it equals a fixed
                        ' string-table value; the rest is the format passed to ImageToBase64.
                        If IMG_Extension.Length > 0 AndAlso IMG_Extension.Substring(0, 1) = StringTable.GetString("", 62657) Then
                            IMG_Extension = IMG_Extension.Substring(1)
                        End If

                        'Ersetze Grundeigenschaften
                        str_Content = str_Content.Replace(StringTable.GetString("", 60795), StringFormatter.EncodePath(STR_Image_FilePath))

                        'Ersetze die Transparenz
                        If DpiScaler.HasTransparency(Img_Image) Then
                            ' Transparent images blank one placeholder and fill the other with one
                            ' fixed value; opaque images get a different fixed pair.
                            str_Content = str_Content.Replace(StringTable.GetString("", 62210), String.Empty)
                            str_Content = str_Content.Replace(StringTable.GetString("", 59885), StringTable.GetString("", 62646))
                        Else
                            str_Content = str_Content.Replace(StringTable.GetString("", 62210), StringTable.GetString("", 58661))
                            str_Content = str_Content.Replace(StringTable.GetString("", 59885), StringTable.GetString("", 58604))
                        End If

                        ' Rectangle.ToString and Size.ToString output goes into the template
                        ' as-is, in the framework's text form.
                        str_Content = str_Content.Replace(StringTable.GetString("", 61532), brds_Details.ToString)
                        str_Content = str_Content.Replace(StringTable.GetString("", 59726), Img_Image.Size.ToString)

                        'Schreibe die Base64 Daten der Datei
                        Dim str_Base64 As String = AppUtilities.ImageToBase64(Img_Image, IMG_Extension, False)

                        str_Content = str_Content.Replace(StringTable.GetString("", 63226), str_Base64)
                        str_Base64 = String.Empty : str_Result = str_Content : str_Content = String.Empty
                    Else
                        Dim str_Content As String = My.Resources.ifx

                        str_Content = str_Content.Replace(StringTable.GetString("", 62646), StringTable.GetString("", 62573))
                        str_Content = str_Content.Replace(StringTable.GetString("", 59709), StringTable.GetString("", 62573))
                        str_Content = str_Content.Replace(StringTable.GetString("", 59089), StringTable.GetString("", 59186))
                        str_Content = str_Content.Replace(StringTable.GetString("", 63697), StringTable.GetString("", 58465))
                        For _i As Integer = 0 To 4
                            str_Content = str_Content.Replace(StringTable.GetString("", 57896), StringTable.GetString("", 62573))
                        Next

                        str_Content = str_Content.Replace(StringTable.GetString("", 59691), System.Guid.NewGuid.ToString)

                        ' The library branch needs exactly one image row with this id; zero rows
                        ' or several rows leave the Try through Exit Try and return an empty
                        ' string.
                        Dim DRA_Image() As DataRow = AppUtilities.glb_ImageData.Tables(0).Select(StringTable.GetString("", 62559) & INT_Image_ID)

                        If DRA_Image.Length = 1 Then
                            str_Content = str_Content.Replace(StringTable.GetString("", 59166), INT_Image_ID)
                            str_Content = str_Content.Replace(StringTable.GetString("", 61229), DRA_Image(0)(StringTable.GetString("", 58856)))

                            ' The stored size comes from two columns of the row, not from the
                            ' loaded image.
                            Dim size As New Size(DRA_Image(0)(StringTable.GetString("", 59936)), DRA_Image(0)(StringTable.GetString("", 61794)))
                            str_Content = str_Content.Replace(StringTable.GetString("", 57632), size.ToString)

                            str_Content = str_Content.Replace(StringTable.GetString("", 61532), brds_Details.ToString)

                            'Ersetze die Breite
                            Dim int_Height As Integer = CInt((Img_Image.Height * e) / Img_Image.Width)
                            str_Content = str_Content.Replace(StringTable.GetString("", 62210), CStr(e))
                            str_Content = str_Content.Replace(StringTable.GetString("", 60997), CStr(int_Height))

                            'Schreibe die Base64 Daten der Datei
                            Dim str_Base64 As String = AppUtilities.ImageToBase64(Img_Image, DRA_Image(0)(StringTable.GetString("", 63545)), False)

                            str_Content = str_Content.Replace(StringTable.GetString("", 63226), str_Base64)
                            str_Result = str_Content : str_Content = String.Empty
                        Else
                            Exit Try
                        End If
                    End If

                    ' The image is disposed only after its Base64 text has been put into the HTML.
                    AppUtilities.SafeDispose(Img_Image)
                End If
            End If

        Catch exx As Exception
            AppUtilities.LogError(exx, StringTable.GetString("", 58745), "", False)
            If Not AppUtilities.ProgramEnds Then ShowMessageBox(exx.Message, AppUtilities.MessageSeverity.Critical, True)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

        Return str_Result
    End Function


    ''' <summary>
    ''' Builds file-image HTML from the path e without any dialog; m is only passed on to
    ''' LoadImageFile. An image that cannot be loaded ends the Try with an empty result, and the
    ''' bounds placeholder always gets a fixed value instead of crop bounds.
    ''' </summary>
    Private Function BuildImageHtml(ByVal e As String, ByVal m As Boolean) As String
        Dim str_Result As String = String.Empty

        Try
            Dim str_Content As String = My.Resources.ifl

            str_Content = str_Content.Replace(StringTable.GetString("", 62646), StringTable.GetString("", 62573))
            str_Content = str_Content.Replace(StringTable.GetString("", 59709), StringTable.GetString("", 62573))
            str_Content = str_Content.Replace(StringTable.GetString("", 59089), StringTable.GetString("", 59186))
            str_Content = str_Content.Replace(StringTable.GetString("", 63697), StringTable.GetString("", 58465))
            For _i As Integer = 0 To 4
                str_Content = str_Content.Replace(StringTable.GetString("", 57896), StringTable.GetString("", 62573))
            Next

            str_Content = str_Content.Replace(StringTable.GetString("", 59691), System.Guid.NewGuid.ToString)

            'Lese das Bild ein
            Dim Img_Image As Image = AppUtilities.LoadImageFile(Me, e, True, False, m)
            'Wenn kein Bild geladen werden konnte, dann breche die Bearbeitung ab.
            If Img_Image Is Nothing Then Exit Try
            Dim iZeit As New IO.FileInfo(e)

            Dim IMG_Extension As String = iZeit.Extension
            If IMG_Extension.Length > 0 AndAlso IMG_Extension.Substring(0, 1) = StringTable.GetString("", 62657) Then
                IMG_Extension = IMG_Extension.Substring(1)
            End If

            'Ersetze Grundeigenschaften
            str_Content = str_Content.Replace(StringTable.GetString("", 60795), StringFormatter.EncodePath(e))

            'Ersetze den Link
            str_Content = str_Content.Replace(StringTable.GetString("", 61532), StringTable.GetString("", 58229))

            'Ersetze die Transparenz
            If DpiScaler.HasTransparency(Img_Image) Then
                str_Content = str_Content.Replace(StringTable.GetString("", 62210), String.Empty)
                str_Content = str_Content.Replace(StringTable.GetString("", 59885), StringTable.GetString("", 62646))
            Else
                str_Content = str_Content.Replace(StringTable.GetString("", 62210), StringTable.GetString("", 58661))
                str_Content = str_Content.Replace(StringTable.GetString("", 59885), StringTable.GetString("", 58604))
            End If

            ' Resolution is normalized after the transparency test and before the image size is
            ' written into the template.
            DpiScaler.NormalizeResolution(Img_Image)
            str_Content = str_Content.Replace(StringTable.GetString("", 59726), Img_Image.Size.ToString)

            'Schreibe die Base64 Daten der Datei
            Dim str_Base64 As String = AppUtilities.ImageToBase64(Img_Image, IMG_Extension, False)

            str_Content = str_Content.Replace(StringTable.GetString("", 63226), str_Base64)
            str_Base64 = String.Empty

            AppUtilities.SafeDispose(Img_Image)

            str_Result = str_Content
            str_Content = String.Empty
        Catch exx As Exception
            AppUtilities.LogError(exx, StringTable.GetString("", 62368), "", False)
            ' After an error the result stays empty; the message is shown only when the program is
            ' not ending.
            If Not AppUtilities.ProgramEnds Then ShowMessageBox(exx.Message, AppUtilities.MessageSeverity.Critical, True)
        End Try

        Return str_Result
    End Function


End Class
