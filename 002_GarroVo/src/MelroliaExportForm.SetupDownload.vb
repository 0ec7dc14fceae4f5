Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Net
Imports System.Threading
Imports msplugin

Partial Friend Class MelroliaExportForm
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Implements IEditorHost
    Implements IDocumentHost
    ''' <summary>
    ''' Shared between the polling loop in DownloadSetupWork and the WebClient event handlers. The
    ''' completion handler sets the flag that ends the loop, and the progress handler writes the
    ''' byte counts.
    ''' </summary>
    Private m_bSetupComplete As Boolean
    Private m_iSetupBytesReceived As Long
    ''' <summary>
    ''' Path of the downloaded setup file; OnSetupDownloadCompleted checks that it is non-empty and
    ''' exists.
    ''' </summary>
    Private m_sSetupTempFile As String = String.Empty
    Private m_iSetupTotBytes As Long
    Private m_iSetupProgress As Integer
    ''' <summary>
    ''' Used as the number of idle polls before the download counts as stalled: 120 polls at 250 ms
    ''' each is about 30 seconds without new bytes.
    ''' </summary>
    Private Const WHEEL_DELTA As Integer = 120

#Region "Registration"

    'Show the extra menu column depending on the registration state
    Private Sub RefreshRegistrationState()
        Try
            Dim state As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset
            ' Every branch makes the same VerifyRegistration(False) call, so the outcome does not
            ' depend on the random draw.
            Select Case New Random().Next(1, 4)
                Case 1
                    state = My.Application.VerifyRegistration(False)
                Case 2
                    state = My.Application.VerifyRegistration(False)
                Case 3
                    state = My.Application.VerifyRegistration(False)
                Case 4
                    state = My.Application.VerifyRegistration(False)
            End Select

            ' The extra menu column shows only when the registration state is at least 1 and the
            ' setting is True. When shown, column 2 copies column 3's width; otherwise it
            ' collapses to 0.
            Dim bShowExtra As Boolean = CBool(If(state < 1, False, AppUtilities.GetSetting(StringTable.htk("", 62674), False) = True))
            MenuExtraPanel1.Visible = bShowExtra
            If bShowExtra Then
                MenuLayout.ColumnStyles(2).Width = MenuLayout.ColumnStyles(3).Width
            Else
                MenuLayout.ColumnStyles(2).Width = 0
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 61799), "", False)
        End Try
    End Sub

    'Look for a newer version of the installed product
    Private Sub CheckForUpdate()
        Try
            Dim state As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset
            Dim iCheck As Integer = New Random().Next(1, 4)
            Dim product As AppUtilities.RegistrationData = Nothing
            ' As in RefreshRegistrationState, every branch does the same work: it verifies
            ' registration and reads the product code.
            Select Case iCheck
                Case 1
                    state = My.Application.VerifyRegistration(False)
                    product = My.Application.ProductCode
                Case 2
                    state = My.Application.VerifyRegistration(False)
                    product = My.Application.ProductCode
                Case 3
                    state = My.Application.VerifyRegistration(False)
                    product = My.Application.ProductCode
                Case 4
                    state = My.Application.VerifyRegistration(False)
                    product = My.Application.ProductCode
            End Select

            ' Registration states below 1 skip the update check entirely.
            If state < 1 Then Exit Sub

            Dim sVersion As String = String.Empty
            ' The check stops when hoh returns less than 1 for the product code or leaves sVersion
            ' empty.
            If AppUtilities.hoh(product.Code, sVersion) < 1 Then Exit Sub
            If sVersion = String.Empty Then Exit Sub

            ' Builds the URL from string-table pieces, the product name, the found version and the
            ' install folder setting, then opens it.
            AppUtilities.OpenUrl(StringTable.htk("", 59215) & AppUtilities.ProductName & StringTable.htk("", 63417) & sVersion & StringTable.htk("", 57595) & LocaleSettings.GetValue(LocaleSettings.InstallFolder))
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 60467), "", False)
        End Try
    End Sub

#End Region

#Region "Download setup"

    'Start up the downloader
    Private Sub DownloadSetupWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker3.DoWork
        Try
            ' Refuses to start while a library download is running; the thrown exception ends up
            ' in e.Result through the Catch.
            If IsLibraryDownloading Then
                Throw New Exception(StringFormatter.Format(StringTable.htk("", 57814)))
            Else

                ' A new WebClient is created for each run, and its events fill the shared fields;
                ' OnSetupDownloadCompleted disposes it.
                SetupWebClient = New WebClient
                SetupWebClient.Proxy = AppUtilities.DefaultProxy

                m_sSetupTempFile = AppUtilities.GetTempFilePath(StringTable.htk("", 57622))
                ' The counters and flag are reset before starting, so values from an earlier run
                ' cannot end the wait early or fake progress.
                m_iSetupProgress = 0
                m_iSetupTotBytes = 0
                m_iSetupBytesReceived = 0
                m_bSetupComplete = False

                ' DownloadFileAsync returns at once; the loop below polls the shared fields every
                ' 250 ms until the completion handler sets the flag.
                SetupWebClient.DownloadFileAsync(New Uri(SetupDigest), m_sSetupTempFile)

                'Wait as long as download is not complete
                Dim iLastPercent As Integer = 0
                Dim iTooLongCounter As Integer = 0

                While Not m_bSetupComplete
                    ' On cancellation the download is cancelled and the sub exits with e.Result
                    ' unset, which the completion handler reports as an error.
                    If BackgroundWorker3.CancellationPending Then
                        SetupWebClient.CancelAsync()
                        Exit Sub
                    End If

                    ' Progress is reported only when the received byte count changes, and each
                    ' change resets the stall counter. After 121 polls in a row without change,
                    ' roughly 30 seconds, an exception is thrown.
                    If iLastPercent <> m_iSetupBytesReceived Then
                        iLastPercent = m_iSetupBytesReceived
                        BackgroundWorker3.ReportProgress(0)
                        iTooLongCounter = 0
                    Else
                        'Check if the process takes way too long so that we can throw an error
                        iTooLongCounter += 1
                        If iTooLongCounter > WHEEL_DELTA Then
                            Throw New Exception(StringFormatter.Format(StringTable.htk("", 57800)))
                        End If
                    End If

                    Thread.Sleep(250)
                    Application.DoEvents()
                End While

                'Catches if download cancelled
                If m_iSetupTotBytes = 0 Then
                    Throw New Exception(StringFormatter.Format(StringTable.htk("", 60626)))
                End If

            End If
            e.Result = True
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 60515), "", False)
            e.Result = ex
        Finally
            ' Before the worker ends, it waits in 500 ms steps until this form owns no other
            ' forms.
            Do While OwnedForms.Length > 0
                Thread.Sleep(500)
                My.Application.DoEvents()
            Loop
        End Try
    End Sub

    'Update progressbar
    Private Sub OnWorkerProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker3.ProgressChanged
        Try
            MenuLayout.Refresh()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 60866), "", False)
        End Try
    End Sub

    'After download is complete tell it to the user
    Private Sub OnSetupDownloadCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker3.RunWorkerCompleted
        Try
            MenuLayout.Refresh()
            ' e.Result decides the outcome. Nothing is an error, an Exception is rethrown, True is
            ' success only if the temp file exists, and any other value is an error.
            If e.Result Is Nothing Then
                Throw New Exception(StringFormatter.Format(StringTable.htk("", 62196)))
            ElseIf TypeOf e.Result Is Exception Then
                Throw DirectCast(e.Result, Exception)
            ElseIf e.Result = True Then
                If m_sSetupTempFile = String.Empty OrElse Dir(m_sSetupTempFile) = String.Empty Then
                    Throw New Exception(StringFormatter.Format(StringTable.htk("", 63121)))
                End If

                'Prompt to install
                Dim sUpdateTitle As String = StringFormatter.Format(StringTable.htk("", 62553), My.Application.Info.Title)
                ShowMessageBox(sUpdateTitle, AppUtilities.MessageSeverity.Exclamation, True)
                IsSetupDownloading = False
            Else
                Throw New Exception(StringFormatter.Format(StringTable.htk("", 63084)))
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 60237), "", False)
            If Not (AppUtilities.SilentMode) Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            ' Runs on every outcome: disposes the client, detaches the progress painter and
            ' restores the menu row height to 80 scaled pixels.
            AppUtilities.SafeDispose(SetupWebClient)
            RemoveHandler MenuLayout.Paint, AddressOf OnPaintProgressBar
            tlpMain.RowStyles(0).Height = AppUtilities.ScaleDpi(80)
            MenuLayout.Refresh()
        End Try
        ' Cleared again after the Try, so the flag is False on failure paths too.
        IsSetupDownloading = False
    End Sub

    'Download finished
    Private Sub OnDownloadFinished(sender As Object, e As AsyncCompletedEventArgs) Handles SetupWebClient.DownloadFileCompleted
        ' An error or a cancellation zeroes the total, which DownloadSetupWork turns into a
        ' failure; setting the flag ends its wait loop.
        If e.Error IsNot Nothing OrElse e.Cancelled Then m_iSetupTotBytes = 0
        m_bSetupComplete = True
    End Sub

    'Calculate the progress
    Private Sub OnDownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles SetupWebClient.DownloadProgressChanged
        ' Raw values copied for the polling loop and for OnPaintProgressBar.
        m_iSetupProgress = e.ProgressPercentage
        m_iSetupBytesReceived = e.BytesReceived
        m_iSetupTotBytes = e.TotalBytesToReceive
    End Sub

    'Draw the progressbar
    Private Sub OnPaintProgressBar(ByVal sender As Object, ByVal e As PaintEventArgs)
        Try

            ' Draws only while the download flag is set; OnSetupDownloadCompleted removes this
            ' handler from MenuLayout.Paint.
            If Not (IsSetupDownloading) Then Exit Sub

            'Calculate the relevant parts of the progressbar
            Const iPadding As Integer = 4

            'Canvas section
            Dim rcBar As Rectangle = MenuLayout.Bounds

            'Inside canvas section is the progress bar
            'Background position
            Const iProgressMargin As Integer = 0
            ' The bar area is MenuLayout's bounds with 4 scaled pixels taken off both top and
            ' bottom, since the inflate value is negative.
            Dim iProgressPadding As Integer = -AppUtilities.ScaleDpi(iPadding)
            rcBar.Inflate(iProgressMargin, iProgressPadding)

            'Inside the progress bar is a label
            'Text
            Dim strProgLabel As String = StringFormatter.Format(StringTable.htk("", 62549))

            'Progress label
            Dim strPercent As String
            ' A percentage from 0 to 100 shows a formatted percent label and stretches the text
            ' area to MenuExportPanel's right edge, starting at its left edge in right-to-left
            ' layouts. Any other value shows the plain label.
            Select Case m_iSetupProgress
                Case 0 To 100
                    strPercent = StringFormatter.Format(StringTable.htk("", 57791), m_iSetupProgress & StringTable.htk("", 59437))
                    If LocaleSettings.IsRightToLeft Then
                        rcBar.X = MenuExportPanel.Left
                    End If
                    rcBar.Width = MenuExportPanel.Right
                Case Else
                    strPercent = strProgLabel
            End Select
            Using sf As StringFormat = New StringFormat()
                ' Far/Far puts the text at the bottom right; right-to-left layouts flip it to Near
                ' and set the right-to-left flag.
                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Far
                If LocaleSettings.IsRightToLeft Then
                    sf.Alignment = StringAlignment.Near
                    sf.FormatFlags = StringFormatFlags.DirectionRightToLeft
                End If

                Dim rc As Rectangle = rcBar
                rc.Height = rc.Height - AppUtilities.ScaleDpi(2)

                Using ft As Font = AppUtilities.CreateFont(8, FontStyle.Regular)
                    DpiScaler.DrawText(e.Graphics, strPercent, ft, AppUtilities.DarkTextColor, rc, sf, TextRenderingHint.SystemDefault, Nothing)
                End Using
            End Using

            'Progressbar core
            '=========================================
            Dim iBarWidth As Integer = 0
            ' Part 1 is the filled span and part 2 the empty one. The fill width is iBarWidth /
            ' total * received; for example, 400 px with 5 of 20 MB received gives 100 px.
            ' Left-to-right fill grows from MenuPreviewPanel.Left, and right-to-left fill grows
            ' leftward from MenuPreviewPanel.Right.
            Dim iStartPixelPos2 As Integer = 0
            Dim iStartPixelPos1 As Integer = 0
            Dim iEndPixelPos2 As Integer = 0
            Dim iEndPixelPos1 As Integer = 0
            If LocaleSettings.IsRightToLeft Then
                iStartPixelPos2 = 0
                iEndPixelPos2 = MenuPreviewPanel.Right
                If m_iSetupBytesReceived > 0 Then
                    iBarWidth = MenuPreviewPanel.Right
                    iEndPixelPos2 = iEndPixelPos2 - (iBarWidth / m_iSetupTotBytes * m_iSetupBytesReceived)
                End If
                iStartPixelPos1 = iEndPixelPos2
                iEndPixelPos1 = MenuPreviewPanel.Right
            Else
                iStartPixelPos1 = MenuPreviewPanel.Left
                iEndPixelPos1 = iStartPixelPos1
                If m_iSetupBytesReceived > 0 Then
                    iBarWidth = MenuHelpPanel.Right - MenuPreviewPanel.Left
                    iEndPixelPos1 = iEndPixelPos1 + (iBarWidth / m_iSetupTotBytes * m_iSetupBytesReceived)
                End If
                iStartPixelPos2 = iEndPixelPos1
                iEndPixelPos2 = MenuHelpPanel.Right
            End If
            ' Both parts share a strip that runs from 12 to 2 scaled pixels above the bar's
            ' bottom.
            Dim iDarkLineTop As Integer = rcBar.Bottom - AppUtilities.ScaleDpi(12)
            Dim iDarkLineBottom As Integer = rcBar.Bottom - AppUtilities.ScaleDpi(2)

            'Draw filled part
            If iEndPixelPos1 > iStartPixelPos1 Then
                ' Each part is drawn only when its width is positive: with no bytes only the empty
                ' part shows, and at completion only the filled part shows.
                Dim rcLine1 As Rectangle = New Rectangle(iStartPixelPos1, iDarkLineTop, iEndPixelPos1 - iStartPixelPos1, iDarkLineBottom - iDarkLineTop)
                Using br As SolidBrush = New SolidBrush(AppUtilities.DarkTextColor)
                    e.Graphics.FillRectangle(br, rcLine1)
                End Using
            End If

            'Draw empty part
            'Draw part 2 (empty) only if part 1 (filled) does not show the entire progress bar
            If iEndPixelPos2 > iStartPixelPos2 Then
                Dim rcLine2 As Rectangle = New Rectangle(iStartPixelPos2, iDarkLineTop, iEndPixelPos2 - iStartPixelPos2, iDarkLineBottom - iDarkLineTop)
                Using br As SolidBrush = New SolidBrush(AppUtilities.LightGrayColor)
                    e.Graphics.FillRectangle(br, rcLine2)
                End Using
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 63454), "", False)
        End Try
    End Sub

#End Region

End Class
