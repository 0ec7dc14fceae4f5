Imports System.Runtime.InteropServices
Imports System.Security.Permissions

''' <summary>
''' A custom style form.
''' </summary>
''' <remarks></remarks>
Partial Friend Class MelroliaExportForm : Inherits Form : Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Read together with the current step by PaintProgressBar2 to size the filled part of the bar;
    ''' while it is zero, nothing is filled.
    ''' </summary>
    Private m_iLoadingProgressTotal As Integer
    ''' <summary>
    ''' The width set by ResizeSendEmailButton and the text drawn by PaintSendEmailButton both come
    ''' from this caption.
    ''' </summary>
    Private m_sSendEmailButtonCaption As String = String.Empty
    ''' <summary>
    ''' Ids gathered from the browser by StartAutoSave just before the background auto save starts;
    ''' the list is rebuilt on each run.
    ''' </summary>
    Private m_lstAutoSaveComposits As New List(Of String)
    ''' <summary>
    ''' Set by StartProgressTimer and read back through TimedProgressStartTime.
    ''' </summary>
    Private m_ulTimedProgressStartTime As ULong
    ''' <summary>
    ''' ReportTimedProgress returns at once while elapsed is below this value, so short operations
    ''' never bring up the lightbox.
    ''' </summary>
    Private Const TIMEDPROGRESSMSTHRESHOLD As ULong = 500

#Region " Constants "

    Private Const WM_SETCURSOR As Integer = &H20

#End Region

#Region " Variables "

    ''' <summary>
    ''' OnAutoSaveTick stops this timer on every tick and restarts it itself only while the form is
    ''' disabled; otherwise ResumeAutoSave turns it on again.
    ''' </summary>
    Private WithEvents AutoSaveTimer As System.Windows.Forms.Timer

#End Region

#Region " Methods "

#Region " Public Methods - Progress Functions"

    '''<summary>
    '''Stores the loading progress and shows it on the loading indicator.
    '''</summary>
    '''<param name="current">Current progress value.</param>
    '''<param name="total">Total progress value.</param>
    '''<remarks></remarks>
    Friend Sub UpdateProgress(ByVal current As Integer, ByVal total As Integer)
        Try
            ' While a template loads, current and total are also joined with string-table
            ' fragments into the application's loading status.
            If m_bIsLoadTemplate Then
                My.Application.SetLoadingStatus(StringFormatter.Format(StringTable.GetString("", 60670), New String() {}) & StringTable.GetString("", 59433) & CStr(current) & StringTable.GetString("", 59051) & CStr(total), False)
            End If

            ' Stored first, so the indicator's paint handler draws the latest counts whichever
            ' display is updated below.
            m_iLoadingProgressCurrent = current
            m_iLoadingProgressTotal = total

            ' An active run on the undo/redo button takes the update, and the lightbox indicator
            ' is then left alone.
            If m_oUndoRedoProgressButton IsNot Nothing AndAlso m_oUndoRedoProgressImage IsNot Nothing Then
                DrawUndoRedoProgress(current, total)
                Return
            End If

            ' Only a shown lightbox gets the text, and a zero value on either side leaves the text
            ' unchanged.
            If Not pnlLightbox.Visible Then Return
            If current = 0 OrElse total = 0 Then Return

            If Not LoadingIndicator.Visible Then LoadingIndicator.Visible = True

            ' A caption held in m_sNewProgressCaption receives the ratio and the plugin name as
            ' its two values; 30 of 120 passes 0.25, formatted with the table pattern. Without
            ' that caption, a default caption receives only the ratio.
            If m_sNewProgressCaption.Length <> 0 Then
                LoadingIndicator.Text = StringFormatter.Format(m_sNewProgressCaption, New String() {(current / total).ToString(StringTable.GetString("", 57842)), m_sNewProgressPluginName})
            Else
                LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 59487), New String() {(current / total).ToString(StringTable.GetString("", 57842))})
            End If

            ' Refresh paints at once, and the Paint handler draws the bar from the stored counts.
            LoadingIndicator.Refresh()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 63503), "", False)
        End Try
    End Sub

    '''<summary>
    '''Stores the loading progress and shows the given caption on the loading indicator.
    '''</summary>
    '''<param name="caption">Caption to display.</param>
    '''<param name="current">Current progress value.</param>
    '''<param name="total">Total progress value.</param>
    '''<remarks></remarks>
    Friend Sub UpdateProgressWithCaption(ByVal caption As String, ByVal current As Integer, ByVal total As Integer)
        Try
            If m_bIsLoadTemplate Then
                My.Application.SetLoadingStatus(StringFormatter.Format(StringTable.GetString("", 60670), New String() {}) & StringTable.GetString("", 59433) & CStr(current) & StringTable.GetString("", 59051) & CStr(total), False)
            End If

            m_iLoadingProgressCurrent = current
            m_iLoadingProgressTotal = total

            If m_oUndoRedoProgressButton IsNot Nothing AndAlso m_oUndoRedoProgressImage IsNot Nothing Then
                DrawUndoRedoProgress(current, total)
                Return
            End If

            If Not pnlLightbox.Visible Then Return
            If current = 0 OrElse total = 0 Then Return

            If Not LoadingIndicator.Visible Then LoadingIndicator.Visible = True

            ' The flow is the same as in UpdateProgress, but the caption is shown exactly as
            ' given, with no ratio inserted.
            LoadingIndicator.Text = caption
            LoadingIndicator.Refresh()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 63503), "", False)
        End Try
    End Sub

    '''<summary>
    '''Shows the progress of a timed operation once it runs longer than the threshold.
    '''</summary>
    '''<param name="current">Current progress value.</param>
    '''<param name="total">Total progress value.</param>
    '''<param name="elapsed">Elapsed time of the operation.</param>
    '''<param name="caption">Caption with a placeholder for the percentage.</param>
    '''<remarks></remarks>
    Friend Sub ReportTimedProgress(ByVal current As Integer, ByVal total As Integer, ByVal elapsed As ULong, ByVal caption As String)
        Try
            ' Below the threshold nothing happens, and the counts are not even stored.
            If elapsed < TIMEDPROGRESSMSTHRESHOLD Then Return

            m_iLoadingProgressCurrent = current
            m_iLoadingProgressTotal = total

            ' Unlike the other progress methods, this one opens the lightbox itself when it is
            ' hidden.
            If Not pnlLightbox.Visible Then SetLightboxVisible(True, True, 0UI)

            If Not LoadingIndicator.Visible Then LoadingIndicator.Visible = True

            ' A string-table placeholder in caption is replaced by current / total, formatted like
            ' the other progress texts.
            LoadingIndicator.Text = caption.Replace(StringTable.GetString("", 59251), (current / total).ToString(StringTable.GetString("", 57842)))
            LoadingIndicator.Refresh()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 57632), "", False)
        End Try
    End Sub

    '''<summary>
    '''Remembers the start time of a timed operation.
    '''</summary>
    '''<remarks></remarks>
    Friend Sub StartProgressTimer()
        m_ulTimedProgressStartTime = AppUtilities.GetTickCount()
    End Sub

    '''<summary>
    '''Start time of the current timed operation.
    '''</summary>
    '''<remarks></remarks>
    Friend ReadOnly Property TimedProgressStartTime() As ULong
        Get
            Return m_ulTimedProgressStartTime
        End Get
    End Property

    '''<summary>
    '''Draws the progress bar and updates the taskbar progress.
    '''</summary>
    '''<remarks></remarks>
    Private Sub PaintProgressBar2(ByVal sender As Object, ByVal e As PaintEventArgs) Handles LoadingIndicator.Paint
        Try
            ' The bar is 480 scaled pixels wide, centred in the indicator, and 18 scaled pixels
            ' below its middle; the track is drawn on every paint, even with no progress.
            Dim barWidth As Integer = CInt(AppUtilities.ScaleDpi(480.0F))
            Dim x As Integer = CInt((LoadingIndicator.Width - barWidth) / 2)
            Dim y As Integer = CInt(LoadingIndicator.Height / 2 + AppUtilities.ScaleDpi(18.0F))

            Using trackPen As Pen = AppUtilities.CreatePen(AppUtilities.ProgressTrackColor)
                e.Graphics.DrawLine(trackPen, x, y, ClientSize.Width - x, y)
            End Using

            ' A zero total or a zero current leaves only the track.
            If m_iLoadingProgressTotal = 0 Then Return
            If m_iLoadingProgressCurrent = 0 Then Return

            ' The filled width is barWidth / total * current, clamped to the bar; 2 of 8 steps on
            ' 480 px gives 120 px, and a result that rounds to 0 draws nothing.
            Dim fillWidth As Integer = CInt(barWidth / m_iLoadingProgressTotal * m_iLoadingProgressCurrent)
            If fillWidth = 0 Then Return
            If fillWidth > barWidth Then fillWidth = barWidth

            ' Right-to-left layouts fill from the right end of the bar toward the left.
            If LocaleSettings.IsRightToLeft Then
                Using barPen As Pen = AppUtilities.CreatePen(AppUtilities.ProgressBarColor)
                    e.Graphics.DrawLine(barPen, ClientSize.Width - x - fillWidth, y, ClientSize.Width - x, y)
                End Using
            Else
                Using barPen As Pen = AppUtilities.CreatePen(AppUtilities.ProgressBarColor)
                    e.Graphics.DrawLine(barPen, x, y, x + fillWidth, y)
                End Using
            End If

            ' Every paint that shows progress also passes the counts to the taskbar progress
            ' through the host interface.
            DirectCast(Me, msplugin.clsMsPlugin.IMelroliaExportPluginHost).Win7TaskBarProgress(m_iLoadingProgressCurrent, m_iLoadingProgressTotal)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 57625), "", False)
        End Try
    End Sub

    'Public Methods - Progress Functions
