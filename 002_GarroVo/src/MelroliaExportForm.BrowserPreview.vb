Imports System.IO
Imports System.ComponentModel
Imports System.Net
Imports System.Net.Mail
Imports System.Net.Mime

Partial Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Implements IEditorHost
    Implements IDocumentHost
    Private m_bPreviewIsEml As Boolean
    Private m_sLastFileTitle As String = String.Empty
    ''' <summary>
    ''' Created only for the Email export and filled by HandleImageDestination while the HTML is
    ''' built. Its entries are attached to the message and disposed after saving, and the Finally
    ''' sets the list back to Nothing.
    ''' </summary>
    Private m_alstLinkResources As List(Of Net.Mail.LinkedResource)


#Region " Saving As Browser "

    ''' <summary>
    ''' Menu sources up to Smart export the page: Email writes a temp .eml with inline images,
    ''' Browser writes a temp HTML file and opens it, and Smart hands a temp file to an external
    ''' previewer. Higher sources dump the raw document source, and only in debug mode. Registration
    ''' state decides whether a trial notice goes into the HTML. Email and Browser also require
    ''' CheckRegistration to pass, while Smart never adds the notice.
    ''' </summary>
    Private Sub ExportAndOpenPreview(ByVal e As StyleModel.MenuSource)
        Try
            If e <= StyleModel.MenuSource.Smart Then
                Dim registrationState As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset
                Dim checkNumber As Integer = New Random().Next(1, 4)
                Select Case checkNumber
                    Case 1
                        registrationState = My.Application.VerifyRegistration(True)
                    Case 2
                        registrationState = My.Application.VerifyRegistration(True)
                    Case 3
                        registrationState = My.Application.VerifyRegistration(True)
                    Case 4
                        registrationState = My.Application.VerifyRegistration(True)
                End Select
                ' A registration state below 1 adds the trial notice to the exported HTML.
                Dim addTrialNotice As Boolean = registrationState < 1

                Select Case e
                    Case StyleModel.MenuSource.Email, StyleModel.MenuSource.Browser
                        If Not CheckRegistration() Then
                            Return
                        End If
                    Case StyleModel.MenuSource.Smart
                        addTrialNotice = False
                End Select

                If e = StyleModel.MenuSource.Email Then
                    m_alstLinkResources = New List(Of LinkedResource)
                    m_bPreviewIsEml = True
                Else
                    m_bPreviewIsEml = False
                End If

                ' Attached before BuildExportHtml so every image met during the build goes through
                ' HandleImageDestination. The Finally detaches it, because attaching again on a
                ' later call without removing it would run the handler twice per image.
                AddHandler Document.ImageLeavesOutput, AddressOf HandleImageDestination
                SetLightboxVisible(True, True, 0UI)
                ' HandleImageDestination sets the progress total from each event, so the total
                ' starts at 0 for this export.
                m_iLoadingProgressTotal = 0
                LoadingIndicator.Text = StringFormatter.Format(StringTable.GetText("", 61045), New String() {})
                LoadingIndicator.Visible = True
                StyleModel.PrepareBrowser(MainBrowser)

                Dim html As String = Document.BuildExportHtml(MainBrowser.Document.Body.OuterHtml, Document.BodyRtl, addTrialNotice, e, Document.BodyWidth, True, False, Document.Preheader, Document.Title, StringTable.GetText("", 60053), False)
                ' An empty build returns early, and the Finally still hides the lightbox and
                ' detaches the image handler.
                If html = String.Empty Then
                    Return
                End If

                Select Case e
                    Case StyleModel.MenuSource.Email
                        ' A GUID file name under the temp folder keeps repeated previews from
                        ' colliding.
                        Dim emlPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString()) & StringTable.GetText("", 62942)
                        Using message As New MailMessage()
                            message.From = New MailAddress(StringTable.GetText("", 58292))
                            ' The HTML view carries every collected linked resource, so the cid:
                            ' references written by HandleImageDestination resolve inside the
                            ' saved message.
                            Dim alternateView As AlternateView = AlternateView.CreateAlternateViewFromString(html, Nothing, StringTable.GetText("", 62888))
                            For Each linkedResource As LinkedResource In m_alstLinkResources
                                alternateView.LinkedResources.Add(linkedResource)
                            Next
                            message.AlternateViews.Add(alternateView)
                            ' The message is saved before the resources are disposed, because
                            ' saving reads their streams. The streams are then disposed explicitly
                            ' before the message itself is disposed.
                            CursorHelper.SaveMailMessage(message, emlPath)
                            For Each linkedResource As LinkedResource In m_alstLinkResources
                                linkedResource.ContentStream.Dispose()
                                linkedResource.Dispose()
                            Next
                        End Using
                        ' Process.Start on a file path opens it with the shell's associated
                        ' program, and the file is registered as a temp file.
                        Process.Start(emlPath)
                        AppUtilities.RegisterTempFile(emlPath)

                    Case StyleModel.MenuSource.Browser
                        Dim extension As String = m_tBrowserInfo.Extension
                        ' Normalises the extension: "htm" becomes ".htm". An empty one falls back
                        ' to a default from the string table.
                        If extension.Length > 0 AndAlso extension.Substring(0, 1) <> "." Then
                            extension = "." & extension
                        End If
                        If extension.Trim() = String.Empty Then
                            extension = StringTable.GetText("", 61405)
                        End If
                        Dim browserPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString()) & extension
                        File.WriteAllText(browserPath, html)
                        Process.Start(browserPath)
                        AppUtilities.RegisterTempFile(browserPath)

                    Case StyleModel.MenuSource.Smart
                        LoadingIndicator.Text = StringFormatter.Format(StringTable.GetText("", 58550), New String() {}) & StringTable.GetText("", 59775)
                        LoadingIndicator.Refresh()
                        ' The previewer executable must sit in the application folder, or an error
                        ' naming it is thrown. It is started with this form's window handle and
                        ' the temp file path as arguments.
                        CType(Me, msplugin.clsMsPlugin.IMelroliaExportPluginHost).Win7TaskBarReset()
                        Dim previewerPath As String = Path.Combine(My.Application.Info.DirectoryPath, StringTable.GetText("", 61763))
                        If Not File.Exists(previewerPath) Then
                            Throw New System.Exception(StringFormatter.Format(StringTable.GetText("", 62621), New String() {StringTable.GetText("", 61763)}))
                        End If
                        Dim extension As String = m_tBrowserInfo.Extension
                        If extension.Length > 0 AndAlso extension.Substring(0, 1) <> "." Then
                            extension = "." & extension
                        End If
                        If extension.Trim() = String.Empty Then
                            extension = StringTable.GetText("", 61405)
                        End If
                        Dim previewPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString()) & extension
                        File.WriteAllText(previewPath, html)
                        AppUtilities.RegisterTempFile(previewPath)
                        Dim arguments As String = Me.Handle.ToString() & StringTable.GetText("", 63665) & previewPath & StringTable.GetText("", 57412)
                        Dim previewerProcess As Process = Process.Start(previewerPath, arguments)
                        ' Busy-waits until the previewer reports a main window or about 5000 ms of
                        ' tick count have passed, so the lightbox stays up while it starts.
                        Dim timeout As ULong = CULng(AppUtilities.GetTickCount() + 5000L)
                        Do While CInt(previewerProcess.MainWindowHandle) = 0 AndAlso AppUtilities.GetTickCount() <= timeout
                        Loop
                End Select
            Else
                If Not AppUtilities.IsDebugMode Then
                    Return
                End If
                Dim selectedElementId As String = Document.SelectedElementId
                ' Editor markup is removed before documentElement.outerHTML is read, so the dump
                ' holds the document without it. The selection saved by id is selected again
                ' afterwards.
                Document.RemoveEditorMarkup()
                Dim domDocument As mshtml.IHTMLDocument3 = TryCast(MainBrowser.Document.DomDocument, mshtml.IHTMLDocument3)
                If domDocument Is Nothing Then
                    Return
                End If
                If domDocument.documentElement Is Nothing Then
                    Return
                End If
                If domDocument.documentElement.outerHTML Is Nothing Then
                    Return
                End If
                Dim sourceHtml As String = domDocument.documentElement.outerHTML
                Dim sourcePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
                ' SourceTxt gets one extension and every other source value gets the default one.
                If e = StyleModel.MenuSource.SourceTxt Then
                    sourcePath &= StringTable.GetText("", 60346)
                Else
                    sourcePath &= StringTable.GetText("", 61405)
                End If
                File.WriteAllText(sourcePath, sourceHtml)
                AppUtilities.OpenFile(sourcePath)
                AppUtilities.RegisterTempFile(sourcePath)
                If selectedElementId.Length <> 0 Then
                    Dim element As HtmlElement = MainBrowser.Document.All(selectedElementId)
                    If element IsNot Nothing Then
                        Document.SelectElement(element, False, False)
                    End If
                End If
                Return
            End If

        Catch ex As System.Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 57906), "", False)
            SetLightboxVisible(False, True, 0UI)
            If Not AppUtilities.OutputHalted Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            ' Runs on every path, including the early Returns and the Catch: it hides the
            ' lightbox, drops the resource list and detaches the image handler.
            SetLightboxVisible(False, True, 0UI)
            m_alstLinkResources = Nothing
            RemoveHandler Document.ImageLeavesOutput, AddressOf HandleImageDestination
        End Try
    End Sub

    Private Sub HandleImageDestination(ByVal sender As Object, ByVal e As msplugin.clsMsPlugin.ImageDestinationEventArgs)
        Try
            ' Progress comes from the event: the total is taken from TotExternalImages and the
            ' current count goes up by one per image.
            Me.m_iLoadingProgressTotal = e.TotExternalImages
            m_iLoadingProgressCurrent += 1
            If LoadingIndicator.Visible Then
                LoadingIndicator.Refresh()
            End If

            Dim outputStream As Stream = Nothing
            ' In mail mode the image data comes from Base64 when present, else from the file path.
            ' Having neither throws, and the Catch then cancels this image.
            If m_bPreviewIsEml Then
                If e.Base64 <> String.Empty Then
                    outputStream = AppUtilities.ConvertBase64ToStream(e.Base64)
                ElseIf e.FilePath <> String.Empty Then
                    outputStream = New FileStream(e.FilePath, FileMode.Open, FileAccess.Read)
                Else
                    Throw New System.Exception(StringFormatter.Format("Invalid image formation for inlining, no file path or base64 string", New String() {}))
                End If

                ' Example: with UniqueImageName "img1" and Extension "png", the media type is
                ' image/png, the name is img1.png and the content id is img1. The HTML then refers
                ' to the image as cid:img1.
                Dim linkedResource As LinkedResource = New LinkedResource(outputStream, New System.Net.Mime.ContentType() With {
                    .MediaType = "image/" + e.Extension,
                    .[Name] = e.UniqueImageName + "." + e.Extension
                }) With {
                   .ContentId = e.UniqueImageName,
                    .TransferEncoding = TransferEncoding.Base64
                }
                ' The stream stays open here, because the message has not been saved yet.
                ' ExportAndOpenPreview disposes it after saving.
                m_alstLinkResources.Add(linkedResource)

                e.FilePath = "cid:" + e.UniqueImageName
            Else
                '//Reading from base 64 string
                If e.Base64 <> String.Empty Then
                    ' Base64 images are written to a GUID-named temp file, registered for cleanup,
                    ' and the event's path is switched to that file.
                    Dim bmp As Drawing.Image = AppUtilities.ConvertBase64ToImage(e.Base64)
                    Dim fp As String = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.Temp, Guid.NewGuid().ToString() + "." + e.Extension)
                    AppUtilities.RegisterTempFile(fp)
                    DpiScaler.SaveImageToFile(bmp, fp, e.Extension, 75L, AppUtilities.ImageFormat.Png24)
                    e.FilePath = fp
                End If
                e.FilePath = "file:///" + e.FilePath
            End If

        Catch ex As System.Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 63395), "", False)

            If Not AppUtilities.OutputHalted Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
            ' After logging, and showing a message unless output is halted, the event is marked
            ' cancelled so the caller sees this image failed.
            e.Cancel = True
        End Try
    End Sub
