Imports System.ComponentModel
Imports System.Net
Imports Newtonsoft.Json

''' <summary>
''' The picker's search: it asks the stock photo service (its address built on the setting
''' BackendUrl) for the images that fit the search box's words, shows their previews in four
''' columns, and hands the chosen one on as a file; a file of the computer is handed on as it is.
''' </summary>
Partial Class StockImagePickerForm

    Private Const PAGE_SIZE As Integer = 30

    Public Sub New()
        InitializeComponent()
        m_lstSearchResults = New List(Of SearchSession)
        m_objSync = New Object
        m_bgwSearch = New BackgroundWorker
        m_tmrResize = New Timer With {.Interval = 200}
        m_iThumbMargin = 10
        m_oSelCol = AppUtilities.HighlightColor
        m_eSearch = ImageThumbnail.ThumbnailSource.Unsplash
        m_eImageSource = ElementContent.SourceKind.None
        UnsplashButton.Checked = True
        picSpinner.Visible = False
        lblTitle.Text = String.Empty
        Text = "Images"
    End Sub

    ''' <summary>
    ''' The search of the source chosen now (the last one made for it).
    ''' </summary>
    Friend ReadOnly Property CurrentSearch As SearchSession
        Get
            Return m_lstSearchResults.LastOrDefault(Function(s) s.Source = m_eSearch)
        End Get
    End Property

    Friend ReadOnly Property IsSearching As Boolean
        Get
            Return m_bgwSearch.IsBusy
        End Get
    End Property