#End Region

#Region " Methods - Send Email Button "

    '''<summary>
    '''Exports the document for sending by e-mail.
    '''</summary>
    '''<remarks></remarks>
    Private Sub OnSendEmailClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles SendEmailButton.MouseClick
        RunExport(ExportForm.WorkingMode.Email)
    End Sub

    '''<summary>
    '''Marks the button as hovered.
    '''</summary>
    '''<remarks></remarks>
    Private Sub OnSendEmailMouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles SendEmailButton.MouseEnter
        ' Tag 1 marks hover and Tag 0 clears it; PaintSendEmailButton reads the Tag with Val, and
        ' Refresh repaints the button at once.
        SendEmailButton.Tag = 1
        SendEmailButton.Refresh()
    End Sub

    '''<summary>
    '''Marks the button as not hovered.
    '''</summary>
    '''<remarks></remarks>
    Private Sub OnSendEmailMouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles SendEmailButton.MouseLeave
        SendEmailButton.Tag = 0
        SendEmailButton.Refresh()
    End Sub

    '''<summary>
    '''Fits the button width to its caption.
    '''</summary>
    '''<remarks></remarks>
    Private Sub ResizeSendEmailButton()
        ' The width is the measured caption plus 47 scaled pixels, leaving room for the icon and
        ' margins that PaintSendEmailButton draws.
        Dim textSize As SizeF = AppUtilities.MeasureText(SendEmailButton.Handle, m_sSendEmailButtonCaption, Me.Font)
        SendEmailButton.Width = CInt(textSize.Width + DpiScaler.Scale(47))
    End Sub

    '''<summary>
    '''Draws the icon and caption of the button.
    '''</summary>
    '''<remarks></remarks>
    Private Sub PaintSendEmailButton(ByVal sender As Object, ByVal e As PaintEventArgs) Handles SendEmailButton.Paint
        Try
            Dim backColor As Color = SendEmailButton.BackColor
            ' Any Tag other than 0 counts as hover; the hover color then fills the button and is
            ' also passed to DrawText as the background.
            Dim isHovered As Boolean = Not (Val(SendEmailButton.Tag) = 0)
            If isHovered Then
                e.Graphics.Clear(AppUtilities.HoverColor)
                backColor = AppUtilities.HoverColor
            End If

            ' The icon is resized to 24 by 24 scaled pixels on every paint.
            Dim icon As Image = AppUtilities.ResizeImage(My.Resources.ikv, New Size(DpiScaler.Scale(24), DpiScaler.Scale(24)), Color.Empty, String.Empty)
            Dim iconLocation As Point = Point.Empty
            Dim textBounds As Rectangle = Rectangle.Empty

            ' Right-to-left mirrors the layout: the icon sits 8 scaled pixels from the right edge,
            ' and the text runs from 14 scaled pixels to 36 before that edge. In both layouts the
            ' icon is centred vertically.
            If LocaleSettings.IsRightToLeft Then
                Dim textLeft As Integer = DpiScaler.Scale(14)
                textBounds = New Rectangle(textLeft, SendEmailButton.ClientRectangle.Top, SendEmailButton.Width - DpiScaler.Scale(36) - textLeft, SendEmailButton.ClientRectangle.Height)
                iconLocation = New Point(SendEmailButton.ClientRectangle.Width - DpiScaler.Scale(8) - icon.Width, CInt((SendEmailButton.ClientRectangle.Height - icon.Height) / 2))
            Else
                iconLocation = New Point(DpiScaler.Scale(8), CInt((SendEmailButton.ClientRectangle.Height - icon.Height) / 2))
                Dim textLeft As Integer = DpiScaler.Scale(WM_SETCURSOR)
                textBounds = New Rectangle(textLeft, SendEmailButton.ClientRectangle.Top, SendEmailButton.Width - textLeft, SendEmailButton.ClientRectangle.Height)
            End If

            e.Graphics.DrawImageUnscaled(icon, iconLocation)

            Using format As New StringFormat()
                ' The caption stays on one line, unclipped and centred vertically. It is aligned
                ' far and drawn right to left in RTL layouts, near otherwise, and always in white.
                format.FormatFlags = StringFormatFlags.FitBlackBox Or StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                format.LineAlignment = StringAlignment.Center
                If LocaleSettings.IsRightToLeft Then
                    format.Alignment = StringAlignment.Far
                    format.FormatFlags = format.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                Else
                    format.Alignment = StringAlignment.Near
                End If
                DpiScaler.DrawText(e.Graphics, m_sSendEmailButtonCaption, Me.Font, Color.White, textBounds, format, System.Drawing.Text.TextRenderingHint.SystemDefault, backColor)
            End Using
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 62368), "", False)
        End Try
    End Sub

    'Methods - Send Email Button
