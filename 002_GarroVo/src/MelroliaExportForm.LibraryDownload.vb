Imports System.Net
Imports System.ComponentModel

Partial Class MelroliaExportForm
    ''' <summary>
    ''' Set by OnDownloadFileCompleted and polled by the DoDownloadWork loop to know when the
    ''' asynchronous download has ended.
    ''' </summary>
    Private m_bDLComplete As Boolean
    ''' <summary>
    ''' Percentage from the web client's progress events; -1 means extraction is under way, which
    ''' PaintProgressBar shows as text without a bar.
    ''' </summary>
    Private m_iDLProgress As Integer
    ''' <summary>
    ''' Bytes received and expected, copied from each progress event; used to validate the download
    ''' and to size the bar.
    ''' </summary>
    Private m_iDLBytesReceived As Long
    Private m_iDLTotBytes As Long
    ''' <summary>
    ''' Minimum number of AppUtilities.GetTickCount units that SetLightboxVisible waits before
    ''' showing the lightbox when asked to wait.
    ''' </summary>
    Private Const MENU_MIN_WAIT As ULong = 300


#Region "Code Exclusives by version"


#Region "Setup Download and Launch"

    ''' <summary>
    ''' Runs on BackgroundWorker6 and starts an asynchronous WebClient download. It polls the shared
    ''' m_iDL fields until the completion handler sets m_bDLComplete. Then it checks the byte
    ''' counts, copies the results into the setup folder, checks that both installers exist and
    ''' launches the setup. e.Result is True on success or the caught exception, which
    ''' OnDownloadCompleted tells apart.
    ''' </summary>
    Private Sub DoDownloadWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker6.DoWork
        Try
            ' A download that is already flagged as running is refused at once.
            If IsSetupDownloading Then
                Throw New Exception(StringFormatter.Format("Setup Download failed."))
            End If

            Dim strErrorPrefix As String = StringFormatter.Format("Setup Download complete. Validating download.")

            Dim j As Integer = 0

            'open web client
            LibraryWebClient = New WebClient
            ' Assigning LibraryWebClient hooks the Handles clauses below, which feed the m_iDL
            ' fields.
            LibraryWebClient.Proxy = AppUtilities.DefaultProxy

            'set target path
            Dim strTargetPath As String
            strTargetPath = AppUtilities.GetTempFilePath("updates")
            ' Gives each run an empty target location.
            AppUtilities.RecreateFolder(strTargetPath)

            ' Resets the shared state so that values from an earlier run cannot end the loop or
            ' pass validation.
            m_iDLProgress = 0
            m_iDLTotBytes = 0
            m_iDLBytesReceived = 0
            m_bDLComplete = False

            ' fetch the installer
            Dim srcDLPath As String = LibraryUrl
            ' The Advanced source uses SetupUrl; every other source uses LibraryUrl.
            If Me.m_eDownloadImageLibrary = DownloadImageSource.Advanced Then
                srcDLPath = SetupUrl
            End If
            LibraryWebClient.DownloadFileAsync(New Uri(srcDLPath), strTargetPath)


            'loop until complete
            Dim iPreviousProgress As Integer = 0
            Dim iWaitTimeLoopCount As Integer = 0

            ' Polls every 250 ms. iWaitTimeLoopCount counts polls with no change in percentage, so
            ' a stall of more than WHEEL_DELTA polls in a row is treated as a timeout.
            Do Until m_bDLComplete
                ' On cancellation the download is aborted and the sub leaves without setting
                ' e.Result.
                If e.Cancel Then
                    LibraryWebClient.CancelAsync()
                    Exit Sub
                End If

                If iPreviousProgress = m_iDLProgress Then
                    iWaitTimeLoopCount += 1
                    If iWaitTimeLoopCount > WHEEL_DELTA Then
                        Throw New Exception(StringFormatter.Format("Setup Download Timed Out"))
                    End If
                Else
                    iPreviousProgress = m_iDLProgress
                    ' The percentage argument is unused; the paint handler reads the m_iDL fields
                    ' directly.
                    BackgroundWorker6.ReportProgress(0)
                    iWaitTimeLoopCount = 0
                End If

                System.Threading.Thread.Sleep(250)
                System.Windows.Forms.Application.DoEvents()

            Loop

            ' A zero total means no progress event ever reported a size.
            If m_iDLTotBytes = 0 Then Throw New Exception(StringFormatter.Format("Setup archive did not contain any bytes."))
            If m_iDLTotBytes <> m_iDLBytesReceived Then Throw New Exception(StringFormatter.Format("Setup archive did not fully download."))

            ' Switches the progress view to its extracting text before the copy starts.
            m_iDLProgress = -1
            BackgroundWorker6.ReportProgress(0)

            'copy the setup files
            Dim domShell As Shell32.Folder

            domShell = AppUtilities.GetShellFolder(AppUtilities.SetupFolder)
            Dim domSetupFolder As Shell32.Folder = AppUtilities.GetShellFolder(strTargetPath)
            ' Shell32 copies every item from the download location into AppUtilities.SetupFolder,
            ' with 1044 as the copy option flags.
            domShell.CopyHere(domSetupFolder.Items, 1044)


            'setup files have correct name
            Dim strSetupFullPath As String
            strSetupFullPath = My.Computer.FileSystem.CombinePath(AppUtilities.SetupFolder, "GarroVo Setup.msi")
            Dim strSetupAltFullPath As String
            strSetupAltFullPath = My.Computer.FileSystem.CombinePath(AppUtilities.SetupFolder, "GarroVo Setup Advanced.msi")
            ' j labels which check failed: 1 for the standard installer and 2 for the advanced
            ' one. Both must be present.
            j += 1
            If Dir(strSetupFullPath) = "" Then
                Throw New Exception(strErrorPrefix & "  Failed to validate or launch the setup:  " & j)
            End If
            j += 1
            If Dir(strSetupAltFullPath) = "" Then
                Throw New Exception(strErrorPrefix & "  Failed to validate or launch the setup:  " & j)
            End If


            'launch setup
            Dim strLaunchError As String
            strLaunchError = AppUtilities.StartSetupInstaller()
            ' Any non-empty string is treated as a launch error.
            If strLaunchError.Length() Then
                Throw New Exception(strErrorPrefix & "  Failed to validate or launch the setup:  " & strLaunchError)
            End If

            e.Result = True

        Catch ex As Exception
            AppUtilities.LogError(ex, "Error verifying or extracting the setup file.", "", False)
            e.Result = ex
        Finally
            ' Waits, pumping messages every 500 ms, until the form owns no other forms.
            While OwnedForms.Length <> 0
                System.Threading.Thread.Sleep(500)
                My.Application.DoEvents()
            End While
        End Try
    End Sub
    ''' <summary>
    ''' Each ReportProgress call repaints MenuLayout, and the attached PaintProgressBar handler
    ''' draws the current state there.
    ''' </summary>
    Private Sub RefreshProgressView(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles BackgroundWorker6.ProgressChanged
        Try
            MenuLayout.Refresh()
        Catch eReportProgress As Exception
            AppUtilities.LogError(eReportProgress, "Error reporting progress.", "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Turns the worker's result into user feedback. Nothing is treated as a program error, an
    ''' exception is rethrown, True shows the follow-up messages, and any other value is reported as
    ''' a failed download.
    ''' </summary>
    Private Sub OnDownloadCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BackgroundWorker6.RunWorkerCompleted
        Try
            Dim result As Object = e.Result
            If result Is Nothing Then Throw New Exception(StringFormatter.Format("Failed.  Associated function to m_oWorker.RunWorkerAsync(input as KeyValuePair(of string,SearchInitiationType) termporary variable should have returned a value, not nothing.  Generally, the function never gets called = program error when assuming it was checked. "))
            Dim resultException As Exception = TryCast(e.Result, Exception)

            If Not resultException Is Nothing Then
                Throw CType(e.Result, Exception)
            End If

            If e.Result = True Then
                ' For a library upgrade when Document.kvr is set, the user is offered serial
                ' re-activation; otherwise only installation instructions are shown.
                If m_bLibraryUpgrade AndAlso Document.kvr Then
                    Dim uploaderMsgResult As MsgBoxResult
                    uploaderMsgResult = ShowMessageBox(StringFormatter.Format("Setup Installation Started" + vbNewLine + vbNewLine + "Complete the installation, then click Yes below to proceed with re-activating your serial." + vbNewLine + vbNewLine + "This will also close all Outlook/Lotus applications.  You will have to restart them manually after re-activation."), AppUtilities.MessageSeverity.Question Or AppUtilities.MessageSeverity.YesNo, True)

                    If uploaderMsgResult = MsgBoxResult.Yes Then
                        Dim strSerial As String = String.Empty
                        ' Opens a pending ContentsChange step (False) before Document.gnm runs. It
                        ' is either completed with True on success or dropped on failure.
                        ApplyStyle("To re-activate your serial for GarroVo, enter your e-mail address.", HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)
                        If Document.gnm(strSerial) Then
                            ResetBlockNavigation()
                            ApplyStyle("To re-activate your serial for GarroVo, enter your e-mail address.", HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                        Else
                            UndoRedo.DropPendingStep()
                            ' On failure, a non-empty strSerial is raised as the error message.
                            If strSerial.Length <> 0 Then
                                Throw New Exception(strSerial)
                            End If
                        End If
                    Else
                        'user clicked No, they don't want to install yet
                    End If
                Else
                    Call ShowMessageBox(StringFormatter.Format("Setup Installation Started" + vbNewLine + vbNewLine + "Complete the installation, then delete this version of GarroVo." + vbNewLine + vbNewLine + "Do not reset or launch this version of GarroVo or you will be stuck on the startup splash screen." + vbNewLine + vbNewLine + "Failure to follow these instructions exactly can lead to an installation failure."), AppUtilities.MessageSeverity.Information, True)
                End If
            Else
                Throw New Exception(StringFormatter.Format("Download Failed."))
            End If
        Catch ex As Exception
            ' Discards any pending step opened above so the undo history stays consistent.
            UndoRedo.DropPendingStep()
            AppUtilities.LogError(ex, "Failed to download the latest version of the library.  Re-run auto-updater when you are online.", "", False)
            If Not AppUtilities.SilentMode Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            ' The client is disposed through an IDisposable variable and assigned back, so
            ' LibraryWebClient holds whatever SafeDispose leaves in it.
            Dim disposableClient As IDisposable = LibraryWebClient
            AppUtilities.SafeDispose(disposableClient)
            LibraryWebClient = disposableClient

            ' Detaches the bar painter from MenuLayout.
            RemoveHandler MenuLayout.Paint, AddressOf PaintProgressBar

            ' Restores the first layout row to its DPI-scaled height of 80.
            tlpMain.RowStyles(0).Height = AppUtilities.ScaleDpi(80)
            MenuLayout.Refresh()
            Me.Refresh()
        End Try
        ' Cleared after cleanup so that PaintProgressBar exits early from now on.
        IsLibraryDownloading = False
    End Sub
    ''' <summary>
    ''' Only raises the flag; the worker loop does the follow-up work.
    ''' </summary>
    Private Sub OnDownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles LibraryWebClient.DownloadFileCompleted
        m_bDLComplete = True
    End Sub
    ''' <summary>
    ''' Runs on each web client progress event and overwrites all three shared values.
    ''' </summary>
    Private Sub OnWebClientProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles LibraryWebClient.DownloadProgressChanged
        m_iDLProgress = e.ProgressPercentage
        m_iDLBytesReceived = e.BytesReceived
        m_iDLTotBytes = e.TotalBytesToReceive
    End Sub

    ''' <summary>
    ''' Draws the status text and a two-part progress bar over MenuLayout, mirrored for
    ''' right-to-left locales. It draws only while IsLibraryDownloading is set.
    ''' </summary>
    Private Sub PaintProgressBar(ByVal sender As Object, ByVal e As PaintEventArgs)
        Try
            If Not IsLibraryDownloading Then Exit Sub

            Dim o As Rectangle
            o = MenuLayout.Bounds

            Dim x As Integer = 0
            ' Shrinks the area by a scaled 4 px at both top and bottom.
            Dim y As Integer = -AppUtilities.ScaleDpi(4)

            o.Inflate(x, y)

            Dim szDefaultText As String = StringFormatter.Format("Downloading  ...")
            Dim szStatusBarText As String = szDefaultText
            ' -1 shows the extracting text, 0 to 100 shows the percentage and widens the area to
            ' MenuExportPanel.Right, and any other value keeps the default text.
            Select Case m_iDLProgress
                Case -1
                    szStatusBarText = StringFormatter.Format("Extracting setup ...")
                Case 0 To 100
                    szStatusBarText = StringFormatter.Format(" Downloading  {0} ...", m_iDLProgress & "%")
                    If LocaleSettings.IsRightToLeft Then
                        o.X = MenuExportPanel.Left
                    End If
                    o.Width = MenuExportPanel.Right
            End Select

            Dim d As Rectangle
            Using stringFormatProgressText As New System.Drawing.StringFormat
                stringFormatProgressText.LineAlignment = System.Drawing.StringAlignment.Far
                stringFormatProgressText.Alignment = System.Drawing.StringAlignment.Far
                ' In right-to-left locales the text is anchored to the opposite edge and laid out
                ' right to left.
                If LocaleSettings.IsRightToLeft Then
                    stringFormatProgressText.Alignment = System.Drawing.StringAlignment.Near
                    stringFormatProgressText.FormatFlags = StringFormatFlags.DirectionRightToLeft
                End If
                d = o
                ' Keeps the text a scaled 2 px above the bottom edge.
                d.Height -= AppUtilities.ScaleDpi(2)
                Using fDLStatusFont As Font = AppUtilities.CreateFont(8, System.Drawing.FontStyle.Regular)
                    DpiScaler.DrawText(e.Graphics, szStatusBarText, fDLStatusFont, AppUtilities.DarkTextColor, d, stringFormatProgressText, System.Drawing.Text.TextRenderingHint.SystemDefault, Nothing)
                End Using
            End Using

            'drawing a progress bar
            If m_iDLProgress >= 0 Then
                ' The dark segment runs from iDLBytesSpot to y2 and the gray remainder from
                ' iDLBytesOffset to x2. Example, left to right: MenuPreviewPanel.Left=100,
                ' MenuHelpPanel.Right=500, 250 of 1000 bytes gives a length of 400 and
                ' y2=100+0.4*250=200. That draws dark from 100 to 200 and gray from 200 to 500.
                Dim iDLBytesLength As Integer = 0
                Dim iDLBytesOffset As Integer = 0
                Dim iDLBytesSpot As Integer = 0
                Dim x2 As Integer = 0
                Dim y2 As Integer = 0
                ' Right to left, the bar fills from MenuPreviewPanel.Right leftward. With
                ' Right=400 and 250 of 1000 bytes, x2=400-100=300, giving dark from 300 to 400 and
                ' gray from 0 to 300.
                If LocaleSettings.IsRightToLeft Then
                    'first = right
                    iDLBytesOffset = 0
                    x2 = MenuPreviewPanel.Right
                    If m_iDLBytesReceived > 0 Then
                        iDLBytesLength = MenuPreviewPanel.Right
                        x2 -= (iDLBytesLength / m_iDLTotBytes) * m_iDLBytesReceived
                    End If
                    iDLBytesSpot = x2
                    y2 = MenuPreviewPanel.Right
                Else
                    iDLBytesSpot = MenuPreviewPanel.Left
                    y2 = iDLBytesSpot
                    If m_iDLBytesReceived > 0 Then
                        iDLBytesLength = MenuHelpPanel.Right - MenuPreviewPanel.Left
                        y2 += (iDLBytesLength / m_iDLTotBytes) * m_iDLBytesReceived
                    End If
                    iDLBytesOffset = y2
                    x2 = MenuHelpPanel.Right
                End If

                ' The bar is a scaled 10 px high, ending 2 px above the bottom.
                Dim iProgressTop As Integer = o.Bottom - AppUtilities.ScaleDpi(12)
                Dim iProgressBot As Integer = o.Bottom - AppUtilities.ScaleDpi(2)

                ' Nothing dark is drawn until some bytes have arrived.
                If y2 <= iDLBytesSpot Then
                    'not started yet, wait to draw until progress >1 byte

                Else
                    Dim barRectWhite As Rectangle = New Rectangle(iDLBytesSpot, iProgressTop, y2 - iDLBytesSpot, iProgressBot - iProgressTop)
                    Using brushBarWhite As SolidBrush = New SolidBrush(AppUtilities.DarkTextColor)
                        e.Graphics.FillRectangle(brushBarWhite, barRectWhite)
                    End Using
                End If

                ' The gray remainder is drawn only while some part is still left.
                If x2 > iDLBytesOffset Then
                    Dim barRectGray As Rectangle = New Rectangle(iDLBytesOffset, iProgressTop, x2 - iDLBytesOffset, iProgressBot - iProgressTop)
                    Using brushBarGray As SolidBrush = New SolidBrush(AppUtilities.LightGrayColor)
                        e.Graphics.FillRectangle(brushBarGray, barRectGray)
                    End Using
                End If

            End If
        Catch exPaintDownloadProgress As Exception
            AppUtilities.LogError(exPaintDownloadProgress, "Failed to paint progress text.", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Locking shows the lightbox without delay; unlocking hides it.
    ''' </summary>
    Friend Sub LockInterface(ByVal locked As Boolean)
        SetLightboxVisible(locked, True, 0)
    End Sub

    ''' <summary>
    ''' Delays the lightbox when SetLightboxVisible is given a non-zero delay.
    ''' </summary>
    Private WithEvents LightboxTimer As System.Windows.Forms.Timer

    Private Sub OnLightboxTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles LightboxTimer.Tick
        Try
            ' Disabled first so the timer fires only once per delayed request.
            LightboxTimer.Enabled = False
            SetLightboxVisible(True)
        Catch ex As Exception
            AppUtilities.LogError(ex, "Error unlocking the interface.", "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Shows or hides a darkened snapshot of the form that covers the whole client area. Showing
    ''' can be delayed through LightboxTimer or preceded by a minimum wait. Hiding cancels any
    ''' pending delayed show and disposes the snapshot.
    ''' </summary>
    Private Sub SetLightboxVisible(ByVal show As Boolean, Optional ByVal wait As Boolean = True, Optional ByVal delay As UInt32 = 0)
        ' Does nothing until the form has loaded.
        If Not m_bLoaded Then
            Exit Sub
        End If
        Try
            Select Case show
                Case True
                    ' An already visible lightbox is kept as it is and not recaptured.
                    If pnlLightbox.Visible Then
                        Exit Sub
                    End If
                    ' The timer tick calls this again with delay 0, which performs the actual
                    ' show.
                    If delay > 0 Then
                        LightboxTimer.Interval = delay
                        LightboxTimer.Enabled = True
                        Exit Sub
                    End If
                    If wait Then
                        Dim ulWaitUntil As UInt64
                        ' Busy-waits while pumping messages, so the UI keeps responding during the
                        ' minimum wait.
                        ulWaitUntil = AppUtilities.GetTickCount() + MENU_MIN_WAIT
                        While AppUtilities.GetTickCount() <= ulWaitUntil
                            My.Application.DoEvents()
                        End While
                    End If
                    pnlLightbox.Bounds = New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height)
                    pnlLightbox.BringToFront()
                    Dim alpha As Byte = 230
                    ' 230 of 255 alpha makes the overlay nearly opaque.
                    pnlLightbox.BackgroundImage = CaptureBackgroundBitmap(alpha)
                    pnlLightbox.Visible = True
                    LoadingIndicator.Cursor = Cursors.WaitCursor
                    pnlLightbox.Cursor = Cursors.WaitCursor
                    Me.Cursor = Cursors.WaitCursor
                    CType(Me, msplugin.clsMsPlugin.IMelroliaExportPluginHost).Win7TaskBarInit()
                Case False
                    ' Cancels a delayed show that has not fired yet, so it cannot reappear after
                    ' hiding.
                    LightboxTimer.Enabled = False
                    pnlLightbox.Visible = False
                    LoadingIndicator.Visible = False
                    LoadingIndicator.Cursor = Cursors.Default
                    pnlLightbox.Cursor = Cursors.Default
                    With pnlLightbox
                        ' Disposes the previous snapshot bitmap and assigns back what SafeDispose
                        ' leaves.
                        Dim bi As System.IDisposable = .BackgroundImage
                        AppUtilities.SafeDispose(bi)
                        .BackgroundImage = bi
                    End With
                    Me.Cursor = Cursors.Default
                    CType(Me, msplugin.clsMsPlugin.IMelroliaExportPluginHost).Win7TaskBarReset()
            End Select
        Catch ex As Exception
            AppUtilities.LogError(ex, "Error locking or unlocking the interface.", "Show: " & show, False)
            ' After an error, falls back to the fully hidden state so the UI is not left locked.
            pnlLightbox.Visible = False
            LoadingIndicator.Visible = False
            LoadingIndicator.Cursor = Cursors.Default
            pnlLightbox.Cursor = Cursors.Default
            Me.Cursor = Cursors.Default
            CType(Me, msplugin.clsMsPlugin.IMelroliaExportPluginHost).Win7TaskBarReset()
        End Try
    End Sub


    ''' <summary>
    ''' Crops the client area out of a capture of the whole window and darkens it with a translucent
    ''' fill. The caller owns the bitmap, which SetLightboxVisible disposes when hiding.
    ''' </summary>
    Private Function CaptureBackgroundBitmap(ByVal alpha As Byte) As Bitmap
        Dim bmpPartOfScreen As Bitmap = Nothing
        Using bmpScreenShot As Bitmap = AppUtilities.CaptureControl(Me.Handle)
            Dim screenPnt As Point = Me.PointToScreen(New Point(0, 0))

            'Create a new Bitmap and new Graphic Object
            Dim x As Integer = screenPnt.X - Me.Left
            ' The client origin's offset inside the window. Example: Left=100, Top=50 and client
            ' origin at screen (108,81) give a crop starting at (8,31).
            Dim y As Integer = screenPnt.Y - Me.Top

            Dim w As Integer
            Dim h As Integer
            w = Me.ClientSize.Width()
            h = Me.ClientSize.Height()
            bmpPartOfScreen = New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(bmpPartOfScreen)

                g.DrawImage(bmpScreenShot, New Rectangle(Point.Empty, Me.ClientRectangle.Size), New Rectangle(x, y, w, h), GraphicsUnit.Pixel)

                Using myBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(alpha, 34, 34, 34))
                    g.FillRectangle(myBrush, New Rectangle(0, 0, w, h))
                    ' The Using blocks dispose the graphics and brush, but not the returned
                    ' bitmap.
                    Return bmpPartOfScreen
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Resets the progress counters and shows the lightbox before the message. When unlock is False
    ''' the lightbox stays up and the caller must hide it.
    ''' </summary>
    Private Function ShowMessageBox(ByVal text As String, ByVal severity As AppUtilities.MessageSeverity, Optional ByVal unlock As Boolean = True) As MsgBoxResult
        m_iLoadingProgressCurrent = 0
        m_iLoadingProgressTotal = 0
        SetLightboxVisible(True)

        Dim result As MsgBoxResult = AppUtilities.ShowMessage(Me, text, severity)
        If unlock Then
            SetLightboxVisible(False)
        End If
        Return result
    End Function


#End Region

#End Region

End Class
