Imports msplugin
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements clsMsPlugin.IMelroliaExportPluginHost
    Implements IEditorHost
    Implements IDocumentHost
    ''' <summary>
    ''' Keeps a background auto-save of the open document, builds the font list off the UI thread,
    ''' packs and unpacks the saved template layout, and captures a page map image on a helper
    ''' thread. BackgroundWorker7 serializes, compresses, validates and writes the document. Its
    ''' completion handler records any failure in m_bAutoSaveError, which ResetAutoSave checks
    ''' before deleting the auto-save file. Saved bytes are the compressed payload, then thumbnail
    ''' bytes, then an ASCII trailer giving the thumbnail length, and the two extract functions
    ''' parse that trailer back off. Map capture runs on two timers: MapProcessTimer starts an STA
    ''' thread, and MapWaitTimer polls MapProcessStatus until that thread reports Finished.
    ''' </summary>
    Private m_bAutoSaveError As Boolean
    ''' <summary>
    ''' Set before BackgroundWorker8 is started and not cleared in this file, so StartFontListBuild
    ''' starts the build only once.
    ''' </summary>
    Private m_bFontListBuilt As Boolean
    ''' <summary>
    ''' Capture thread started by OnMapProcessTick and cleared by OnMapWaitTick once it reports
    ''' Finished; its IsAlive check keeps a new capture from starting over a running one.
    ''' </summary>
    Private m_oMapThread As Threading.Thread
    ''' <summary>
    ''' Lock guarding m_eMapProcessStatus, which the capture thread writes and the UI timers read
    ''' and reset.
    ''' </summary>
    Private m_oMapSyncLock As New Object
    ''' <summary>
    ''' Image stored by CaptureMapBase and shown by ShowMapOverlay; OnMapProcessTick disposes it
    ''' before each new capture.
    ''' </summary>
    Private m_imgMapBase As Image
    Private m_eMapProcessStatus As MapProcessStatus2