#End Region

#Region " Methods - Auto Save "

    '''<summary>
    '''Offers to recover the auto-saved document and saves it under a new file name.
    '''</summary>
    '''<remarks></remarks>
    Private Sub ExportAndSendEmail()
        ' Returns at once when no auto-save file exists; otherwise it asks the user and, on yes,
        ' loads that file and saves it under a new path. The lightbox's earlier visibility is
        ' restored on each normal exit.
        Dim lightboxWasVisible As Boolean = pnlLightbox.Visible
        Try
            Dim autoSaveFile As String = AutoSavePath
            If Not System.IO.File.Exists(autoSaveFile) Then Return

            SetLightboxVisible(True, True, 0UI)

            Dim message As String = StringFormatter.Format(StringTable.GetString("", 62359), New String() {}) & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 60210), New String() {})
            If AppUtilities.ShowMessage(Me, message, AppUtilities.MessageSeverity.Exclamation Or AppUtilities.MessageSeverity.YesNo) = MsgBoxResult.No Then
                SetLightboxVisible(lightboxWasVisible, True, 0UI)
                Return
            End If

            m_sCmdLineArgs = String.Empty

            ' Loads the file as recovered: the auto-save path does not become the document's file
            ' or enter the recent list, the history is kept, errors are not shown by the load, and
            ' the document counts as unsaved.
            If LoadDocument(autoSaveFile, True, False, False, True, False, Nothing, False, True) Then
                Dim saveFailed As Boolean = True
                Dim newFile As String = CreateUniqueFilePath()
                ' An empty path from CreateUniqueFilePath counts as a failed save, and
                ' SaveDocument is not called.
                If newFile.Length <> 0 AndAlso SaveDocument(False, newFile) Then
                    saveFailed = False
                End If

                ' After a failed save the document keeps no file name; after a successful save it
                ' belongs to the new file, whose path is shown to the user.
                If saveFailed Then
                    CurrentFile = String.Empty
                    message = StringFormatter.Format(StringTable.GetString("", 60046), New String() {}) & StringTable.GetString("", 62646) & StringFormatter.Format(StringTable.GetString("", 60859), New String() {})
                    AppUtilities.ShowMessage(Me, message, AppUtilities.MessageSeverity.Exclamation)
                Else
                    CurrentFile = newFile
                    message = StringFormatter.Format(StringTable.GetString("", 62359), New String() {}) & StringTable.GetString("", 62646) & newFile
                    AppUtilities.ShowMessage(Me, message, AppUtilities.MessageSeverity.Information)
                End If
            Else
                message = StringFormatter.Format(StringTable.GetString("", 58504), New String() {})
                AppUtilities.ShowMessage(Me, message, AppUtilities.MessageSeverity.Critical)
            End If

            SetLightboxVisible(lightboxWasVisible, True, 0UI)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59735), "", False)
            AppUtilities.ShowMessage(Me, ex.Message, AppUtilities.MessageSeverity.Exclamation)
            ' On an exception the lightbox is hidden, whatever its state was before.
            SetLightboxVisible(False, True, 0UI)
        End Try
    End Sub

    '''<summary>
    '''Returns a path of a file that does not exist yet.
    '''</summary>
    '''<remarks></remarks>
    Private Function CreateUniqueFilePath() As String
        ' The first candidate name contains the current time, formatted with a string-table
        ' pattern. While a file with that name exists, numbered names are tried with the counter
        ' rising from 1; if a check throws, the last candidate is returned as it is.
        Dim filePath As String = System.IO.Path.Combine(AppUtilities.DocumentsFolder, StringTable.GetString("", 57796) & Now.ToString(StringTable.GetString("", 61861)) & StringTable.GetString("", 60347))
        Try
            Dim counter As Integer = 1
            While System.IO.File.Exists(filePath)
                filePath = System.IO.Path.Combine(AppUtilities.DocumentsFolder, StringTable.GetString("", 60295) & CStr(counter) & StringTable.GetString("", 57638))
                counter += 1
            End While
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 57754), "", False)
        End Try
        Return filePath
    End Function

    '''<summary>
    '''Restarts the auto save timer and starts an auto save; while the form is disabled it only tries again later.
    '''</summary>
    '''<remarks></remarks>
    Private Sub OnAutoSaveTick(ByVal sender As Object, ByVal e As EventArgs) Handles AutoSaveTimer.Tick
        Try
            ' With the form enabled, the standard delay is set and the auto save starts, leaving
            ' the timer off. With the form disabled, only the retry delay is set and the timer
            ' restarts, so no auto save runs.
            AutoSaveTimer.Enabled = False
            If Me.Enabled Then
                AutoSaveTimer.Interval = AUTOSAVE_STDDELAY
            Else
                AutoSaveTimer.Interval = AUTOSAVE_RPTDELAY
                AutoSaveTimer.Enabled = True
                Exit Sub
            End If
            StartAutoSave()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 62424), "", False)
        End Try
    End Sub

    '''<summary>
    '''Enables the auto save timer again.
    '''</summary>
    '''<remarks></remarks>
    Private Sub ResumeAutoSave(ByVal sender As Object, ByVal e As EventArgs) Handles tmrRecent.Tick
        Try
            ' Runs on every tick of tmrRecent, turning the auto-save timer back on and updating
            ' the map overlay.
            If Not AutoSaveTimer.Enabled Then
                AutoSaveTimer.Enabled = True
            End If
            UpdateMapOverlay(False)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 63253), "", False)
        End Try
    End Sub

    '''<summary>
    '''Collects the document's composits and starts the background auto save.
    '''</summary>
    '''<remarks></remarks>
    Private Sub StartAutoSave()
        Try
            ' Nothing is saved while the undo history reports no changes.
            If Not UndoRedo.HasChanges Then Return

            If m_lstAutoSaveComposits IsNot Nothing Then
                m_lstAutoSaveComposits.Clear()
                m_lstAutoSaveComposits = Nothing
            End If

            m_lstAutoSaveComposits = New List(Of String)()
            ' The ids are read from the browser DOM here, before the worker starts; elements whose
            ' attribute is missing or empty are skipped.
            For Each element As HtmlElement In MainBrowser.Document.GetElementsByTagName(StringTable.GetString("", 57770))
                Dim compositId As String = element.GetAttribute(StringTable.GetString("", 63012))
                If compositId IsNot Nothing AndAlso compositId <> String.Empty Then
                    m_lstAutoSaveComposits.Add(compositId)
                End If
            Next

            ' The RTL setting and a cleared error flag are set before the worker starts.
            ' RunWorkerAsync throws while BackgroundWorker7 is still busy, and the catch below
            ' logs that exception.
            m_bAutoSaveRtl = Document.BodyRtl
            m_bAutoSaveError = False
            BackgroundWorker7.RunWorkerAsync()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59666), "", False)
        End Try
    End Sub

    'Methods - Auto Save
#End Region

#End Region

End Class
