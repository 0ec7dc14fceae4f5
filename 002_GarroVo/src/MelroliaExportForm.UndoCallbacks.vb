Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports CustomizableComboBox
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports System.Net
Imports msplugin
Imports System.Net.Mail
Imports Svg
Imports System.IO
Imports HtmlAgilityPack
Imports System.Drawing.Imaging
Imports System.Web.HttpUtility
Imports mshtml

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Created only by StartUpdateCheck when the check is deferred. OnUpdateTimerTick stops,
    ''' unhooks and disposes it after its first tick, so it lives for at most one tick.
    ''' </summary>
    Private m_oTmrUpdates As Timer

#Region "ControlCallbacks"

    ''' <summary>
    ''' Processes responses from the plugin MelroliaExport
    ''' </summary>
    Private Sub UpdateElementMarkup(e As HistoryState)
        ' Replaces the page element named by the state with the markup carried in e.ControlId,
        ' then refreshes the selection styling of its preview div. Exceptions are logged rather
        ' than raised, so a failed step leaves the browser as far as it got.
        Try
            If Document Is Nothing Then Exit Sub
            If e Is Nothing Then Exit Sub
            Dim div = MainBrowser.Document.GetElementById(e.ElementId)
            ' If the element id is not in the page, the content element id is tried instead, so a
            ' state can target either form of the element.
            If div Is Nothing Then
                div = MainBrowser.Document.GetElementById(e.ElementContentId)
            End If
            If div Is Nothing Then Exit Sub
            ' The element's markup is replaced by the string in ControlId. The preview div is then
            ' looked up by the id of the element that was found.
            div.OuterHtml = e.ControlId
            Dim diva As HtmlElement = Document.GetPreviewDiv(div.Id)
            If diva Is Nothing Then Exit Sub
            Document.UpdateElementSelectionPInStyleDesigner(diva, False)
            ' The composite border colour is copied only when the state sets MergeMsoBorder.
            ' Otherwise the current value is kept.
            If e.MergeMsoBorder = True Then Document.Composits.MergeMsoBorder = e.MergeMsoBorderColour
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60218), "", False)
        End Try
    End Sub
    Private Sub ApplySocialStyle(e As HistoryState)
        ' Exit Try is used instead of Exit Sub, so control always reaches the lines after End Try.
        ' Those lines restore m_bHoldSelectionUpdate and re-enable ToolbarTimer even when a guard
        ' fails or an exception is logged.
        Try
            If Document Is Nothing Then Exit Try
            If e Is Nothing Then Exit Try
            If e.ContentType <> HistoryState.ChangeKind.SocialStyle Then Exit Try
            Dim conteElement = MainBrowser.Document.GetElementById(e.ElementId)
            If conteElement Is Nothing Then Exit Try
            Dim oSocial As New ContentTransform(conteElement)
            If oSocial Is Nothing Then Exit Try
            ' Selection updates and toolbar timer ticks are suspended while the list is applied
            ' and the element's inner HTML is rewritten. Both are restored after End Try.
            m_bHoldSelectionUpdate = True
            ToolbarTimer.Enabled = False
            ' For this change kind, e.ControlId carries the social list value. After
            ' Document.ApplyList has been given the element and oSocial, the element's content is
            ' replaced by oSocial.ListXhtml.
            oSocial.Style.SocialList = e.ControlId
            Document.ApplyList(conteElement, oSocial)
            conteElement.InnerHtml = oSocial.ListXhtml
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59450), "", False)
        End Try
        m_bHoldSelectionUpdate = False
        ToolbarTimer.Enabled = True
    End Sub
    ''' <summary>
    ''' Processes responses from the plugin MelroliaExport
    ''' </summary>
    Private Sub FocusParagraphRtl(e As HistoryState)
        Try
            If Document Is Nothing Then Exit Sub
            If e Is Nothing Then Exit Sub
            ' Only states of kind ParagraphRTL are handled. Focus moves to the named element
            ' before SetSelectedParagraphRtl, which takes only the new value and no element.
            If e.ContentType <> HistoryState.ChangeKind.ParagraphRTL Then Exit Sub
            Dim er = MainBrowser.Document.GetElementById(e.ElementId)
            If er Is Nothing Then Exit Sub
            er.Focus()
            Document.SetSelectedParagraphRtl(e.NewRtlValue)
        Catch Ex As Exception
            AppUtilities.LogError(Ex, StringTable.GetString("", 60975), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Processes responses from the plugin MelroliaExport
    ''' </summary>
    Private Sub ApplyBodyRtl(e As HistoryState)
        Try
            If Document Is Nothing Then Exit Sub
            If e Is Nothing Then Exit Sub
            If e.ContentType <> HistoryState.ChangeKind.BodyRTL Then Exit Sub
            ' Position is used as a flag here. Any non-zero value, e.g. 1, sets BodyRtl to True,
            ' and 0 sets it to False.
            Document.BodyRtl = (e.Position <> 0)
        Catch Ex As Exception
            AppUtilities.LogError(Ex, StringTable.GetString("", 62696), "", False)
        End Try
    End Sub
    Private Sub ApplyCellStyle(e As HistoryState)
        Try
            If Document Is Nothing Then Exit Sub
            If e Is Nothing Then Exit Sub
            If e.ContentType <> HistoryState.ChangeKind.CellStyle Then Exit Sub
            ' Both the element id and the cell format string in ControlId must be non-empty. The
            ' format string is parsed by StyleModel.CellFormat.
            If e.ElementId = String.Empty Then Exit Sub
            Dim c As String = e.ControlId
            If c = String.Empty Then Exit Sub
            Dim css As New StyleModel.CellFormat(c)
            Dim tables = MainBrowser.Document.All(e.ElementId)
            If tables Is Nothing Then Exit Sub
            ' Concatenating with String.Empty turns a missing attribute (Nothing) into "", which
            ' Val reads as 0. A stored value such as "1" gives 1, so the lock flag passed to
            ' ApplyElementFormat is True for any non-zero number.
            Dim LockStyle = Val(String.Concat(String.Empty, tables.GetAttribute(StringTable.GetString("", 60357))))
            Document.ApplyElementFormat(e.ElementId, css, True, False, (Not LockStyle = 0), True)
            ' The same format is applied twice, once through the element id and once to the cell's
            ' DOM element. UpdateMenuState then refreshes the menus for the new style.
            Document.ApplyStyleOnTableCell(tables.DomElement, css, True, False, True)

            UpdateMenuState()
        Catch Ex As Exception
            AppUtilities.LogError(Ex, StringTable.GetString("", 60345), "", False)
        End Try
    End Sub
    Private Sub ApplyCellLock(e As HistoryState)
        Try
            If Document Is Nothing Then Exit Sub
            If e Is Nothing Then Exit Sub
            If e.ContentType <> HistoryState.ChangeKind.CellLockStyle Then Exit Sub
            If e.ElementId = String.Empty Then Exit Sub
            ' A non-zero Position means locked. The flag picks one of two table strings for the
            ' same attribute that ApplyCellStyle reads with Val, so later cell-style replays see
            ' this lock state.
            Dim LockStyle As Boolean = e.Position <> 0
            Dim tables = MainBrowser.Document.All(e.ElementId)
            If tables Is Nothing Then Exit Sub
            tables.SetAttribute(StringTable.GetString("", 60357), CStr(IIf(LockStyle, StringTable.GetString("", 62646), StringTable.GetString("", 58604))))

            UpdateMenuState()
        Catch Ex As Exception
            AppUtilities.LogError(Ex, StringTable.GetString("", 60948), "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Processes responses from the plugin MelroliaExport
    ''' </summary>
    Private Sub AddBlocksWithWidthCheck(e As List(Of StyleModel.BlockImage))
        ' Compares the content width from UndoRedo with the current block width. Only when the
        ' content is narrower does it ask the user how to proceed.
        Try
            If e Is Nothing Then Exit Sub
            Dim i As Integer = UndoRedo.GetContentWidth()
            Dim iMelroliaBlockWidthInPixels As Integer = Document.BodyWidth

            ' The block width starts as Document.BodyWidth. It is replaced by the rendered width
            ' of the block element when that element exists and its width is positive.
            Dim melroliaBlockDiv = MainBrowser.Document.GetElementById(StringTable.GetString("", 60187))

            If melroliaBlockDiv IsNot Nothing Then
                If Not melroliaBlockDiv.ClientRectangle.IsEmpty Then
                    If melroliaBlockDiv.ClientRectangle.Width > 0 Then
                        iMelroliaBlockWidthInPixels = melroliaBlockDiv.ClientRectangle.Width
                    End If
                End If
            End If

            ' No prompt appears when the content is at least as wide as the block. For example,
            ' content 700 with block 600 exits here, while content 500 with block 600 continues.
            If i >= iMelroliaBlockWidthInPixels Then Exit Sub

            Dim Message As String = String.Empty
            Dim strNoMelrolia As String = String.Empty
            Dim strNoRes As String = String.Empty
            Dim strOuterDivs As String = String.Empty
            Dim NoUpdate As Boolean = False

            ' With an empty list, only an OK/Cancel question is shown. Cancel sets NoUpdate, which
            ' undoes the last step below; OK applies the block width.
            If e.Count = 0 Then
                Message = StringFormatter.Format(StringTable.GetString("", 63143), CStr(i), CStr(iMelroliaBlockWidthInPixels)) & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 59628))

                SetLightboxVisible(True, True, 0UI)
                NoUpdate = AppUtilities.ShowMessage(Me, Message, AppUtilities.MessageSeverity.Question Or AppUtilities.MessageSeverity.OkCancel) = MsgBoxResult.Cancel
            Else

                Message = StringFormatter.Format(StringTable.GetString("", 63143), CStr(i), CStr(iMelroliaBlockWidthInPixels)) & StringTable.GetString("", 62646) & StringFormatter.Format(StringTable.GetString("", 59549)) & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 63742))
                strNoMelrolia = StringFormatter.Format(StringTable.GetString("", 59309))
                strNoRes = StringFormatter.Format(StringTable.GetString("", 61018))
                strOuterDivs = StringFormatter.Format(StringTable.GetString("", 63584))
                ' With blocks, the confirm dialog has four results. Cancel and AddWithoutResize
                ' leave the sub at once, so neither reaches the undo or SetBodyWidth at the end,
                ' though the Finally block still hides the lightbox.
                Using frm As New GarroVo.frmBlockAddConfirm(Message, strNoMelrolia, strNoRes, strOuterDivs)
                    SetLightboxVisible(True, True, 0UI)
                    frm.ShowDialog(Me)
                    Select Case frm.Result
                        Case GarroVo.frmBlockAddConfirm.MelroliaBlockWidthCheckResult.Cancel
                            Exit Sub

                        Case GarroVo.frmBlockAddConfirm.MelroliaBlockWidthCheckResult.AddWithoutResize
                            Document.BodyWidth = iMelroliaBlockWidthInPixels
                            Exit Sub

                        Case GarroVo.frmBlockAddConfirm.MelroliaBlockWidthCheckResult.AddWithResize
                            m_iLoadingProgressCurrent = 0
                            m_iLoadingProgressTotal = 0
                            LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 62758))
                            LoadingIndicator.Visible = True
                            ' The first ApplyStyle passes False for bAddToUndoStack, so the state
                            ' goes to UndoRedo without refreshing the buttons. The second call,
                            ' made after a successful resize and layout refresh, passes True. On
                            ' failure the step is dropped with CancelPendingStep instead.
                            ApplyStyle(StringTable.GetString("", 60489), HistoryState.ChangeKind.ContentsChange, DocumentBytes, False, "", Nothing, "", "", False, Nothing, 0)
                            If Document.mBlockAddMaintainWidthResize(Me, e) = True Then

                                LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 60555))
                                LoadingIndicator.Refresh()
                                Document.RefreshLayout(True)
                                ApplyStyle(StringTable.GetString("", 60489), HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                            Else
                                UndoRedo.CancelPendingStep()
                            End If
                        ' The undo is not performed here. It is left to the shared tail below,
                        ' after the dialog is disposed.
                        Case GarroVo.frmBlockAddConfirm.MelroliaBlockWidthCheckResult.Undo
                            NoUpdate = True
                    End Select
                End Using
            End If

            ' Reached only in the empty-list case and for the AddWithResize and Undo results.
            ' NoUpdate rolls back the last step; otherwise the body width is set to the measured
            ' block width.
            If NoUpdate Then
                UndoRedo.Undo()
                UpdateUndoRedoButtons()
            Else
                Document.SetBodyWidth(iMelroliaBlockWidthInPixels)
            End If

        Catch Ex As Exception
            AppUtilities.LogError(Ex, StringTable.GetString("", 59807), "", False)
        Finally
            ' Finally also runs for every Exit Sub above, so the lightbox shown before either
            ' prompt is always hidden.
            SetLightboxVisible(False, True, 0UI)
        End Try
    End Sub
#End Region
    Private ReadOnly Property SetupDigest As String
        Get
            Return AppUtilities.DecodeUrl(New Byte() {})
        End Get
    End Property

    Private WithEvents SetupWebClient As WebClient

    ''' <summary>
    ''' With wait = True the check is deferred: messages are suppressed and a one-second timer
    ''' starts the worker later. With wait = False a message is shown for each blocking condition,
    ''' and the worker starts at once under a wait cursor.
    ''' </summary>
    Private Sub StartUpdateCheck(wait As Boolean)
        Try
            ' A running library or setup download blocks any check. So does a setup temp file that
            ' already exists on disk.
            If IsLibraryDownloading Or IsSetupDownloading Then
                If Not wait Then
                    ShowMessageBox(StringFormatter.Format(StringTable.GetString("", 57814)), AppUtilities.MessageSeverity.Exclamation, True)
                End If
                Exit Sub
            End If
            If Not m_sSetupTempFile = String.Empty Then
                If File.Exists(m_sSetupTempFile) Then
                    If wait = False Then
                        Dim sMessage As String = StringFormatter.Format(StringTable.GetString("", 62553), My.Application.Info.Title)
                        ShowMessageBox(sMessage, AppUtilities.MessageSeverity.Exclamation, True)
                    End If
                    Exit Sub
                End If
            End If

            ' The busy check applies only to immediate checks. A deferred check relies on
            ' OnUpdateTimerTick, which starts the worker only if it is idle at that moment.
            If BackgroundWorker2.IsBusy AndAlso wait = False Then
                ShowMessageBox(StringFormatter.Format(StringTable.GetString("", 60729)), AppUtilities.MessageSeverity.Exclamation, True)

                Exit Sub
            End If
            If wait Then
                ' m_bAsyncUpdateCheck records which path started the worker: True for the deferred
                ' path and False for the immediate one.
                m_bAsyncUpdateCheck = True
                m_oTmrUpdates = New Timer
                AddHandler m_oTmrUpdates.Tick, AddressOf OnUpdateTimerTick
                m_oTmrUpdates.Interval = 1000

                m_oTmrUpdates.Start()
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor
            End If

            m_bAsyncUpdateCheck = False

            BackgroundWorker2.RunWorkerAsync()
        Catch Ex As Exception
            AppUtilities.LogError(Ex, StringTable.GetString("", 62713), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Fires once. It starts the worker if idle, then stops, unhooks and disposes the timer, so a
    ''' later deferred check creates a fresh timer.
    ''' </summary>
    Private Sub OnUpdateTimerTick(sender As Object, e As EventArgs)
        Try
            If BackgroundWorker2.IsBusy = False Then
                BackgroundWorker2.RunWorkerAsync()
            End If
            m_oTmrUpdates.Stop()
            RemoveHandler m_oTmrUpdates.Tick, AddressOf OnUpdateTimerTick
            AppUtilities.SafeDispose(m_oTmrUpdates)
        Catch Ex As Exception
            AppUtilities.LogError(Ex, StringTable.GetString("", 57543), "", False)
        End Try
    End Sub
End Class