#Region "auto-save"
    ''' <summary>
    ''' auto-save upon the end of a page-read after something had just happened vis-a-vis the content.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AutoSaveDoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker7.DoWork
        Try
            If (Me.Document Is Nothing) Then Return
            If (Me.Document.Blocks.Count = 0) Then Return
            ' BuildFilePayload gets the form's auto-save settings, m_bAutoSaveRtl and
            ' m_lstAutoSaveComposits. A Nothing or empty result ends the work quietly, writing
            ' nothing and raising no error.
            Dim raw() As Byte = Me.Document.BuildFilePayload(Me.m_bAutoSaveRtl, Me.m_lstAutoSaveComposits, Nothing)
            If (raw Is Nothing) Then Exit Sub
            If (raw.Length = 0) Then Exit Sub
            Dim packed() As Byte = StringFormatter.CompressBytes(raw)
            If (packed Is Nothing) Then Exit Sub
            If (packed.Length = 0) Then Exit Sub 'nothing to do
            raw = Nothing
            ' A compressed payload under 20 bytes counts as an error, so the worker ends with
            ' e.Error set and AutoSaveCompleted flags the failure.
            If (packed.Length < 20) Then Throw New Exception(StringFormatter.Format(StringTable.htk("", 62588), New String() {})) 'too small for a template
            ' Decompressing and parsing the packed bytes back into a StyleModel checks that the
            ' bytes about to be written can be read again, before any file on disk is touched.
            Dim model As StyleModel = StyleModel.FromFilePayload(StringFormatter.DecompressBytes(packed), Nothing, False, Nothing, True) 'to validate it is valid
            If (model Is Nothing) Then
                Throw New Exception(StringFormatter.Format(StringTable.htk("", 60703), New String() {})) 'unsigned
            End If
            ' The model is only needed for that check, so it is released at once.
            AppUtilities.SafeDispose(model)
            ' The bytes go to a temporary file first. The old auto-save is deleted and the
            ' temporary file moved into place only after the write completes, so a failed write
            ' leaves the previous auto-save file in place.
            Dim tempPath As String = IO.Path.Combine(AppUtilities.UserTemplatesFolder, StringTable.htk("", 57900))
            If (IO.File.Exists(tempPath)) Then IO.File.Delete(tempPath)
            IO.File.WriteAllBytes(tempPath, packed)
            packed = Nothing
            Dim savePath As String = Me.AutoSavePath
            If (IO.File.Exists(savePath)) Then IO.File.Delete(savePath)
            IO.File.Move(tempPath, savePath)
            ' When the document has a GUID, a second copy named after it goes to AutoSaveFolder,
            ' so each document keeps its own file besides the single one at AutoSavePath;
            ' DeleteStaleFiles prunes that folder.
            Dim docName As String = Me.Document.DocumentGuid
            If (docName <> String.Empty) Then
                Dim copyPath As String = IO.Path.Combine(AppUtilities.AutoSaveFolder, docName & StringTable.htk("", 60347)) 'as stand-alone
                If (IO.File.Exists(copyPath)) Then IO.File.Delete(copyPath)
                IO.File.Copy(savePath, copyPath)
            End If
            ' Only the file at AutoSavePath is hidden; the per-document copy was made before this
            ' line and keeps its attributes.
            IO.File.SetAttributes(savePath, IO.FileAttributes.Hidden)
        Catch ex As Exception
            ' The error is logged and then rethrown, so the BackgroundWorker passes it to
            ' AutoSaveCompleted through e.Error.
            AppUtilities.LogError(ex, StringTable.htk("", 62699), "", False)
            Throw ex
        Finally
            ' DoWork does not return while the form owns any open forms. Each round sleeps half a
            ' second and pumps messages, which delays RunWorkerCompleted, and any message box it
            ' shows, until those forms have closed.
            Do While (Me.OwnedForms.Length <> 0)
                Threading.Thread.Sleep(500)
                My.Application.DoEvents()
            Loop
        End Try
    End Sub

    ''' <summary>
    ''' auto-save upon the end of a page-read after something had just happened vis-a-vis the content.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AutoSaveCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker7.RunWorkerCompleted
        Try
            Dim ex As Exception = e.Error 'normal end => nothing
            Select Case True
                Case (ex Is Nothing) 'normal end
                    Me.m_bAutoSaveError = False
                    Exit Sub
                Case Else
                    ' Recording the failure makes ResetAutoSave keep the auto-save file until a
                    ' call passes clearError = True.
                    Me.m_bAutoSaveError = True
                    ' Several localized pieces are joined with the exception text after the first,
                    ' then shown as a critical message owned by the form.
                    Dim message As String = StringFormatter.Format(StringTable.htk("", 58986), New String() {}) & StringTable.htk("", 62646) & e.Error.Message & StringTable.htk("", 63510) & StringFormatter.Format(StringTable.htk("", 62343), New String() {}) & StringTable.htk("", 63510) & StringFormatter.Format(StringTable.htk("", 59080), New String() {})
                    AppUtilities.ShowMessage(Me, message, AppUtilities.MessageSeverity.Critical)
            End Select
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 60121), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Fixed location of the shared auto-save file in the user templates folder; AutoSaveDoWork
    ''' writes it and ResetAutoSave deletes it.
    ''' </summary>
    Private ReadOnly Property AutoSavePath() As String
        Get
            Return IO.Path.Combine(AppUtilities.UserTemplatesFolder, StringTable.htk("", 61064))
        End Get
    End Property

    ''' <summary>
    ''' Deletes the auto-save file unless an earlier auto-save failed, and clearError = True drops
    ''' that flag first. E.g. after a failed save, ResetAutoSave(False) keeps the file, while
    ''' ResetAutoSave(True) removes it.
    ''' </summary>
    Private Sub ResetAutoSave(ByVal clearError As Boolean)
        Try
            Select Case True
                Case (clearError = True) : Me.m_bAutoSaveError = False
            End Select
            If (Me.m_bAutoSaveError = True) Then Exit Sub
            Dim savePath As String = Me.AutoSavePath
            If (IO.File.Exists(savePath)) Then IO.File.Delete(savePath)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 58809), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' removes files older than 180 days
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeleteStaleFiles()
        Try
            ' Only files directly in AutoSaveFolder that match the search pattern are examined;
            ' subfolders are not searched.
            Dim files As String() = IO.Directory.GetFiles(AppUtilities.AutoSaveFolder, StringTable.htk("", 62320))
            For Each fileName As String In files
                Dim filePath As String = fileName
                Dim info As New IO.FileInfo(filePath)
                ' DateDiff measures from the last write time to now in the interval named by its
                ' first argument, and a result above 180 deletes the file. An exception on any
                ' file ends the loop, so the remaining files wait for the next call.
                If (DateDiff(StringTable.htk("", 58408), info.LastWriteTime, Now()) > 180) Then
                    IO.File.Delete(filePath)
                End If
            Next
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 59635), "", False)
        End Try
    End Sub
#End Region

    Private Sub StartFontListBuild()
        Try
            If (Me.m_bFontListBuilt) Then Exit Sub
            ' A BackgroundWorker that is still busy throws when RunWorkerAsync is called again.
            ' The flag also stays set if starting fails, so the build is not retried.
            Me.m_bFontListBuilt = True 'nb. this has to be done FIRST else problems with shell firing before we start.
            Me.BackgroundWorker8.RunWorkerAsync()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 59236), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a worker thread and passes the value read from AppUtilities.FontList back through
    ''' e.Result.
    ''' </summary>
    Private Sub LoadFontListWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker8.DoWork
        Try
            Dim fonts As FontListItem() = AppUtilities.FontList
            e.Result = fonts
        Catch ex As Exception
            ' The exception is swallowed here, so e.Error stays Nothing and e.Result keeps its
            ' default of Nothing.
            AppUtilities.LogError(ex, StringTable.htk("", 62442), "", False)
        End Try
    End Sub

    Private Sub FontListLoaded(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker8.RunWorkerCompleted
        Try
            Dim ex As Exception = e.Error 'normal end => nothing
            Select Case True
                Case (ex Is Nothing) 'normal end
                    ' The list is written back on the thread that started the worker. After an
                    ' error caught in LoadFontListWork, Nothing is assigned.
                    AppUtilities.FontList = CType(e.Result, FontListItem())
            End Select
        Catch exs As Exception
            AppUtilities.LogError(exs, StringTable.htk("", 60710), "", False)
        End Try
    End Sub

#Region "save/load mpal and mee"
    ''' <summary>
    ''' Returns the compressed document payload with a 180 x 110 thumbnail of the rendered page
    ''' appended, followed by an ASCII trailer of a marker and the thumbnail byte count; both
    ''' extract functions read this layout. If rendering gives no image, only the compressed payload
    ''' is returned.
    ''' </summary>
    Private Function BuildThumbnailBytes(ByVal flag As Boolean) As Byte()
        Dim result As Byte() = Nothing
        Try
            If (Me.Document Is Nothing) Then Exit Try
            result = StringFormatter.CompressBytes(Me.Document.GetFilePayload(True, flag))

            Dim thumbnail As Image = Nothing
            Using img As Image = Me.Document.RenderNewsletterImage()
                If (img IsNot Nothing) Then
                    thumbnail = New Bitmap(180, 110)
                    Using g As Graphics = Graphics.FromImage(thumbnail)
                        ' The image is always fitted to the full 180 pixel width; only its height
                        ' is cropped or letterboxed.
                        Dim scale As Single = CSng(thumbnail.Width / img.Width)
                        Dim sourceHeight As Integer = img.Height
                        Dim scaledSourceHeight As Integer = CInt(thumbnail.Height / scale)
                        Dim destinationHeight As Integer = thumbnail.Height
                        Dim destinationTop As Integer = 0

                        ' Tall image, e.g. 600 x 1000: scale = 0.3 and scaledSourceHeight = 367,
                        ' so only the top 367 rows fill the 110 pixel height. Short image, e.g.
                        ' 600 x 200: 367 is not below 200, so all rows are drawn 60 pixels high,
                        ' 25 pixels down to centre them.
                        If scaledSourceHeight < img.Height Then
                            sourceHeight = scaledSourceHeight
                        Else
                            destinationHeight = CInt(sourceHeight * thumbnail.Width / img.Width)
                            destinationTop = CInt((thumbnail.Height - destinationHeight) / 2)
                        End If

                        Dim srcRectangle As New Rectangle(0, 0, img.Width, sourceHeight)
                        Dim destRectangle As New Rectangle(0, destinationTop, thumbnail.Width, destinationHeight)

                        g.DrawImage(img, destRectangle, srcRectangle, GraphicsUnit.Pixel)
                    End Using
                    Dim thumbBytes() As Byte = DpiScaler.ImageToBytes(thumbnail)
                    ' The trailer ends with the thumbnail length as decimal text, which the
                    ' extract functions parse with Val to know how many bytes lie between the
                    ' payload and the trailer.
                    Dim trailer As String = StringTable.htk("", 63172) & thumbBytes.Length

                    Dim ignoreLen As Byte() = System.Text.Encoding.ASCII.GetBytes(trailer)
                    ' Final layout: compressed payload, then thumbnail bytes, then trailer bytes.
                    Dim total() As Byte = New Byte((result.Length + thumbBytes.Length + ignoreLen.Length) - 1) {}
                    Array.Copy(result, total, result.Length)
                    Array.Copy(thumbBytes, 0, total, result.Length, thumbBytes.Length)
                    Array.Copy(ignoreLen, 0, total, result.Length + thumbBytes.Length, ignoreLen.Length)

                    result = Nothing
                    result = total
                    ignoreLen = Nothing
                End If
            End Using
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 61435), "", False)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns the decompressed payload of a saved file. The last WM_SETCURSOR bytes are searched
    ''' for the trailer marker. With the marker and a nonzero length, the file is cut before the
    ''' thumbnail; otherwise the whole file is decompressed as it is. A missing file gives Nothing.
    ''' </summary>
    Private Function ExtractPayloadFromFile(ByVal path As String) As Byte()
        Dim m() As Byte = Nothing
        Try
            If (IO.File.Exists(path)) Then
                Try
                    Using s As System.IO.Stream = System.IO.File.Open(path, IO.FileMode.Open, IO.FileAccess.Read)
                        Dim tail(WM_SETCURSOR - 1) As Byte, payloadLen As Integer = 0, fileLength As Integer = CInt(FileLen(path))
                        ' A file shorter than the tail makes the position negative. The inner
                        ' handler logs the exception, and the whole-file fallback runs.
                        s.Position = fileLength - WM_SETCURSOR : s.Read(tail, 0, WM_SETCURSOR)
                        Dim tailText As String = System.Text.Encoding.ASCII.GetString(tail)
                        Dim marker As String = StringTable.htk("", 63172)
                        Dim ia As Integer = tailText.IndexOf(marker) : If (ia < 0) Then GoTo try_bytes
                        ' The trailer is the last thing in the file, so cutting the tail text at
                        ' the marker leaves exactly the trailer, and its length helps locate the
                        ' thumbnail.
                        tailText = tailText.Substring(ia)
                        ' Val reads the leading digits after the marker as the thumbnail byte
                        ' count; text without leading digits gives 0 and sends control to the
                        ' fallback.
                        Dim ignore As Integer = CInt(Val(tailText.Substring(marker.Length)))
                        If (ignore = 0) Then GoTo try_bytes
                        ' payloadLen is the last payload index, one less than the size. E.g. a
                        ' 1000 byte payload, a 500 byte thumbnail and an L byte trailer give
                        ' fileLength 1500 + L, payloadLen 999, and 1000 bytes read.
                        payloadLen = fileLength - tailText.Length - ignore - 1
                        ReDim m(payloadLen)
                        s.Position = 0 : s.Read(m, 0, payloadLen + 1)
                    End Using
                Catch ex As Exception
                    AppUtilities.LogError(ex, StringTable.htk("", 60683), "", False)
                End Try