#End Region

#Region " Saving As Browser "


    ''' <summary>
    ''' Reads the saved row index, with negatives clamped to 0, and subtracts it from the template
    ''' library's row count. Rows left with index 0 give -1, rows left otherwise give the remaining
    ''' count, and none left gives 0. Example: 10 rows and index 3 give 7, index 0 gives -1, and
    ''' index 12 gives 0.
    ''' </summary>
    Private ReadOnly Property TemplateRowIndex As Integer
        Get
            'Determine how many templates there are for this set of options
            Dim rowIndex As Integer = CInt(AppUtilities.GetSetting(StringTable.GetText("", 63096), 0))

            If rowIndex < 0 Then
                rowIndex = 0
            End If

            Dim rowCount As Integer = AppUtilities.glb_TemplateLibrary.Tables(0).Rows.Count - rowIndex
            If rowCount > 0 Then
                If rowIndex = 0 Then
                    Return -1
                Else
                    Return rowCount
                End If
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Picks the PanelItem form for the "More..." panel from the number: -1 and 0 use their own
    ''' constructor forms, and any other value adds a "#n" label, for example 3 shows "#3". The
    ''' panel is repainted afterwards.
    ''' </summary>
    Private Sub ApplyTemplateTag(ByVal backgroundNumber As Integer)
        Try
            Select Case backgroundNumber
                Case -1
                    MenuNewPanel.Tag = New PanelItem("More...", My.Resources.EllipsesUpArrow, Color.White, AppUtilities.icWinXPBlue, AppUtilities.icHotWinXPBlue, AppUtilities.iaLightGrayWinXP, My.Resources.EllipsesDownArrow, False)

                Case 0
                    MenuNewPanel.Tag = New PanelItem("More...", My.Resources.EllipsesUpArrow, Color.White, AppUtilities.icWinXPBlue, AppUtilities.icHotWinXPBlue, AppUtilities.iaLightGrayWinXP, False, False, True)
                Case Else
                    MenuNewPanel.Tag = New PanelItem("More...", My.Resources.EllipsesUpArrow, Color.White, AppUtilities.icWinXPBlue, AppUtilities.icHotWinXPBlue, AppUtilities.iaLightGrayWinXP, "#" & backgroundNumber, False)
            End Select

            PaintPanel(MenuNewPanel, False, True)

        Catch ex As System.Exception
            AppUtilities.LogError(ex, "modIncoming.mAddFontToContextMenu()", "", False)
        End Try

    End Sub
    ''' <summary>
    ''' The template form is created hidden only to read its gallery layout, then closed and
    ''' disposed. After that the background template check starts. RunWorkerAsync throws if the
    ''' worker is still busy, and the Catch logs that.
    ''' </summary>
    Private Sub LoadTemplates()
        Try
            Using frmTemplates As New TemplateSelectionForm
                With frmTemplates
                    .Hide()
                    m_tTemplateBackground = frmTemplates.GetGalleryLayout()
                End With
                frmTemplates.Close()
            End Using

            BackgroundWorker1.RunWorkerAsync()
        Catch ex As System.Exception
            AppUtilities.LogError(ex, "mUpdateBackgroundCount()", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Result is -1 when the cache index file is missing or exactly one
    ''' cache file matches the pattern. Otherwise the server checksum is compared with the local
    ''' one, and if they differ the index XML is downloaded and Result becomes its row count.
    ''' Layouts are reloaded unless that index has rows, and network or XML errors reach the
    ''' completion handler as e.Error.
    ''' </summary>
    Private Sub CheckForTemplateUpdates(
                                        ByVal sender As Object,
                                        ByVal e As System.ComponentModel.DoWorkEventArgs
                                        ) Handles BackgroundWorker1.DoWork
        Dim cacheLocation As String = AppUtilities.AssetCacheLocation
        Dim indexCacheLocation As String = Path.Combine(cacheLocation, StringTable.GetText("", 59632))
        Dim cacheExists As Boolean = File.Exists(indexCacheLocation)

        If Not cacheExists Then
            e.Result = -1
            Return
        End If
        Dim d As IO.DirectoryInfo = New IO.DirectoryInfo(cacheLocation)
        Dim cacheCount = d.GetFiles(StringTable.GetText("", 60575)).Length
        If cacheCount = 1 Then
            e.Result = -1
            Return
        End If

        Dim curentCacheSHA As String = AppUtilities.GetCatalogueSHA(indexCacheLocation)
        Dim indexDocument As String = String.Empty
        Using webClient As New WebClient()
            webClient.Proxy = AppUtilities.DefaultProxy
            indexDocument = webClient.DownloadString(AppUtilities.GetBackendUrl(AppUtilities.IdentifierKind.crc, ""))
        End Using
        ' Trimmed so trailing whitespace from the server does not make equal checksums compare as
        ' different.
        indexDocument = indexDocument.Trim
        Dim isUpdateAvailable As Boolean = False
        If indexDocument <> curentCacheSHA Then
            Dim data As Byte() = Nothing
            Using webClient As New WebClient()
                webClient.Proxy = AppUtilities.DefaultProxy
                data = webClient.DownloadData(AppUtilities.GetBackendUrl(AppUtilities.IdentifierKind.index, ""))
            End Using
            If data IsNot Nothing Then
                If data.Length > 0 Then
                    Using dataset As DataSet = New DataSet()
                        Using stream As MemoryStream = New MemoryStream(data)
                            dataset.ReadXml(stream)
                            e.Result = dataset.Tables(0).Rows.Count
                            isUpdateAvailable = dataset.Tables(0).Rows.Count > 0
                        End Using
                    End Using
                    data = Nothing
                End If
            End If
        End If

        If isUpdateAvailable Then
            Return
        End If

        LoadTemplateLayouts()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the worker. The open template form's gallery is reloaded before
    ''' the error check, so it is reloaded even when the worker failed. A worker error is rethrown
    ''' only to be logged, and in debug mode the result is ignored.
    ''' </summary>
    Private Sub OnTemplateCheckCompleted(
                                       ByVal sender As Object,
                                       ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs
                                       ) Handles BackgroundWorker1.RunWorkerCompleted
        Try
            If (Not m_frmTemplates Is Nothing) Then
                With m_frmTemplates
                    .ReloadGallery(m_tTemplateBackground)
                End With
            End If

            If Not (e.Error Is Nothing) Then
                Throw e.Error
            End If
            If AppUtilities.IsDebugMode Then
                Return
            End If
            Dim countBackgroundsAvailable As Integer = CInt(Val(e.Result))

            If countBackgroundsAvailable = 0 Then
                Return
            ElseIf countBackgroundsAvailable = -1 Then
                ' -1 means the cache is missing or incomplete, so the gallery is only marked as
                ' needing a sync.
                m_tTemplateBackground.bOutNeedsSyncing = True
                Return
            ElseIf countBackgroundsAvailable > 0 Then
                m_tTemplateBackground.bOutNeedsSyncing = True
                ' New templates are the server count minus the local library rows. For example, 25
                ' on the server and 20 locally gives 5, and the panel shows "#5".
                Dim numberNewTemplates As Integer = countBackgroundsAvailable - AppUtilities.glb_TemplateLibrary.Tables(0).Rows.Count
                If numberNewTemplates > 0 Then
                    ApplyTemplateTag(numberNewTemplates)
                End If
            Else
                Return
            End If
        Catch ex As System.Exception
            AppUtilities.LogError(ex, "mUpdateBackgroundCount_Complete()", "", False)
        End Try
    End Sub

#End Region

End Class
