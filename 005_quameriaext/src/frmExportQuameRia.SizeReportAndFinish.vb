Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Web
Imports Newtonsoft.Json
Imports msplugin.clsMsPlugin

''' <summary>
''' The members that the other pieces of the wizard call and that no file held: the size report on
''' the compression stage, the campaign thumbnails, the image saving taken from the other
''' version's ProcessImage, and the steps that end an export.
''' </summary>
Partial Public Class frmExportQuameRia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the first time the compression stage is shown: checks the links and measures the
    ''' export.
    ''' </summary>
    Private Sub InitializeOnce()
        If _isInitialized Then Exit Sub
        _isInitialized = True
        UpdateLinkStatus()
        StartReport()
    End Sub

    Private Sub StartReport()
        If ReportWorker.IsBusy Then Exit Sub
        ImageCounters = New ExportSizeReport()
        ProgressMaximum = 0
        ProgressValue = 0
        LayoutResultLabels()
        ReportWorker.RunWorkerAsync()
    End Sub

    Private Sub OnReportRefreshClicked(sender As Object, e As EventArgs) Handles ReportRefreshLabel.Click
        StartReport()
    End Sub

    Private Sub OnCheckLinksClicked(sender As Object, e As EventArgs) Handles CheckLinksLabel.Click
        _pluginHost.ShowCheckLinks(Me)
        UpdateLinkStatus()
    End Sub

    Private Sub OnQualityChanged(sender As Object, e As EventArgs) Handles JpegCompressionTrackbar.ValueChanged
        _qualityValue = JpegCompressionTrackbar.Value
    End Sub

    Private Sub OnPngOptimizationChanged(sender As Object, e As EventArgs) Handles PngOptimizationCombo.SelectedIndexChanged
        _exportOptions = CType(PngOptimizationCombo.SelectedIndex, ExportHelpers.ImageSaveMode)
    End Sub

    ''' <summary>
    ''' The result labels show while no report is running; the progress label shows while one is.
    ''' </summary>
    Private Sub LayoutResultLabels()
        Dim bDone As Boolean = Not ReportWorker.IsBusy
        For Each oLabel As Label In New Label() {ReportHtmlSizeLabel, ReportHtmlSizeValue, ReportImagesLabel, ReportImagesValue, ReportTotalSizeLabel, ReportResultLabel}
            oLabel.Visible = bDone
        Next
        ReportProgressLabel.Visible = Not bDone
    End Sub

    ''' <summary>
    ''' Shows what MeasureExportedSize counted: the HTML size, the images' size, their total, and
    ''' how many JPEG and PNG images there are.
    ''' </summary>
    Private Sub OnReportCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles ReportWorker.RunWorkerCompleted
        LayoutResultLabels()
        If TypeOf e.Result Is Exception Then
            _pluginHost.HostMsgBox(Me, DirectCast(e.Result, Exception).Message, IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Critical)
            Exit Sub
        End If
        ReportHtmlSizeValue.Text = FormatFileSize(ImageCounters.HtmlSize)
        ReportImagesValue.Text = FormatFileSize(ImageCounters.ImagesSize)
        ReportResultLabel.Text = FormatFileSize(ImageCounters.HtmlSize + ImageCounters.ImagesSize)
        ReportJpegLabel.Text = CStr(ImageCounters.JpegCount)
        ReportPngLabel.Text = CStr(ImageCounters.PngCount)
    End Sub

    ''' <summary>
    ''' Removes the cached thumbnails that no listed campaign uses any more.
    ''' </summary>
    Private Sub DeleteStaleImages()
        Dim oKeep As New List(Of String)
        For Each oEntry As CampaignEntry In _campaignItems
            oKeep.Add(oEntry.FileName)
        Next
        For Each sFile As String In Directory.GetFiles(CStr(AppUtilities.CacheFolderPath))
            If Not oKeep.Contains(Path.GetFileName(sFile)) Then
                Try : File.Delete(sFile) : Catch : End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Downloads each campaign's thumbnail into the cache (once) and puts it on the campaign's menu
    ''' item.
    ''' </summary>
    Private Sub LoadThumbnails(sender As Object, e As DoWorkEventArgs) Handles ThumbsWorker.DoWork
        For Each oEntry As CampaignEntry In _campaignItems.ToArray()
            If ThumbsWorker.CancellationPending Then Exit Sub
            If oEntry.FileName = String.Empty Then Continue For
            Try
                Dim sLocal As String = Path.Combine(CStr(AppUtilities.CacheFolderPath), oEntry.FileName)
                If Not File.Exists(sLocal) Then
                    Using oClient As New WebClient()
                        oClient.DownloadFile(oEntry.ImageUrl, sLocal)
                    End Using
                End If
                Dim oThumb As Image = ExportHelpers.LoadImage(File.ReadAllBytes(sLocal), RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, False, 0)
                Dim sKey As String = CStr(oEntry.CampaignId)
                Me.BeginInvoke(Sub()
                                   ThumbsImageList.Images.Add(sKey, oThumb)
                                   For Each oMenu As ContextMenuStrip In New ContextMenuStrip() {ImageMenu, AutoResponderCampaignMenu}
                                       For Each oItem As ToolStripItem In oMenu.Items
                                           Dim oCampaign As QuameRiaCampaign = TryCast(oItem.Tag, QuameRiaCampaign)
                                           If oCampaign IsNot Nothing AndAlso oCampaign.id = sKey Then oItem.ImageKey = sKey
                                       Next
                                   Next
                               End Sub)
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Writes one image of the export to sImageUploadDirectory as the options ask (JPEG quality,
    ''' PNG optimization) and returns the file written.
    ''' </summary>
    Private Function SaveImageFile(e As ImageDestinationEventArgs, ByVal sImageUploadDirectory As String) As String

        Dim sFileName As String = My.Computer.FileSystem.CombinePath(sImageUploadDirectory, "image-" & e.UniqueImageName & "." & e.Extension)

        ' Images supplied as Base64 are always re-encoded, whatever the settings.
        If e.Base64 <> String.Empty Then
            Dim img As Image = ExportHelpers.LoadBase64Image(e.Base64)
            ExportHelpers.SaveImage(img, sFileName, e.Extension, _qualityValue, Me._exportOptions)
            img.Dispose()
        Else

            ' With _qualityValue at 75, a JPEG is copied byte for byte; any other value
            ' re-encodes it with its EXIF orientation applied.
            If e.Extension.ToLower = "jpg" AndAlso Me._qualityValue <> 75 Then
                Using img As Image = Image.FromFile(e.FilePath)
                    AppUtilities.ApplyExifOrientation(img)
                    ExportHelpers.SaveImage(img, sFileName, e.Extension, _qualityValue, Me._exportOptions)
                End Using
            Else
                FileCopy(e.FilePath, sFileName)

                ' PNGs are quantized only when _exportOptions is above zero; otherwise the plain
                ' copy stays.
                If e.Extension.ToLower = "png" AndAlso Me._exportOptions > 0 Then

                    Dim sFileName_Temp As String = My.Computer.FileSystem.CombinePath(sImageUploadDirectory, Guid.NewGuid.ToString & "." & e.Extension)

                    ' Image.FromFile keeps the file locked until the image is disposed, so the
                    ' quantized copy goes to a GUID-named temp file and only replaces sFileName
                    ' after this Using block ends.
                    Using imgSource As Image = Image.FromFile(sFileName)
                        AppUtilities.ApplyExifOrientation(imgSource)

                        If System.IO.File.Exists(sFileName_Temp) = True Then File.Delete(sFileName_Temp)
                        ExportHelpers.SaveQuantizedPng(sFileName_Temp, imgSource)
                    End Using

                    File.Delete(sFileName)
                    File.Copy(sFileName_Temp, sFileName)

                    File.Delete(sFileName_Temp)
                End If
            End If

        End If

        GC.Collect()

        Return sFileName

    End Function

    ''' <summary>
    ''' Asks the service for a one-time sign-in token and opens the exported campaign or
    ''' autoresponder in the browser with it.
    ''' </summary>
    Private Sub OpenLoginRedirect()
        Try
            Dim sLogin As String = SendRequest(New Uri(LoginEndpoint), "POST", JsonConvert.SerializeObject(New QuameRiaOneTimeLoginRequest With {.username = SavedUserName, .password = SavedPassword}))
            Dim oLogin As QuameRiaOneTimeLoginResponse = JsonConvert.DeserializeObject(Of QuameRiaOneTimeLoginResponse)(sLogin)
            Dim bResponder As Boolean = (CurrentRequest.Kind = ExportRequest.ExportKind.NewAutoResponder OrElse CurrentRequest.Kind = ExportRequest.ExportKind.ExistingAutoResponder)
            Dim oRedirect As New QuameRiaRedirectRequest With {.token = oLogin.value, .type = If(bResponder, StringTable.wy(15234), StringTable.wy(15357)), .id = CurrentRequest.CampaignId}
            ExportHelpers.OpenInBrowser(ExportHelpers.BuildLocalizedUrl(HttpUtility.UrlEncode(JsonConvert.SerializeObject(oRedirect))))
        Catch ex As Exception
            _pluginHost.HostMsgBox(Me, ex.Message, IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The prompt after a finished export (taken from the other version), then the choices are
    ''' saved and the wizard closes.
    ''' </summary>
    Private Sub CompleteExport()
        Dim message As String = ExportHelpers.GetLocalizedString(StringTable.GetString(17750), StringTable.GetString(21194)) & StringTable.GetString(17737) &
            ExportHelpers.GetLocalizedString(StringTable.GetString(17738))
        _pluginHost.HostMsgBox(Me, message, IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Information)
        SaveSettings()
    End Sub

End Class