try_bytes:
                ' m is still Nothing when the marker is absent, the length is 0 or reading failed,
                ' so the whole file is read instead; an empty file returns an empty array.
                If (m Is Nothing) OrElse (m.Length = 0) Then
                    m = IO.File.ReadAllBytes(path) : If (m.Length = 0) Then GoTo earlyExit
                End If
                ' Both paths end here, so the bytes before the thumbnail must form a complete
                ' compressed block on their own.
                m = StringFormatter.DecompressBytes(m)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 61394), "", False)
        End Try
earlyExit:
        Return m
    End Function

    ''' <summary>
    ''' Same trailer parsing as ExtractPayloadFromFile, applied to bytes already in memory; Nothing
    ''' or empty input returns Nothing.
    ''' </summary>
    Private Function ExtractPayloadFromBytes(ByVal data() As Byte) As Byte()
        Dim m() As Byte = Nothing
        Try
            If (data Is Nothing) OrElse (data.Length = 0) Then GoTo earlyExit
            Try
                Using s As IO.Stream = New IO.MemoryStream(data)
                    Dim tail(WM_SETCURSOR - 1) As Byte, payloadLen As Integer = 0
                    s.Position = data.Length - WM_SETCURSOR : s.Read(tail, 0, WM_SETCURSOR)
                    Dim tailText As String = System.Text.Encoding.ASCII.GetString(tail)
                    Dim marker As String = StringTable.htk("", 63172)
                    Dim ia As Integer = tailText.IndexOf(marker) : If (ia < 0) Then GoTo try_bytes
                    tailText = tailText.Substring(ia)
                    Dim ignore As Integer = CInt(Val(tailText.Substring(marker.Length)))
                    If (ignore = 0) Then GoTo try_bytes
                    ' Computed from data.Length exactly as the file version computes from the file
                    ' length, giving the index of the last payload byte.
                    payloadLen = data.Length - tailText.Length - ignore - 1
                    ReDim m(payloadLen)
                    s.Position = 0 : s.Read(m, 0, payloadLen + 1)
                End Using
            Catch ex As Exception
                AppUtilities.LogError(ex, StringTable.htk("", 60683), "", False)
            End Try
