Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Net
Imports Newtonsoft.Json

''' <summary>
''' The cloud part of the dialog: it lists the newsletters kept on the service, saves the open
''' newsletter there (new or over a kept one), opens a kept one and deletes one. The service's
''' address is built on the setting BackendUrl (AppUtilities.GetBackendUrl).
''' </summary>
Partial Class FileBrowserForm

    ''' <summary>
    ''' Set only when an upload or a download completes (OnUploadDone, OnDownloadDone); it stays
    ''' empty on cancel or failure, which is how sReturnFileName tells the caller that nothing was
    ''' saved or opened.
    ''' </summary>
    Private m_sReturnFileName As String = String.Empty
    ''' <summary>
    ''' The last list the service returned. ShowFileList draws from it, and the name check in
    ''' OnOkClick sees the kept files only as of the last refresh.
    ''' </summary>
    Private m_lstFiles As New List(Of JsonFileInfoData)

    ''' <summary>
    ''' Save mode: the newsletter oHtml goes to the cloud under the name the user gives (sFileName
    ''' is offered), with the images of the page (lstComposits: their sources, lstSourceImages:
    ''' the template's own image files).
    ''' </summary>
    Public Sub New(ByVal sFileName As String, ByVal oMainElm As HtmlElement, ByVal lstComposits As List(Of String), ByVal lstSourceImages As List(Of NewsletterEditor.EmbeddedFile), ByVal oHtml As NewsletterEditor, ByVal oHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost)
        ' The shared constructor runs first, so the controls exist before txtFileName is filled
        ' below.
        Me.New(WorkingMode.Save, oHtml, oHost)
        sFileName = If(sFileName, String.Empty)
        ' A full path is cut to its bare name: "C:\Work\letter.htm" gives "letter". A name without
        ' a root is kept as given, extension included.
        m_sFileName = If(IO.Path.IsPathRooted(sFileName), IO.Path.GetFileNameWithoutExtension(sFileName), sFileName)
        m_oMainElm = oMainElm
        ' Nothing becomes an empty list, so UploadNewsletter can loop over m_lstSourceImages and
        ' pass m_lstComposits on without a check.
        m_lstComposits = If(lstComposits, New List(Of String))
        m_lstSourceImages = If(lstSourceImages, New List(Of NewsletterEditor.EmbeddedFile))
        txtFileName.Text = m_sFileName
    End Sub

    ''' <summary>
    ''' Open mode: the user picks a newsletter of the cloud; ReturnFileBytes holds it.
    ''' </summary>
    Public Sub New(ByVal oHtml As NewsletterEditor, ByVal oHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost)
        ' No name or images are taken: UploadNewsletter is only reached from the save branch of
        ' OnOkClick, so in open mode its inputs are never read.
        Me.New(WorkingMode.Open, oHtml, oHost)
    End Sub

    Private Sub New(ByVal eMode As WorkingMode, ByVal oHtml As NewsletterEditor, ByVal oHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost)
        InitializeComponent()
        m_eWorkingMode = eMode
        m_oHtml = oHtml
        m_oHost = oHost
        ' The list starts sorted by last change, newest first. OnSortItemClick flips the direction
        ' when the same field is picked again.
        m_eFieldSorting = SortField.DateModify
        m_bSortDescend = True
        tlpFileName.Visible = (eMode = WorkingMode.Save)
        lblTitle.Text = If(eMode = WorkingMode.Save, "Save to the cloud", "Open from the cloud")
        ' One menu item per SortField value, shown by its enum name. The Tag holds the value that
        ' OnSortItemClick reads back.
        For Each eField As SortField In [Enum].GetValues(GetType(SortField))
            SortButton.DropDownItems.Add(New ToolStripMenuItem(eField.ToString(), Nothing, AddressOf OnSortItemClick) With {.Tag = eField})
        Next
        ' The Tag is the View that OnViewItemClick applies; "Previews" shows the large icons that
        ' ThumbsWorker fetches.
        ViewButton.DropDownItems.Add(New ToolStripMenuItem("Details", Nothing, AddressOf OnViewItemClick) With {.Tag = View.Details})
        ViewButton.DropDownItems.Add(New ToolStripMenuItem("Previews", Nothing, AddressOf OnViewItemClick) With {.Tag = View.LargeIcon})
    End Sub

    ''' <summary>
    ''' The name of the newsletter saved or opened; empty when the dialog was cancelled.
    ''' </summary>
    Public ReadOnly Property sReturnFileName As String
        Get
            Return m_sReturnFileName
        End Get
    End Property

    ''' <summary>
    ''' The newsletter opened (its payload); Nothing when none was opened.
    ''' </summary>
    Public ReadOnly Property ReturnFileBytes As Byte()
        Get
            Return m_abDownloadedFile
        End Get
    End Property

#Region "Requests"

    ''' <summary>
    ''' Posts the values to a command of the cloud service and gives back its answer; an answer
    ''' whose status is not ok throws with the service's description.
    ''' </summary>
    Private Function CloudRequest(ByVal sCommand As String, ByVal oValues As NameValueCollection) As String
        ' Every request carries the machine GUID, Windows user and computer name, added in place
        ' to the caller's collection. The GUID bytes become hex without dashes (BitConverter gives
        ' "0A-1B", sent as "0A1B"), or an empty value when the GUID is unset.
        oValues.Add("machine_guid", If(AppUtilities.glb_abMachineGuid Is Nothing, String.Empty, BitConverter.ToString(AppUtilities.glb_abMachineGuid).Replace("-", String.Empty)))
        oValues.Add("user_name", Environment.UserName)
        oValues.Add("pc_name", Environment.MachineName)
        Dim sAnswer As String
        Using oClient As New WebClient()
            oClient.Proxy = AppUtilities.DefaultProxy
            ' The command is appended to "cloud/" and resolved by GetBackendUrl. UploadValues
            ' posts form data and blocks until the answer comes; each caller of CloudRequest here
            ' runs it from a worker's DoWork handler.
            sAnswer = System.Text.Encoding.UTF8.GetString(oClient.UploadValues(AppUtilities.GetBackendUrl("cloud/" & sCommand), oValues))
        End Using
        ' Every answer is first read as JsonErrorData to check its status. A caller that needs the
        ' command's own data parses the same text again into its own type.
        Dim oAnswer As JsonErrorData = JsonConvert.DeserializeObject(Of JsonErrorData)(sAnswer)
        If oAnswer Is Nothing Then Throw New Exception("The cloud gave no answer.")
        ' The message takes ErrorDescription, or message when that is Nothing, then the code in
        ' brackets: "Quota full (3)". Thrown inside DoWork, it reaches the completed handler as
        ' e.Error.
        If oAnswer.status <> "ok" Then Throw New Exception(If(oAnswer.ErrorDescription, oAnswer.message) & " (" & oAnswer.ErrorCode.ToString() & ")")
        Return sAnswer
    End Function

    ''' <summary>
    ''' The newsletters kept in the cloud.
    ''' </summary>
    Friend Function RequestFileList() As List(Of JsonFileInfoData)
        Dim oList As JsonFileListData = JsonConvert.DeserializeObject(Of JsonFileListData)(CloudRequest("list", New NameValueCollection()))
        ' An answer without data gives an empty list, so ShowFileList and the thumbnail worker
        ' always have a list to loop over.
        Return If(oList.data Is Nothing, New List(Of JsonFileInfoData), oList.data.ToList())
    End Function

    ''' <summary>
    ''' Saves the newsletter to the cloud under the name: as a new file, or over the kept file
    ''' iOverwriteId (above 0). The file is the document's payload with its images.
    ''' </summary>
    Friend Function UploadNewsletter(ByVal sName As String, ByVal iOverwriteId As Integer) As Boolean
        ' Keyed by Base64Path, so a path listed twice is read only once. Entries with no path, or
        ' with no file on disk, are left out.
        Dim dctImages As New Dictionary(Of String, Byte())
        For Each tFile As NewsletterEditor.EmbeddedFile In m_lstSourceImages
            If Not String.IsNullOrEmpty(tFile.Base64Path) AndAlso IO.File.Exists(tFile.FileName) AndAlso Not dctImages.ContainsKey(tFile.Base64Path) Then
                dctImages.Add(tFile.Base64Path, IO.File.ReadAllBytes(tFile.FileName))
            End If
        Next
        ' The single file uploaded: BuildFilePayload gets the page direction, the composit sources
        ' and the image bytes gathered above.
        Dim abFile As Byte() = m_oHtml.BuildFilePayload(m_oHtml.BodyRtl, m_lstComposits, dctImages)
        ' The preview is the rendered newsletter as PNG, kept in m_abThumb. A render that gives no
        ' image sends an empty preview.
        Using oThumb As Image = m_oHtml.RenderNewsletterImage()
            m_abThumb = If(DpiScaler.ImageToBytes(oThumb), New Byte() {})
        End Using
        Dim oValues As New NameValueCollection From {
            {"file_name", sName},
            {"command", CStr(If(iOverwriteId > 0, CInt(UploadOperation.Overwrite), CInt(UploadOperation.New)))},
            {"id", CStr(iOverwriteId)},
            {"file", Convert.ToBase64String(abFile)},
            {"preview", Convert.ToBase64String(m_abThumb)}}
        Dim oAnswer As JsonResponse = JsonConvert.DeserializeObject(Of JsonResponse)(CloudRequest("upload", oValues))
        ' A status other than ok has already thrown in CloudRequest; this reads the status again
        ' through the JsonResponse shape.
        Return oAnswer.status = "ok"
    End Function

    ''' <summary>
    ''' The kept newsletter's file.
    ''' </summary>
    Friend Function DownloadNewsletter(ByVal oFile As JsonFileInfoData) As Byte()
        ' The client is held in m_WebClntDownload only while the download runs, then disposed and
        ' cleared, whether the download succeeds or throws.
        m_WebClntDownload = New WebClient With {.Proxy = AppUtilities.DefaultProxy}
        Try
            Return m_WebClntDownload.DownloadData(oFile.url_file)
        Finally
            AppUtilities.SafeDispose(m_WebClntDownload)
            m_WebClntDownload = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes the kept newsletter from the cloud.
    ''' </summary>
    Friend Sub DeleteNewsletter(ByVal oFile As JsonFileInfoData)
        ' The answer is not used. A failure arrives as the exception CloudRequest throws.
        CloudRequest("delete", New NameValueCollection From {{"id", CStr(oFile.id)}})
    End Sub

#End Region

#Region "Workers"

    ''' <summary>
    ''' OK is disabled while a worker runs, so a second upload or download cannot be started on a
    ''' busy BackgroundWorker, which would throw. Spinner shows no text.
    ''' </summary>
    Private Sub SetWaiting(ByVal bWait As Boolean, ByVal eState As WaitState)
        Select Case eState
            Case WaitState.Upload : WaitLabel.Text = "Saving to the cloud ..."
            Case WaitState.Download : WaitLabel.Text = "Opening from the cloud ..."
            Case Else : WaitLabel.Text = String.Empty
        End Select
        WaitPanel.Visible = bWait
        If bWait Then WaitPanel.BringToFront()
        lblOk.Enabled = Not bWait
        Cursor = If(bWait, Cursors.WaitCursor, Cursors.Default)
    End Sub

    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles Me.Load
        ' The first listing waits for Load, so the form is fully built before the worker's result
        ' is shown.
        m_bLoaded = True
        RefreshFileList()
    End Sub

    Private Sub RefreshFileList()
        ' A refresh while one is running is dropped, because RunWorkerAsync on a busy worker
        ' throws InvalidOperationException.
        If ListWorker.IsBusy Then Exit Sub
        SetWaiting(True, WaitState.Spinner)
        ListWorker.RunWorkerAsync()
    End Sub

    Private Sub OnListWork(sender As Object, e As DoWorkEventArgs) Handles ListWorker.DoWork
        ' This runs off the UI thread; any exception becomes e.Error in OnListDone.
        e.Result = RequestFileList()
    End Sub

    Private Sub OnListDone(sender As Object, e As RunWorkerCompletedEventArgs) Handles ListWorker.RunWorkerCompleted
        SetWaiting(False, WaitState.Spinner)
        ' When ReportError returns True, the previous list and display are kept.
        If AppUtilities.ReportError(Me, e.Error, "Failed to list the cloud's files.") Then Exit Sub
        m_lstFiles = DirectCast(e.Result, List(Of JsonFileInfoData))
        ShowFileList()
        ' The thumbnail worker gets a copy of the list, so replacing m_lstFiles later does not
        ' change what it walks; the file objects themselves are shared. A worker still busy from
        ' an earlier list means no icons are fetched for this one.
        If Not ThumbsWorker.IsBusy Then ThumbsWorker.RunWorkerAsync(m_lstFiles.ToList())
    End Sub

    ''' <summary>
    ''' Fills the list with the cloud's files, sorted by the chosen field.
    ''' </summary>
    Private Sub ShowFileList()
        MainListView.BeginUpdate()
        MainListView.Items.Clear()
        For Each oFile As JsonFileInfoData In m_lstFiles
            ' ImageKey is the NameHash, the key under which OnThumbsDone later adds the icons, so
            ' an item shows its preview once the image lists hold it.
            Dim oItem As New ListViewItem(oFile.file_name) With {.Tag = oFile, .ImageKey = oFile.NameHash}
            ' The raw size and dates go in the sub-items' Tags, next to the formatted text that is
            ' shown.
            oItem.SubItems.Add(New ListViewItem.ListViewSubItem(oItem, oFile.FileSizeStr) With {.Tag = oFile.filesize})
            oItem.SubItems.Add(New ListViewItem.ListViewSubItem(oItem, oFile.DateCreateStr) With {.Tag = oFile.date_create})
            oItem.SubItems.Add(New ListViewItem.ListViewSubItem(oItem, oFile.DateModifyStr) With {.Tag = oFile.date_modify})
            oItem.SubItems.Add(oFile.user_name)
            oItem.SubItems.Add(oFile.pc_name)
            oFile.ListItem = oItem
            MainListView.Items.Add(oItem)
        Next
        ' Column indexes follow the sub-items added above: 0 name, 1 size, 2 created, 3 changed, 4
        ' user, 5 computer. Any other field sorts by name.
        Select Case m_eFieldSorting
            Case SortField.FileSize : MainListView.ListViewItemSorter = New ListViewItemComparer(1, ListViewItemComparer.CompareKind.Size, m_bSortDescend)
            Case SortField.DateCreate : MainListView.ListViewItemSorter = New ListViewItemComparer(2, ListViewItemComparer.CompareKind.TimeStamp, m_bSortDescend)
            Case SortField.DateModify : MainListView.ListViewItemSorter = New ListViewItemComparer(3, ListViewItemComparer.CompareKind.TimeStamp, m_bSortDescend)
            Case SortField.UserName : MainListView.ListViewItemSorter = New ListViewItemComparer(4, ListViewItemComparer.CompareKind.Text, m_bSortDescend)
            Case SortField.PcName : MainListView.ListViewItemSorter = New ListViewItemComparer(5, ListViewItemComparer.CompareKind.Text, m_bSortDescend)
            Case Else : MainListView.ListViewItemSorter = New ListViewItemComparer(0, ListViewItemComparer.CompareKind.Text, m_bSortDescend)
        End Select
        MainListView.EndUpdate()
        m_bItemsLoaded = True
    End Sub

    Private Sub OnThumbsWork(sender As Object, e As DoWorkEventArgs) Handles ThumbsWorker.DoWork
        Using oClient As New WebClient With {.Proxy = AppUtilities.DefaultProxy}
            For Each oFile As JsonFileInfoData In DirectCast(e.Argument, List(Of JsonFileInfoData))
                ' Cancellation is checked only between files; a download already under way
                ' finishes first.
                If ThumbsWorker.CancellationPending Then Exit For
                Try
                    Dim abPreview As Byte() = oClient.DownloadData(oFile.url_preview)
                    If abPreview.Length = 0 Then Continue For
                    Using oPreview As Image = DpiScaler.ImageFromBytes(abPreview)
                        oFile.LargeIcon = New Bitmap(oPreview, LargeImageList.ImageSize)
                        oFile.SmallIcon = New Bitmap(oPreview, SmallImageList.ImageSize)
                    End Using
                Catch ex As Exception When TypeOf ex Is WebException OrElse TypeOf ex Is ArgumentException
                    oFile.IconError = True
                End Try
            Next
        End Using
        ' The list goes back to the completed handler, which adds the icons on the UI thread that
        ' owns the image lists.
        e.Result = e.Argument
    End Sub

    Private Sub OnThumbsDone(sender As Object, e As RunWorkerCompletedEventArgs) Handles ThumbsWorker.RunWorkerCompleted
        If e.Error IsNot Nothing OrElse e.Result Is Nothing Then Exit Sub
        For Each oFile As JsonFileInfoData In DirectCast(e.Result, List(Of JsonFileInfoData))
            ' Files without an icon, or whose key is already present, are skipped, so a later run
            ' over the same files adds nothing twice.
            If oFile.LargeIcon Is Nothing OrElse LargeImageList.Images.ContainsKey(oFile.NameHash) Then Continue For
            LargeImageList.Images.Add(oFile.NameHash, oFile.LargeIcon)
            SmallImageList.Images.Add(oFile.NameHash, oFile.SmallIcon)
        Next
        MainListView.Refresh()
    End Sub

    Private Sub OnOkClick(sender As Object, e As EventArgs) Handles lblOk.Click
        If m_eWorkingMode = WorkingMode.Save Then
            ' The name is trimmed, and the comparison below ignores case, so "News" is treated as
            ' the kept "news" and replaces it once confirmed.
            Dim sName As String = txtFileName.Text.Trim()
            If sName = String.Empty Then
                AppUtilities.ShowMessage(Me, "Please enter a file name.", AppUtilities.MessageSeverity.Exclamation)
                Exit Sub
            End If
            Dim oUpload As New UploadResult With {.FileName = sName, .Operation = UploadOperation.New, .RightToLeft = m_oHtml.BodyRtl}
            Dim oKept As JsonFileInfoData = m_lstFiles.FirstOrDefault(Function(f) String.Equals(f.file_name, sName, StringComparison.OrdinalIgnoreCase))
            If oKept IsNot Nothing Then
                If AppUtilities.ShowMessage(Me, "A file named '" & sName & "' is already in the cloud. Do you want to replace it?", AppUtilities.MessageSeverity.YesNo Or AppUtilities.MessageSeverity.Question) <> MsgBoxResult.Yes Then Exit Sub
                ' Only OverWriteId is passed on to UploadNewsletter by OnUploadWork. The other
                ' copied fields travel in the UploadResult unread here.
                oUpload.Operation = UploadOperation.Overwrite
                oUpload.OverWriteId = oKept.id
                oUpload.OverwriteFileHash = oKept.hash_file
                oUpload.OverwriteThumbHash = oKept.hash_preview
                oUpload.OverwriteUrlFile = oKept.url_file
                oUpload.OverwriteUrlThumb = oKept.url_preview
            End If
            SetWaiting(True, WaitState.Upload)
            UploadWorker.RunWorkerAsync(oUpload)
        Else
            If MainListView.SelectedItems.Count = 0 Then Exit Sub
            ' The name is taken now so that OnDownloadDone can return it as sReturnFileName.
            m_sSelectedFile = MainListView.SelectedItems(0).Text
            SetWaiting(True, WaitState.Download)
            ' The Tag is the JsonFileInfoData that ShowFileList attached to the item.
            DownloadWorker.RunWorkerAsync(MainListView.SelectedItems(0).Tag)
        End If
    End Sub

    Private Sub OnListDoubleClick(sender As Object, e As EventArgs) Handles MainListView.DoubleClick
        If m_eWorkingMode = WorkingMode.Open Then OnOkClick(sender, e)
    End Sub

    Private Sub OnListSelectionChanged(sender As Object, e As EventArgs) Handles MainListView.SelectedIndexChanged
        DeleteButton.Enabled = MainListView.SelectedItems.Count > 0
        ' In save mode, picking a kept file copies its name into the field, so OK then asks
        ' whether to replace that file.
        If m_eWorkingMode = WorkingMode.Save AndAlso MainListView.SelectedItems.Count > 0 Then txtFileName.Text = MainListView.SelectedItems(0).Text
    End Sub

    Private Sub OnUploadWork(sender As Object, e As DoWorkEventArgs) Handles UploadWorker.DoWork
        Dim oUpload As UploadResult = DirectCast(e.Argument, UploadResult)
        ' An exception from UploadNewsletter reaches OnUploadDone as e.Error rather than as
        ' Success False.
        oUpload.Success = UploadNewsletter(oUpload.FileName, If(oUpload.Operation = UploadOperation.Overwrite, oUpload.OverWriteId, 0))
        e.Result = oUpload
    End Sub

    Private Sub OnUploadDone(sender As Object, e As RunWorkerCompletedEventArgs) Handles UploadWorker.RunWorkerCompleted
        SetWaiting(False, WaitState.Upload)
        If AppUtilities.ReportError(Me, e.Error, "Failed to save to the cloud.") Then Exit Sub
        Dim oUpload As UploadResult = DirectCast(e.Result, UploadResult)
        ' A False result closes nothing and shows nothing, so the dialog stays open for another
        ' try.
        If Not oUpload.Success Then Exit Sub
        m_sReturnFileName = oUpload.FileName
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub OnDownloadWork(sender As Object, e As DoWorkEventArgs) Handles DownloadWorker.DoWork
        e.Result = DownloadNewsletter(DirectCast(e.Argument, JsonFileInfoData))
    End Sub

    Private Sub OnDownloadDone(sender As Object, e As RunWorkerCompletedEventArgs) Handles DownloadWorker.RunWorkerCompleted
        SetWaiting(False, WaitState.Download)
        If AppUtilities.ReportError(Me, e.Error, "Failed to open from the cloud.") Then Exit Sub
        ' These bytes are what ReturnFileBytes hands to the caller.
        m_abDownloadedFile = DirectCast(e.Result, Byte())
        m_sReturnFileName = m_sSelectedFile
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub OnDeleteClick(sender As Object, e As EventArgs) Handles DeleteButton.Click
        ' A click while a delete is running is ignored.
        If MainListView.SelectedItems.Count = 0 OrElse DeleteWorker.IsBusy Then Exit Sub
        Dim oFile As JsonFileInfoData = DirectCast(MainListView.SelectedItems(0).Tag, JsonFileInfoData)
        If AppUtilities.ShowMessage(Me, "Do you want to delete '" & oFile.file_name & "' from the cloud?", AppUtilities.MessageSeverity.YesNo Or AppUtilities.MessageSeverity.Question) <> MsgBoxResult.Yes Then Exit Sub
        SetWaiting(True, WaitState.Spinner)
        DeleteWorker.RunWorkerAsync(oFile)
    End Sub

    Private Sub OnDeleteWork(sender As Object, e As DoWorkEventArgs) Handles DeleteWorker.DoWork
        DeleteNewsletter(DirectCast(e.Argument, JsonFileInfoData))
    End Sub

    Private Sub OnDeleteDone(sender As Object, e As RunWorkerCompletedEventArgs) Handles DeleteWorker.RunWorkerCompleted
        SetWaiting(False, WaitState.Spinner)
        ' The list is reloaded whether or not the delete failed, so it shows what the service now
        ' holds.
        AppUtilities.ReportError(Me, e.Error, "Failed to delete from the cloud.")
        RefreshFileList()
    End Sub

    Private Sub OnSortItemClick(sender As Object, e As EventArgs)
        Dim eField As SortField = DirectCast(DirectCast(sender, ToolStripMenuItem).Tag, SortField)
        ' Picking the same field again flips the direction; a new field starts with m_bSortDescend
        ' False.
        m_bSortDescend = If(eField = m_eFieldSorting, Not m_bSortDescend, False)
        m_eFieldSorting = eField
        ShowFileList()
    End Sub

    Private Sub OnViewItemClick(sender As Object, e As EventArgs)
        MainListView.View = DirectCast(DirectCast(sender, ToolStripMenuItem).Tag, View)
    End Sub

    Private Sub OnCancelClick(sender As Object, e As EventArgs) Handles lblEsc.Click, picTitleClose.Click
        ' CancelAsync only asks the workers to stop. ThumbsWorker checks the request between
        ' files, and ListWorker's request runs to its end; the upload and download workers are not
        ' asked to stop here.
        ListWorker.CancelAsync()
        ThumbsWorker.CancelAsync()
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

#End Region

End Class