#Region "Search"

    ''' <summary>
    ''' Starts a search of the words in the chosen source: a new search, or the next page of the
    ''' current one when the words are the same.
    ''' </summary>
    Friend Sub StartSearch(ByVal sTerm As String)
        sTerm = If(sTerm, String.Empty).Trim()
        If sTerm = String.Empty OrElse m_bgwSearch.IsBusy Then Exit Sub
        Dim oSession As SearchSession = CurrentSearch
        If oSession Is Nothing OrElse oSession.LastTerm <> sTerm Then
            If oSession IsNot Nothing Then
                m_lstSearchResults.Remove(oSession)
                oSession.Dispose()
            End If
            oSession = New SearchSession(m_eSearch, sTerm, False, m_eSearch.ToString())
            AddHandler oSession.NeedsRefresh, AddressOf OnSessionNeedsRefresh
            oSession.LoadPreviews()
            m_lstSearchResults.Add(oSession)
            m_oSelection = Nothing
        ElseIf oSession.CurrentPage >= oSession.TotalPages Then
            Exit Sub
        Else
            oSession.CurrentPage += 1
        End If
        EnterSearchTermLabel.Visible = False
        picSpinner.Visible = True
        m_bgwSearch.RunWorkerAsync(oSession)
    End Sub

    ''' <summary>
    ''' One page of the service's images for the session's words.
    ''' </summary>
    Private Sub OnSearchWork(sender As Object, e As DoWorkEventArgs) Handles m_bgwSearch.DoWork
        Dim oSession As SearchSession = DirectCast(e.Argument, SearchSession)
        Dim sTerm As String = Uri.EscapeDataString(oSession.LastTerm)
        Dim lstFound As New List(Of ImageThumbnail)
        Select Case oSession.Source
            Case ImageThumbnail.ThumbnailSource.Unsplash
                Dim oResponse As UnsplashSearchResponse = JsonConvert.DeserializeObject(Of UnsplashSearchResponse)(Request("stock/search/photos?query=" & sTerm & "&page=" & oSession.CurrentPage & "&per_page=" & PAGE_SIZE))
                For Each oPhoto As UnsplashPhoto In If(oResponse.Results, New List(Of UnsplashPhoto))
                    If oPhoto.width <= 0 OrElse oPhoto.height <= 0 Then Continue For
                    Dim sAvatar As String = If(oPhoto.user Is Nothing OrElse oPhoto.user.profile_image Is Nothing, String.Empty, oPhoto.user.profile_image.small)
                    Dim sAuthorUrl As String = If(oPhoto.user Is Nothing OrElse oPhoto.user.links Is Nothing, String.Empty, oPhoto.user.links.html)
                    lstFound.Add(New ImageThumbnail(ImageThumbnail.ThumbnailSource.Unsplash, oPhoto.LayoutSize, oPhoto.id, oPhoto.urls.regular, 0, If(oPhoto.user Is Nothing, String.Empty, oPhoto.user.name), sAuthorUrl, sAvatar, oPhoto.id, oPhoto.urls.thumb, String.Empty, 0))
                Next
                oSession.TotalImages = oResponse.total
                oSession.TotalPages = Math.Max(1, oResponse.total_pages)
            Case ImageThumbnail.ThumbnailSource.Pixabay
                Dim oResponse As PixabaySearchResponse = JsonConvert.DeserializeObject(Of PixabaySearchResponse)(Request("stock/pixabay?q=" & sTerm & "&page=" & oSession.CurrentPage & "&per_page=" & PAGE_SIZE))
                For Each oHit As PixabayHit In If(oResponse.Hits, New List(Of PixabayHit))
                    If oHit.imageWidth <= 0 OrElse oHit.imageHeight <= 0 Then Continue For
                    lstFound.Add(New ImageThumbnail(ImageThumbnail.ThumbnailSource.Pixabay, oHit.ImageSize, CStr(oHit.id), oHit.largeImageURL, 0, oHit.DisplayUser, oHit.pageURL, oHit.userImageURL, CStr(oHit.id), oHit.webformatURL, String.Empty, 0))
                Next
                oSession.TotalImages = oResponse.totalHits
                oSession.TotalPages = Math.Max(1, CInt(Math.Ceiling(oResponse.totalHits / PAGE_SIZE)))
            Case ImageThumbnail.ThumbnailSource.Pexels
                Dim oResponse As PexelsSearchResponse = JsonConvert.DeserializeObject(Of PexelsSearchResponse)(Request("stock/pexels/search?query=" & sTerm & "&page=" & oSession.CurrentPage & "&per_page=" & PAGE_SIZE))
                For Each oPhoto As PexelsPhoto In If(oResponse.photos, New List(Of PexelsPhoto))
                    If oPhoto.width <= 0 OrElse oPhoto.height <= 0 OrElse oPhoto.src Is Nothing Then Continue For
                    lstFound.Add(New ImageThumbnail(ImageThumbnail.ThumbnailSource.Pexels, oPhoto.PhotoSize, CStr(oPhoto.id), oPhoto.src.large2x, 0, oPhoto.photographer, oPhoto.photographer_url, String.Empty, CStr(oPhoto.id), oPhoto.src.medium, String.Empty, 0))
                Next
                oSession.TotalImages = oResponse.total_results
                oSession.TotalPages = Math.Max(1, CInt(Math.Ceiling(oResponse.total_results / PAGE_SIZE)))
            Case ImageThumbnail.ThumbnailSource.Giphy
                Dim oResponse As GiphySearchResponse = JsonConvert.DeserializeObject(Of GiphySearchResponse)(Request("stock/giphy/search?q=" & sTerm & "&offset=" & (oSession.CurrentPage - 1) * PAGE_SIZE & "&limit=" & PAGE_SIZE))
                For Each oGif As GiphyGif In If(oResponse.data, New List(Of GiphyGif))
                    If oGif.images Is Nothing OrElse oGif.images.original Is Nothing OrElse oGif.images.original.width <= 0 OrElse oGif.images.original.height <= 0 Then Continue For
                    Dim oOriginal As GiphyAnimatedImage = oGif.images.original
                    Dim sStill As String = If(oGif.images.original_still Is Nothing, oOriginal.url, oGif.images.original_still.url)
                    Dim oUser As GiphyUser = If(oGif.user, New GiphyUser())
                    lstFound.Add(New ImageThumbnail(ImageThumbnail.ThumbnailSource.Giphy, New Size(oOriginal.width, oOriginal.height), oGif.id, oOriginal.url, 0, oUser.display_name, oUser.profile_url, oUser.avatar_url, oGif.id, sStill, oOriginal.url, oOriginal.frames))
                Next
                oSession.TotalImages = If(oResponse.pagination Is Nothing, lstFound.Count, oResponse.pagination.total_count)
                oSession.TotalPages = Math.Max(1, CInt(Math.Ceiling(oSession.TotalImages / PAGE_SIZE)))
            Case Else
                Throw New NotSupportedException(oSession.Source.ToString() & " is not searched through the service.")
        End Select
        e.Result = New Object() {oSession, lstFound}
    End Sub

    ''' <summary>
    ''' The service's answer to the request (a path with its query, after the base address).
    ''' </summary>
    Private Shared Function Request(ByVal sPathAndQuery As String) As String
        Using oClient As New WebClient With {.Proxy = AppUtilities.DefaultProxy, .Encoding = System.Text.Encoding.UTF8}
            Return oClient.DownloadString(AppUtilities.GetBackendUrl(sPathAndQuery))
        End Using
    End Function

    Private Sub OnSearchDone(sender As Object, e As RunWorkerCompletedEventArgs) Handles m_bgwSearch.RunWorkerCompleted
        picSpinner.Visible = False
        If AppUtilities.ReportError(Me, e.Error, "Failed to search the images.") Then Exit Sub
        Dim aoResult As Object() = DirectCast(e.Result, Object())
        Dim oSession As SearchSession = DirectCast(aoResult(0), SearchSession)
        oSession.Results2.AddRange(DirectCast(aoResult(1), List(Of ImageThumbnail)))
        lblResults.Text = oSession.TotalImages & " results"
        lblResults.Visible = True
        EnterSearchTermLabel.Visible = oSession.Results2.Count = 0
        ArrangeThumbnails(oSession, False)
        oSession.LoadPreviews()
    End Sub

    Private Sub OnSessionNeedsRefresh(ByVal sender As Object, ByVal e As EventArgs)
        If sender Is CurrentSearch Then PreviewPanelControl.Invalidate()
    End Sub

    Private Sub OnSearchButtonClick(sender As Object, e As EventArgs) Handles MainImageSearchBox.SearchButtonClick
        StartSearch(MainImageSearchBox.Text)
    End Sub