try_bytes:
            ' Without a usable trailer, the whole input array is decompressed.
            If (m Is Nothing) OrElse (m.Length = 0) Then
                m = data : If (m.Length = 0) Then GoTo earlyExit
            End If
            m = StringFormatter.DecompressBytes(m)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 61394), "", False)
        End Try
earlyExit:
        Return m
    End Function
#End Region

    ''' <summary>
    ''' Restarted on each UpdateMapOverlay call. It keeps ticking while an earlier capture thread is
    ''' still alive.
    ''' </summary>
    Private WithEvents MapProcessTimer As Timer

    ''' <summary>
    ''' detects the end of a processing cycle.
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents MapWaitTimer As Timer

    ''' <summary>
    ''' Schedules a new map capture. The overlay panel is hidden at once, and its background is
    ''' cleared when clearBackground is True; the capture waits for MapProcessTimer. Nothing happens
    ''' before the form is shown or without a document.
    ''' </summary>
    Private Sub UpdateMapOverlay(ByVal clearBackground As Boolean)
        Try
            If (Me.m_bShown = False) Then Exit Try
            If (Me.Document Is Nothing) Then Exit Try
            Select Case True
                Case (clearBackground = True) : Me.OverlayPanel.BackgroundImage = Nothing
            End Select
            Me.OverlayPanel.Visible = False
            Me.MapProcessTimer.Stop()
            ' Stop followed by Start restarts the interval, so a burst of calls leads to one
            ' capture after the last of them.
            Me.MapProcessTimer.Start()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 62604), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Starts CaptureMapBase on a new thread. While the previous thread is alive it returns with
    ''' this timer still running, so the check repeats on the next tick.
    ''' </summary>
    Private Sub OnMapProcessTick(ByVal sender As Object, ByVal e As EventArgs) Handles MapProcessTimer.Tick
        Try
            If (Me.m_oMapThread IsNot Nothing) Then
                Me.MapWaitTimer.Stop()
                If (Me.m_oMapThread.IsAlive = True) Then Exit Sub
            End If
            Me.m_oMapThread = New Threading.Thread(AddressOf Me.CaptureMapBase) With {.Name = StringTable.htk("", 60114)}
            ' The apartment state can only be set before Start. The thread runs as STA because it
            ' works with an HtmlElement from the WebBrowser control.
            Me.m_oMapThread.SetApartmentState(Threading.ApartmentState.STA)
            ' The previous map image is disposed before the new capture replaces it.
            AppUtilities.SafeDispose(Me.m_imgMapBase)
            ' Processing is set before the thread starts, so OnMapWaitTick cannot act on a
            ' Finished status left from the last run.
            Me.MapProcessStatus = MapProcessStatus2.Processing
            ' The element is looked up on the UI thread and passed as the thread argument; if it
            ' is Nothing, CaptureMapBase only reports Finished.
            Me.m_oMapThread.Start(Me.MainBrowser.Document.GetElementById(StringTable.htk("", 60187)))
            ' From here MapWaitTimer takes over and polls MapProcessStatus until the capture ends.
            Me.MapProcessTimer.Stop()
            Me.MapWaitTimer.Start()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Locked access to the capture status: the capture thread sets Finished, and the UI timers
    ''' read the status and reset it to Idle.
    ''' </summary>
    Private Property MapProcessStatus() As MapProcessStatus2
        Get
            Dim lockObject As Object = Me.m_oMapSyncLock
            Dim status As MapProcessStatus2
            SyncLock lockObject
                status = Me.m_eMapProcessStatus
            End SyncLock
            Return status
        End Get
        Set(ByVal value As MapProcessStatus2)
            Dim lockObject As Object = Me.m_oMapSyncLock
            SyncLock lockObject
                Me.m_eMapProcessStatus = value
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Runs on the capture thread and stores the image that LoadElementImage returns for the
    ''' element.
    ''' </summary>
    Private Sub CaptureMapBase(ByVal element As HtmlElement)
        Try
            If (element Is Nothing) Then Exit Try
            Me.m_imgMapBase = Choices.LoadElementImage(element, 100)
        Catch ex As Exception

        Finally
            ' Finished is set in Finally, so OnMapWaitTick stops polling even when the element is
            ' Nothing or loading throws.
            Me.MapProcessStatus = MapProcessStatus2.Finished
        End Try
    End Sub

    ''' <summary>
    ''' checks to see if we've reached the end of the thread they spawn
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnMapWaitTick(ByVal sender As Object, ByVal e As EventArgs) Handles MapWaitTimer.Tick
        Try
            ' Any status other than Finished leaves the timer running for another poll.
            Select Case Me.MapProcessStatus
                Case MapProcessStatus2.Finished
                    ' The status returns to Idle and the thread reference is cleared before the
                    ' overlay is shown, so the next OnMapProcessTick starts a new thread without
                    ' waiting.
                    Me.MapWaitTimer.Stop() : Me.MapProcessStatus = MapProcessStatus2.Idle
                    Me.m_oMapThread = Nothing
                    Me.ShowMapOverlay()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private WithEvents MapOverlayTimer As Timer


    ''' <summary>
    ''' Shows the map of the page that the map thread has drawn (m_imgMapBase).
    ''' </summary>
    Private Sub ShowMapOverlay()
        ' When the capture produced no image, the panel keeps the background it already had.
        If m_imgMapBase Is Nothing Then Exit Sub
        MapPanel.BackgroundImageLayout = ImageLayout.Zoom
        MapPanel.BackgroundImage = m_imgMapBase
    End Sub
End Class