#End Region

#Region "Thumbnails"

    ''' <summary>
    ''' Places the session's images not yet placed (all of them when bAll) in the shortest of the
    ''' four columns, each as wide as a column and as high as its proportions ask.
    ''' </summary>
    Private Sub ArrangeThumbnails(ByVal oSession As SearchSession, ByVal bAll As Boolean)
        If bAll Then
            oSession.ScreenItems.Clear()
            Array.Clear(oSession.ThumbBottoms, 0, oSession.ThumbBottoms.Length)
        End If
        Dim oPad As Padding = PreviewPanelControl.Padding
        m_iThumbWidth = Math.Max(1, (PreviewPanelControl.ClientSize.Width - oPad.Horizontal - SystemInformation.VerticalScrollBarWidth - m_iThumbMargin * (THUMB_COUNT_X - 1)) \ THUMB_COUNT_X)
        For Each oThumb As ImageThumbnail In oSession.Results2
            If oSession.ScreenItems.Contains(oThumb) Then Continue For
            Dim iColumn As Integer = Array.IndexOf(oSession.ThumbBottoms, oSession.ThumbBottoms.Min())
            Dim iHeight As Integer = Math.Max(1, CInt(m_iThumbWidth * oThumb.ThumbnailSize.Height / oThumb.ThumbnailSize.Width))
            oThumb.OuterBounds = New Rectangle(oPad.Left + iColumn * (m_iThumbWidth + m_iThumbMargin), oPad.Top + oSession.ThumbBottoms(iColumn), m_iThumbWidth, iHeight)
            oThumb.Column = iColumn
            oSession.ThumbBottoms(iColumn) += iHeight + m_iThumbMargin
            oSession.ThumbLastFilledColumn = iColumn
            oSession.ScreenItems.Add(oThumb)
        Next
        oSession.VirtualHeight = oSession.ThumbBottoms.Max() + oPad.Vertical
        If oSession.CurrentPage < oSession.TotalPages Then
            oSession.MoreRect = New Rectangle(oPad.Left, oSession.VirtualHeight, PreviewPanelControl.ClientSize.Width - oPad.Horizontal, 30)
            oSession.VirtualHeight += 30
        Else
            oSession.MoreRect = Rectangle.Empty
        End If
        PreviewPanelControl.AutoScrollMinSize = New Size(0, oSession.VirtualHeight)
        PreviewPanelControl.Invalidate()
    End Sub

    Private Sub OnPreviewPaint(sender As Object, e As PaintEventArgs) Handles PreviewPanelControl.Paint
        Dim oSession As SearchSession = CurrentSearch
        If oSession Is Nothing Then Exit Sub
        e.Graphics.TranslateTransform(PreviewPanelControl.AutoScrollPosition.X, PreviewPanelControl.AutoScrollPosition.Y)
        For Each oThumb As ImageThumbnail In oSession.ScreenItems
            Dim oImage As Image = If(oThumb.Preview, oSession.PreviewPlaceHolder)
            If oImage IsNot Nothing Then e.Graphics.DrawImage(oImage, oThumb.OuterBounds)
            If oThumb.IsSelected Then
                Using oPen As New Pen(m_oSelCol, 3)
                    e.Graphics.DrawRectangle(oPen, oThumb.OuterBounds)
                End Using
            End If
        Next
        If Not oSession.MoreRect.IsEmpty Then
            TextRenderer.DrawText(e.Graphics, "More ...", Font, oSession.MoreRect, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End If
    End Sub

    ''' <summary>
    ''' Marks the image as the one chosen (Nothing: none).
    ''' </summary>
    Friend Sub SelectThumbnail(ByVal oThumb As ImageThumbnail)
        If m_oSelection IsNot Nothing Then m_oSelection.IsSelected = False
        m_oSelection = oThumb
        If oThumb IsNot Nothing Then oThumb.IsSelected = True
        PreviewPanelControl.Invalidate()
    End Sub

    Private Function HitTest(ByVal ptClient As Point) As ImageThumbnail
        Dim oSession As SearchSession = CurrentSearch
        If oSession Is Nothing Then Return Nothing
        Dim pt As New Point(ptClient.X - PreviewPanelControl.AutoScrollPosition.X, ptClient.Y - PreviewPanelControl.AutoScrollPosition.Y)
        If oSession.MoreRect.Contains(pt) Then StartSearch(oSession.LastTerm)
        Return oSession.ScreenItems.FirstOrDefault(Function(t) t.OuterBounds.Contains(pt))
    End Function

    Private Sub OnPreviewMouseClick(sender As Object, e As MouseEventArgs) Handles PreviewPanelControl.MouseClick
        SelectThumbnail(HitTest(e.Location))
    End Sub

    Private Sub OnPreviewDoubleClick(sender As Object, e As MouseEventArgs) Handles PreviewPanelControl.MouseDoubleClick
        SelectThumbnail(HitTest(e.Location))
        If m_oSelection IsNot Nothing Then OnOkClick(sender, e)
    End Sub

    Private Sub OnResize(sender As Object, e As EventArgs) Handles PreviewPanelControl.Resize
        If m_tmrResize Is Nothing Then Exit Sub
        m_tmrResize.Stop()
        m_tmrResize.Start()
    End Sub

    Private Sub OnResizeTimer(sender As Object, e As EventArgs) Handles m_tmrResize.Tick
        m_tmrResize.Stop()
        If CurrentSearch IsNot Nothing Then ArrangeThumbnails(CurrentSearch, True)
    End Sub

#End Region

#Region "Choice"

    ''' <summary>
    ''' Fetches the chosen image of the service into a file of the program's temporary folder and
    ''' makes it the picker's choice; False when no image is chosen.
    ''' </summary>
    Friend Function TakeSelection() As Boolean
        If m_oSelection Is Nothing Then Return False
        Dim sUrl As String = m_oSelection.FileExtension
        Dim sExtension As String = IO.Path.GetExtension(New Uri(sUrl).AbsolutePath)
        If sExtension = String.Empty Then sExtension = ".jpg"
        Dim sFile As String = AppUtilities.GetTempFilePath(m_oSelection.Source.ToString() & "_" & m_oSelection.ServiceImageId & sExtension)
        Using oClient As New WebClient With {.Proxy = AppUtilities.DefaultProxy}
            oClient.DownloadFile(sUrl, sFile)
        End Using
        m_sFileName = sFile
        m_eLibraryId = 0
        m_eImageSource = ElementContent.SourceKind.File
        Return True
    End Function

    Private Sub OnOkClick(sender As Object, e As EventArgs) Handles lblOk.Click
        Try
            Cursor = Cursors.WaitCursor
            If Not TakeSelection() Then Exit Sub
            DialogResult = DialogResult.OK
        Catch ex As Exception When TypeOf ex Is WebException OrElse TypeOf ex Is IO.IOException OrElse TypeOf ex Is UriFormatException
            AppUtilities.LogError(ex, "Failed to fetch the image.", "", False)
            AppUtilities.ShowMessage(Me, ex.Message, AppUtilities.MessageSeverity.Critical)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub OnCancelClick(sender As Object, e As EventArgs) Handles lblEsc.Click, picTitleClose.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub OnFileButtonClick(sender As Object, e As EventArgs) Handles FileButton.Click
        Dim lstFiles As List(Of String) = AppUtilities.SelectImageFiles(Me, String.Empty, False)
        If lstFiles.Count = 0 Then Exit Sub
        m_sFileName = lstFiles(0)
        m_eLibraryId = 0
        m_eImageSource = ElementContent.SourceKind.File
        DialogResult = DialogResult.OK
    End Sub

    Private Sub OnSourceButtonClick(sender As Object, e As EventArgs) Handles UnsplashButton.Click, PixabayButton.Click, PexelsButton.Click, GiphyButton.Click
        For Each oButton As ToolStripButton In New ToolStripButton() {UnsplashButton, PixabayButton, PexelsButton, GiphyButton}
            oButton.Checked = oButton Is sender
        Next
        If sender Is PixabayButton Then
            m_eSearch = ImageThumbnail.ThumbnailSource.Pixabay
        ElseIf sender Is PexelsButton Then
            m_eSearch = ImageThumbnail.ThumbnailSource.Pexels
        ElseIf sender Is GiphyButton Then
            m_eSearch = ImageThumbnail.ThumbnailSource.Giphy
        Else
            m_eSearch = ImageThumbnail.ThumbnailSource.Unsplash
        End If
        m_oSelection = Nothing
        If CurrentSearch IsNot Nothing Then ArrangeThumbnails(CurrentSearch, True) Else PreviewPanelControl.Invalidate()
        If MainImageSearchBox.Text.Trim() <> String.Empty AndAlso CurrentSearch Is Nothing Then StartSearch(MainImageSearchBox.Text)
    End Sub

#End Region

#Region "Previews of a search"

    Partial Friend Class ImageThumbnail
        ''' <summary>
        ''' The preview image of the service; Nothing until it is loaded.
        ''' </summary>
        Public Property Preview As Bitmap
            Get
                Return Me.m_imgPreview
            End Get
            Set(value As Bitmap)
                Me.m_imgPreview = value
            End Set
        End Property
    End Class

    Partial Friend Class SearchSession
        ''' <summary>
        ''' Loads the previews of the results that have none, one after another, and raises
        ''' NeedsRefresh as each arrives.
        ''' </summary>
        Public Sub LoadPreviews()
            If Me.m_lstPreviewUrls Is Nothing Then
                Me.m_lstPreviewUrls = New List(Of String)
                Me.m_lstAvatarUrls = New List(Of String)
                Me.m_webPreview = New WebClient With {.Proxy = AppUtilities.DefaultProxy}
                Me.m_webAvatar = New WebClient With {.Proxy = AppUtilities.DefaultProxy}
                Me.m_tmrPreviewSearch = New Timer With {.Interval = 20}
                Me.m_tmrAvatarSearch = New Timer With {.Interval = 20}
            End If
            For Each oThumb As ImageThumbnail In Me._Results
                If oThumb.Preview Is Nothing AndAlso Not String.IsNullOrEmpty(oThumb.PreviewImageUrl) AndAlso Not Me.m_lstPreviewUrls.Contains(oThumb.PreviewImageUrl) Then Me.m_lstPreviewUrls.Add(oThumb.PreviewImageUrl)
            Next
            If Me.m_lstPreviewUrls.Count > 0 Then Me.m_tmrPreviewSearch.Start()
        End Sub

        Private Sub OnPreviewTimer(sender As Object, e As EventArgs) Handles m_tmrPreviewSearch.Tick
            If Me.m_webPreview.IsBusy Then Exit Sub
            If Me.m_lstPreviewUrls.Count = 0 Then
                Me.m_tmrPreviewSearch.Stop()
                Exit Sub
            End If
            Dim sUrl As String = Me.m_lstPreviewUrls(0)
            Me.m_lstPreviewUrls.RemoveAt(0)
            Me.m_webPreview.DownloadDataAsync(New Uri(sUrl), sUrl)
        End Sub

        Private Sub OnPreviewLoaded(sender As Object, e As DownloadDataCompletedEventArgs) Handles m_webPreview.DownloadDataCompleted
            If e.Cancelled OrElse e.Error IsNot Nothing Then Exit Sub
            Using oImage As Image = DpiScaler.ImageFromBytes(e.Result)
                If oImage Is Nothing Then Exit Sub
                For Each oThumb As ImageThumbnail In Me._Results.Where(Function(t) t.PreviewImageUrl = CStr(e.UserState))
                    oThumb.Preview = New Bitmap(oImage)
                Next
            End Using
            RaiseEvent NeedsRefresh(Me, EventArgs.Empty)
        End Sub
    End Class

#End Region

End Class
