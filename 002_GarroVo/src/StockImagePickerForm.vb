' Holds the state and data shapes for a form that browses stock images from several online
' services (Unsplash, Pixabay, Pexels, Giphy) and from a local gallery source. The nested Json
' classes mirror the services' search responses so Newtonsoft can deserialize them. ImageThumbnail
' carries one result: metadata fixed at construction, layout rectangles and hover, selection and
' fade state set from outside, and the preview images it disposes. SearchSession groups the
' thumbnails of one query against one source, with paging counters, per-column packing state,
' scroll position, cached logos and the URL queues, timers and WebClients used for avatar and
' preview downloads. The form keeps its sessions in m_lstSearchResults.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Net
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json

Partial Class StockImagePickerForm

#Region "Declarations"
    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_cltCurr As CultureInfo
    Private m_eRegState As AppUtilities.MelroliaRegistrationStateEnum
    Private m_bLoaded As Boolean
    Private m_bShown As Boolean
    Private m_bGripDrag As Boolean
    Private m_tInitGripPoint As Point
    Private m_iSizeGrip As Integer
    ''' <summary>
    ''' Declared WithEvents, so methods of this class with a Handles clause on m_tmrResize.Tick run
    ''' each time the timer fires.
    ''' </summary>
    Private WithEvents m_tmrResize As Timer
    Private m_iThumbMargin As Integer
    ''' <summary>
    ''' Fixed at four, matching the four slots that SearchSession allocates for ThumbBottoms (ReDim
    ''' with upper bound 3 gives indices 0 to 3) and the "1/4 column width" noted on ImageThumbnail.
    ''' </summary>
    Private Const THUMB_COUNT_X As Integer = 4
    Private m_aiThumbLefts As Integer()
    Private m_iThumbWidth As Integer
    Private m_iThumbImageWidth As Integer
    Private m_iLoadMoreHgt As Integer
    Private m_szLayout As Size
    ''' <summary>
    ''' DoWork handlers of a BackgroundWorker run on a thread-pool thread and must not touch
    ''' controls; ProgressChanged and RunWorkerCompleted are raised on the thread that started the
    ''' worker when that thread is the UI thread.
    ''' </summary>
    Private WithEvents m_bgwSearch As BackgroundWorker
    Private m_eSearch As ImageThumbnail.ThumbnailSource
    Private m_iInfoHeightStd As Integer
    Private m_iInfoHeightSmall As Integer
    ''' <summary>
    ''' A plain Object fits as a SyncLock target, but it must be assigned before the first SyncLock
    ''' on it, because SyncLock on Nothing throws.
    ''' </summary>
    Private m_objSync As Object
    Private m_bSafeToDraw As Boolean
    Private m_eImageSource As ElementContent.SourceKind
    ''' <summary>
    ''' Despite its prefix this is an Integer, returned unchanged by LibraryId.
    ''' </summary>
    Private m_eLibraryId As Integer
    Private m_sFileName As String
    Private m_oMouseOver As ImageThumbnail
    Private WithEvents m_tmrPaint As Timer
    Private Const FADEOUTSTART As Single = 0.7F
    Private m_oSelection As ImageThumbnail
    Private m_oBackBrush As SolidBrush
    Private m_oBackBrushEmpty As SolidBrush
    Private m_oStrFmt As StringFormat
    Private m_oBold As Font
    Private m_oBoldUnderLine As Font
    Private m_oItalic As Font
    Private m_oTextDark As SolidBrush
    Private m_oTextLight As SolidBrush
    Private m_eLinkUnderline As AppUtilities.LinkStyles.LinkHoverState
    Private m_oSelBrush As SolidBrush
    Private m_oChessBrush As TextureBrush
    Private m_oSelCol As Color
    ''' <summary>
    ''' Same value as the Win32 WHEEL_DELTA: one wheel notch reports MouseEventArgs.Delta of 120, so
    ''' dividing Delta by this gives whole notches, e.g. -240 becomes -2.
    ''' </summary>
    Private Const WHEEL_DELTA As Integer = 120
    ''' <summary>
    ''' Each SearchSession is IDisposable and owns WebClients and timers, so an entry taken out of
    ''' this list needs Dispose to release them.
    ''' </summary>
    Private m_lstSearchResults As List(Of SearchSession)

    ''' <summary>
    ''' Win32 LockWindowUpdate stops drawing in the given window until it is called again with
    ''' IntPtr.Zero; only one window in the system can be locked at a time, so a second lock fails
    ''' while the first is held.
    ''' </summary>
    Private Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hWndLock As IntPtr) As Integer

    ''' <summary>
    ''' Plain wrapper over m_bSafeToDraw; setting it has no side effect such as invalidating the
    ''' form.
    ''' </summary>
    Private Property SafeToDraw As Boolean
        Get
            Return m_bSafeToDraw
        End Get
        Set(value As Boolean)
            m_bSafeToDraw = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only to callers; only code inside this class sets m_eImageSource, m_eLibraryId and
    ''' m_sFileName behind these three properties.
    ''' </summary>
    Public ReadOnly Property CurrentImageSource As ElementContent.SourceKind
        Get
            Return m_eImageSource
        End Get
    End Property

    Public ReadOnly Property LibraryId As Integer
        Get
            Return m_eLibraryId
        End Get
    End Property

    Public ReadOnly Property SearchFileName As String
        Get
            Return m_sFileName
        End Get
    End Property
#End Region

#Region "Types"
#Region "Json class definitions"
#Region "Unsplash"
    ''' <summary>
    ''' Field names match the JSON keys; Newtonsoft matches names case-insensitively when no exact
    ''' match exists, so Results and Last_name still bind to "results" and "last_name".
    ''' </summary>
    Private Class UnsplashLinks
        Public html As String
    End Class

    Private Class UnsplashProfileImages
        Public small As String
        Public medium As String
        Public large As String
    End Class

    Private Class UnsplashUser
        Public id As String
        Public name As String
        ''' <summary>
        ''' Binds the JSON key "first_name" to the field fist_name, whose name differs from the key.
        ''' </summary>
        <JsonProperty("first_name")>
        Public fist_name As String
        Public Last_name As String
        Public portfolio_url As String
        Public profile_image As UnsplashProfileImages
        Public links As UnsplashLinks
    End Class

    Private Class UnsplashPhotoUrls
        Public raw As String
        Public full As String
        Public regular As String
        Public small As String
        Public thumb As String
    End Class

    Private Class UnsplashPhoto
        ''' <summary>
        ''' color is the hex string parsed by DominantColor; width and height feed LayoutSize.
        ''' </summary>
        Public id, color As String
        Public urls As UnsplashPhotoUrls
        Public width, height As Integer
        Public user As UnsplashUser

        Private Const REGULAR_SIZE As Integer = 2048 'Use the biggest preview size we can get on Unsplash

        ''' <summary>
        ''' Strips every '#' and prepends one, so "#60544D" and "60544D" both reach FromHtml as
        ''' "#60544D". If color is Nothing, the Replace call throws NullReferenceException.
        ''' </summary>
        Public ReadOnly Property DominantColor As Color
            Get
                'Shortforms are not supported by .Net - so we just remove the # for parsing and add it again afterwards
                Return ColorTranslator.FromHtml("#"c & Me.color.Replace("#", ""))
            End Get
        End Property

        ''' <summary>
        ''' Scales the photo so its longer side becomes REGULAR_SIZE and keeps the aspect ratio. For
        ''' example, 4096x3072 gives a factor of 0.5 and 2048x1536; portrait 1024x4096 gives
        ''' 512x2048; small images are enlarged, so 1024x512 gives a factor of 2 and 2048x1024. It
        ''' relies on positive width and height, because a zero divisor makes the factor infinite.
        ''' </summary>
        Public ReadOnly Property LayoutSize As Size
            Get
                ' We determine the larger of the two dimensions ...
                Dim clsReturn As New Size(width, height)
                ' REGULAR_SIZE / Width is Double division in VB, narrowed to Single here, so 2048
                ' / 3000 keeps its fraction rather than truncating to 0.
                Dim sngFactor As Single
                ' Equal sides fall to the Else branch, which gives the same result for a square:
                ' 3000x3000 becomes 2048x2048.
                If clsReturn.Width > clsReturn.Height Then
                    'Landscape; width needs to be set to maximum width
                    sngFactor = REGULAR_SIZE / clsReturn.Width
                    ' ... then, downscale the width to the maximum width ...
                    clsReturn.Width = CInt(Math.Floor(clsReturn.Width * sngFactor))
                    ' ... and downscale the height with the same factor
                    clsReturn.Height = CInt(Math.Floor(clsReturn.Height * sngFactor))
                Else
                    'Portrait or square; height needs to be set to maximum height
                    sngFactor = REGULAR_SIZE / clsReturn.Height
                    ' ... then, downscale both dimensions with the same factor
                    clsReturn.Width = CInt(Math.Floor(clsReturn.Width * sngFactor))
                    ' Math.Floor rounds down before CInt, so the scaled side never exceeds the
                    ' exact product; CInt alone would use banker's rounding.
                    clsReturn.Height = CInt(Math.Floor(clsReturn.Height * sngFactor))
                End If

                Return clsReturn
            End Get
        End Property
    End Class

    ''' <summary>
    ''' total and total_pages are kept as the service reports them; Results holds one page of
    ''' photos.
    ''' </summary>
    Private Class UnsplashSearchResponse

        Public total As Integer
        Public total_pages As Integer
        Public Results As List(Of UnsplashPhoto)

    End Class
#End Region

#Region "Pixabay"
    ''' <summary>
    ''' Newtonsoft ignores JSON members that have no matching field, so the hit needs only the
    ''' fields it declares.
    ''' </summary>
    Private Class PixabayHit
        Public id As Integer
        Public largeImageURL As String
        Public imageWidth As Integer
        Public imageHeight As Integer
        Public pageURL As String
        Public webformatURL As String
        Public fullHDURL As String
        Public userImageURL As String
        Public user As String

        ''' <summary>
        ''' Returns user unchanged; the name only gives a uniform accessor next to the other
        ''' services' author fields.
        ''' </summary>
        Public ReadOnly Property DisplayUser() As String
            Get
                Return Me.user
            End Get
        End Property

        ''' <summary>
        ''' Packs the reported pixel dimensions into a Size without scaling, unlike Unsplash's
        ''' LayoutSize.
        ''' </summary>
        Public ReadOnly Property ImageSize() As Size
            Get
                Return New Size(Me.imageWidth, Me.imageHeight)
            End Get
        End Property
    End Class

    Private Class PixabaySearchResponse
        Public total As Integer
        Public totalHits As Integer
        Public Hits As List(Of PixabayHit)
    End Class
#End Region

#Region "Pexels"
    ''' <summary>
    ''' Each member is a URL string for one size variant of the same photo, as the Pexels API
    ''' returns under "src".
    ''' </summary>
    Private Class PexelsPhotoSources
        Public original As String
        Public large2x As String
        Public large As String
        Public medium As String
        Public small As String
        Public portrait As String
        Public landscape As String
        Public tiny As String
    End Class

    ''' <summary>
    ''' avg_color arrives as a hex string like Unsplash's color, but no Color conversion is declared
    ''' for it here.
    ''' </summary>
    Private Class PexelsPhoto
        Public id As Integer
        Public width As Integer
        Public height As Integer
        Public url As String
        Public photographer As String
        Public photographer_url As String
        Public photographer_id As Integer
        Public avg_color As String
        Public src As PexelsPhotoSources
        Public liked As Boolean
        Public alt As String

        ''' <summary>
        ''' Same unscaled packing as PixabayHit.ImageSize.
        ''' </summary>
        Public ReadOnly Property PhotoSize() As Size
            Get
                Return New Size(Me.width, Me.height)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' next_page is the API's link string to the following page, and may be absent on the last
    ''' page; page and per_page echo the request.
    ''' </summary>
    Private Class PexelsSearchResponse

        Public total_results As Integer
        Public page As Integer
        Public per_page As Integer
        Public photos As List(Of PexelsPhoto)
        Public next_page As String

    End Class
#End Region

#Region "Giphy"
    ''' <summary>
    ''' GiphyImageSet binds only three of the renditions Giphy returns; any rendition without a
    ''' matching field is skipped during deserialization.
    ''' </summary>
    Public Class GiphyAnimatedImage
        Public height As Integer
        Public width As Integer
        Public url As String
        Public frames As Integer
    End Class

    Public Class GiphyStillImage
        Public height As Integer
        Public width As Integer
        Public url As String
    End Class

    Public Class GiphyPreviewStill
        Public height As Integer
        Public width As Integer
        Public url As String
    End Class

    Public Class GiphyDownsizedImage
        Public url As String
    End Class

    ''' <summary>
    ''' original carries the frame count used for animated previews, original_still a static frame
    ''' with its size, and downsized just a URL.
    ''' </summary>
    Public Class GiphyImageSet
        Public original As GiphyAnimatedImage
        Public original_still As GiphyPreviewStill
        Public downsized As GiphyDownsizedImage
    End Class

    Public Class GiphyUser
        Public avatar_url As String
        Public profile_url As String
        Public display_name As String
    End Class

    Public Class GiphyGif
        Public type As String
        Public id As String
        Public url As String
        Public source_post_url As String
        Public is_sticker As Boolean
        Public images As GiphyImageSet
        Public user As GiphyUser
    End Class

    Public Class GiphyPagination
        Public total_count As Integer
    End Class

    ''' <summary>
    ''' data is a list here; GiphySingleResponse uses the same envelope with data holding a single
    ''' object.
    ''' </summary>
    Private Class GiphySearchResponse
        Public data As List(Of GiphyGif)
        Public pagination As GiphyPagination
    End Class

    Private Class GiphySingleResponse
        Public data As GiphyGif
    End Class
#End Region
#End Region
#End Region

#Region "Class Design"
    ''' <summary>
    ''' One result tile, built once with its metadata; layout code stores its screen rectangles, the
    ''' form updates hover, selection and fade state, and Dispose releases the preview and animated
    ''' preview.
    ''' </summary>
    Friend Class ImageThumbnail : Implements IDisposable
        ''' <summary>
        ''' Gallery is 0, so a ThumbnailSource left at its default reads as Gallery.
        ''' </summary>
        Enum ThumbnailSource
            Gallery = 0
            Unsplash = 1
            Pixabay = 2
            Pexels = 3
            Giphy = 4
        End Enum
        ''' <summary>
        ''' None is 0, the value _MouseOver holds until the hover state is first set.
        ''' </summary>
        Enum HoverTarget
            None = 0
            OuterRect = 1
            Link = 2
        End Enum
        Private _Source As ThumbnailSource
        Private _Size As Size
        Private _Name As String
        Private _Ext As String
        Private _AuthorImage As Image
        Private _LibraryID As Integer
        Private _MouseOver As HoverTarget
        Private _Selected As Boolean
        Private _FadeOutAlpha As Single
        Private _AuthorUrl As String
        Private _AuthorImageUrl As String
        Private _ServiceImageID As String
        Private _PreviewImageUrl As String
        Private _AnimatedPreviewUrl As String
        Private _FrameCount As Integer
        Private _ScreenOuterRect As Rectangle
        Private _ScreenColorRect As Rectangle
        Private _ScreenIconRect As Rectangle
        Private _ScreenSelectionRect As Rectangle
        Private _ScreenAuthorStringRect As Rectangle
        Private _ScreenAuthorFullRect As Rectangle

        ''' <summary>
        ''' Shared by every thumbnail and read-only from outside, so only code inside ImageThumbnail
        ''' can change them; they start at 0.
        ''' </summary>
        Private Shared _BorderSize As Integer
        Private Shared _InfoHeight As Integer
        Private Shared _IconSize As Integer
        Private Shared IconOffsetX As Integer
        Private Shared IconOffsetY As Integer


        'Size of the image within the result gallery thumbnail, equals or smaller than the current 1/4 column width
        Private m_iImgHgt As Integer

        Private m_colColor As Color
        Private m_bTextWhite As Boolean
        Private m_rcOuter As Rectangle
        Private m_rcImageRect As Rectangle
        Private m_rcColorRect As Rectangle
        Private m_rcIconRect As Rectangle

        Private m_rcAuthorRect As Rectangle
        Private m_rcDescriptionRect As Rectangle
        Private m_rcSelectionRect As Rectangle
        Private m_imgPreview As Bitmap
        ''' <summary>
        ''' Only copies arguments: images, rectangles, hover, selection and fade state keep their
        ''' defaults (Nothing, empty, None, False, 0) until set through properties. The sUrl
        ''' argument is what FileExtension returns, and sAvatarImageId is what ServiceImageId
        ''' returns.
        ''' </summary>
        Public Sub New(ByVal eSource As ThumbnailSource, ByVal szImage As Size, ByVal sName As String, ByVal sUrl As String, ByVal iLibraryId As Integer, ByVal sAuthor As String, ByVal sAuthorUrl As String, ByVal sAuhtorImgeUrl As String, ByVal sAvatarImageId As String, ByVal sPreviewImageUrl As String, ByVal sAnimatedPreviewUrl As String, ByVal iFrameCount As Integer)
            Me._Source = eSource
            Me._Size = szImage
            Me._Name = sName
            Me._Ext = sUrl
            Me._LibraryID = iLibraryId
            Me._AuthorUrl = sAuthorUrl
            Me._AuthorImageUrl = sAuhtorImgeUrl
            Me._ServiceImageID = sAvatarImageId
            Me._AnimatedPreviewUrl = sAnimatedPreviewUrl
            Me._PreviewImageUrl = sPreviewImageUrl
            Me._FrameCount = iFrameCount
        End Sub


#Region "Properties"
        Public ReadOnly Property Source As ThumbnailSource
            Get
                Return Me._Source
            End Get
        End Property

        Public ReadOnly Property ThumbnailSize As Size
            Get
                Return Me._Size
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return Me._Name
            End Get
        End Property

        Public ReadOnly Property FileExtension As String
            Get
                Return Me._Ext
            End Get
        End Property

        ''' <summary>
        ''' Dispose does not release this image, so whoever assigns it stays responsible for it.
        ''' </summary>
        Public Property AuthorImage As Image
            Get
                Return Me._AuthorImage
            End Get
            Set(value As Image)
                Me._AuthorImage = value
            End Set
        End Property

        Public ReadOnly Property LibraryId As Integer
            Get
                Return Me._LibraryID
            End Get
        End Property

        Public Property MouseOverState As HoverTarget
            Get
                Return Me._MouseOver
            End Get
            Set(value As HoverTarget)
                Me._MouseOver = value
            End Set
        End Property

        Public Property IsSelected As Boolean
            Get
                Return Me._Selected
            End Get
            Set(value As Boolean)
                Me._Selected = value
            End Set
        End Property

        Public Property FadeOutAlpha As Single
            Get
                Return Me._FadeOutAlpha
            End Get
            Set(value As Single)
                Me._FadeOutAlpha = value
            End Set
        End Property

        Public ReadOnly Property AuthorUrl As String
            Get
                Return Me._AuthorUrl
            End Get
        End Property

        Public ReadOnly Property AuthorImageUrl As String
            Get
                Return Me._AuthorImageUrl
            End Get
        End Property

        Public ReadOnly Property ServiceImageId As String
            Get
                Return Me._ServiceImageID
            End Get
        End Property

        Public ReadOnly Property PreviewImageUrl As String
            Get
                Return Me._PreviewImageUrl
            End Get
        End Property

        Public ReadOnly Property AnimatedPreviewUrl As String
            Get
                Return Me._AnimatedPreviewUrl
            End Get
        End Property

        Public ReadOnly Property FrameCount As Integer
            Get
                Return Me._FrameCount
            End Get
        End Property

        ''' <summary>
        ''' The Screen* rectangles are written from outside; the *Bounds properties other than
        ''' OuterBounds are read-only and backed by private m_rc fields.
        ''' </summary>
        Public Property ScreenOuterRect As Rectangle
            Get
                Return Me._ScreenOuterRect
            End Get
            Set(value As Rectangle)
                Me._ScreenOuterRect = value
            End Set
        End Property

        Public Property ScreenColorRect As Rectangle
            Get
                Return Me._ScreenColorRect
            End Get
            Set(value As Rectangle)
                Me._ScreenColorRect = value
            End Set
        End Property

        Public Property ScreenIconRect As Rectangle
            Get
                Return Me._ScreenIconRect
            End Get
            Set(value As Rectangle)
                Me._ScreenIconRect = value
            End Set
        End Property

        Public Property ScreenSelectionRect As Rectangle
            Get
                Return Me._ScreenSelectionRect
            End Get
            Set(value As Rectangle)
                Me._ScreenSelectionRect = value
            End Set
        End Property

        Public Property ScreenAuthorStringRect As Rectangle
            Get
                Return Me._ScreenAuthorStringRect
            End Get
            Set(value As Rectangle)
                Me._ScreenAuthorStringRect = value
            End Set
        End Property

        Public Property ScreenAuthorFullRect As Rectangle
            Get
                Return Me._ScreenAuthorFullRect
            End Get
            Set(value As Rectangle)
                Me._ScreenAuthorFullRect = value
            End Set
        End Property

        ''' <summary>
        ''' These shared values are the same for all thumbnails, so a change affects every tile at
        ''' once.
        ''' </summary>
        Public Shared ReadOnly Property BorderSize As Integer
            Get
                Return ImageThumbnail._BorderSize
            End Get
        End Property

        Public Shared ReadOnly Property InfoHeight As Integer
            Get
                Return ImageThumbnail._InfoHeight
            End Get
        End Property

        Public Shared ReadOnly Property IconSize As Integer
            Get
                Return ImageThumbnail._IconSize
            End Get
        End Property

        Public ReadOnly Property ThumbnailColor As Color
            Get
                Return Me.m_colColor
            End Get
        End Property

        Public ReadOnly Property IsTextWhite As Boolean
            Get
                Return Me.m_bTextWhite
            End Get
        End Property

        Public Property OuterBounds As Rectangle
            Get
                Return Me.m_rcOuter
            End Get
            Set(value As Rectangle)
                Me.m_rcOuter = value
            End Set
        End Property

        Public ReadOnly Property ImageBounds As Rectangle
            Get
                Return Me.m_rcImageRect
            End Get
        End Property

        Public ReadOnly Property ColorBounds As Rectangle
            Get
                Return Me.m_rcColorRect
            End Get
        End Property

        Public ReadOnly Property IconBounds As Rectangle
            Get
                Return Me.m_rcIconRect
            End Get
        End Property

        Public ReadOnly Property AuthorBounds As Rectangle
            Get
                Return Me.m_rcAuthorRect
            End Get
        End Property

        Public ReadOnly Property DescriptionBounds As Rectangle
            Get
                Return Me.m_rcDescriptionRect
            End Get
        End Property

        Public ReadOnly Property SelectionBounds As Rectangle
            Get
                Return Me.m_rcSelectionRect
            End Get
        End Property

        Public Property Column As Integer
#End Region

        Private m_imgAniPreview As Image

        ''' <summary>
        ''' The setter replaces the reference without disposing the previous image; a replaced image
        ''' must be disposed by the caller, because Dispose only reaches the current one.
        ''' </summary>
        Public Property AnimatedPreview As Image
            Get
                Return Me.m_imgAniPreview
            End Get
            Set(value As Image)
                Me.m_imgAniPreview = value
            End Set
        End Property

        ''' <summary>
        ''' Guards Dispose(Boolean) so a second call skips releasing images that are already
        ''' disposed.
        ''' </summary>
        Dim disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Releases m_imgPreview and AnimatedPreview once; both references stay set afterwards,
            ' so only disposedValue prevents double disposal. Each call forces a full blocking
            ' GC.Collect, so disposing a list of thumbnails runs one collection per item.
            If Not Me.disposedValue Then
                If disposing Then
                    ' This is where we dispose our managed resources
                    If Me.m_imgPreview IsNot Nothing Then Me.m_imgPreview.Dispose()
                    If Me.AnimatedPreview IsNot Nothing Then Me.AnimatedPreview.Dispose()
                    GC.Collect()
                End If
                Me.disposedValue = True
            End If
        End Sub

#Region " IDisposable Support "
        ' Do not change or add Overridable to these methods.
        ' Put cleanup code in Dispose(ByVal disposing As Boolean).
        Public Sub Dispose() Implements IDisposable.Dispose
            ' SuppressFinalize has no effect on outcome here since the class declares no
            ' finalizer, but it keeps the standard pattern.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class
#End Region

#Region "Search Session"

    ''' <summary>
    ''' One query against one source: Results2 holds every thumbnail loaded so far, ScreenItems the
    ''' ones being shown, and the paging, column-packing and scroll fields let a session be
    ''' revisited in the state it was left in.
    ''' </summary>
    Friend Class SearchSession : Implements IDisposable
        Private _Source As ImageThumbnail.ThumbnailSource
        Private _Results As List(Of ImageThumbnail)
        Private _Screen As List(Of ImageThumbnail)
        Private _Query As String
        Private _LastTerm As String
        Private _IsRandom As Boolean
        Private _TotPages As Integer
        Private _CurrentPage As Integer
        Private _MoreRect As Rectangle
        Private _TotImages As Integer
        Private _PageSize As Integer
        Private _VirtualHeight As Integer
        Private _ThumbBottoms As Integer()
        Private _ThumbLastFilledColumn As Integer
        Private _ScrollPosition As Integer

        ''' <summary>
        ''' Starts on page 1 of 1 with no images, all four column bottoms at 0 and no filled column.
        ''' _PageSize is never assigned here, so PageSize reads 0. The URL lists, WebClients and
        ''' timers are also not created by this constructor. An empty sLoadImage leaves LocalPath as
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal eSource As ImageThumbnail.ThumbnailSource, ByVal sInitialQuery As String, ByVal bIsRandomQuery As Boolean, ByVal sSearchTextName As String, Optional ByVal sLoadImage As String = vbNullString)
            Me._Source = eSource
            Me._Results = New List(Of ImageThumbnail)
            Me._Screen = New List(Of ImageThumbnail)
            Me.Query = sInitialQuery
            Me.LastTerm = sInitialQuery
            Me.IsRandom = bIsRandomQuery
            Me.TotalPages = 1
            Me.CurrentPage = 1
            Me.TotalImages = 0
            Me.VirtualHeight = 0
            ' Four Integer slots, one per thumbnail column, all 0 so the first thumbnails start at
            ' the top of each column.
            ReDim Me._ThumbBottoms(3)
            ' -1 stands for no column filled yet; 0 would claim the first column already holds a
            ' thumbnail.
            Me.ThumbLastFilledColumn = -1
            Me.ScrollPosition = 0
            ' With sSearchTextName "Pexels" this yields "Search Pexels".
            Me.SearchText = "Search " & sSearchTextName
            ' Must follow the IsRandom and SearchText assignments it reads: a random session shows
            ' "Explore", any other shows SearchText. ReadOnly fields may only be set in a
            ' constructor, so this text is fixed for the life of the session.
            Me.SearchOrRandomText = (If(Me.IsRandom, "Explore", Me.SearchText))
            Me.ProfileImages = New Dictionary(Of String, Image)

            Me._LocalPath = sLoadImage
        End Sub

#Region "Properties"
        Public ReadOnly Property Source As ImageThumbnail.ThumbnailSource
            Get
                Return Me._Source
            End Get
        End Property

        ''' <summary>
        ''' Returns the session's own list, not a copy, so callers adding or removing thumbnails
        ''' change the session directly.
        ''' </summary>
        Public ReadOnly Property Results2 As List(Of ImageThumbnail)
            Get
                Return Me._Results
            End Get
        End Property

        Public ReadOnly Property ScreenItems As List(Of ImageThumbnail)
            Get
                Return Me._Screen
            End Get
        End Property

        Public Property Query As String
            Get
                Return Me._Query
            End Get
            Set(value As String)
                Me._Query = value
            End Set
        End Property

        Public Property LastTerm As String
            Get
                Return Me._LastTerm
            End Get
            Set(value As String)
                Me._LastTerm = value
            End Set
        End Property

        Public Property IsRandom As Boolean
            Get
                Return Me._IsRandom
            End Get
            Set(value As Boolean)
                Me._IsRandom = value
            End Set
        End Property

        Public Property TotalPages As Integer
            Get
                Return Me._TotPages
            End Get
            Set(value As Integer)
                Me._TotPages = value
            End Set
        End Property

        Public Property CurrentPage As Integer
            Get
                Return Me._CurrentPage
            End Get
            Set(value As Integer)
                Me._CurrentPage = value
            End Set
        End Property

        Public Property MoreRect As Rectangle
            Get
                Return Me._MoreRect
            End Get
            Set(value As Rectangle)
                Me._MoreRect = value
            End Set
        End Property

        Public Property TotalImages As Integer
            Get
                Return Me._TotImages
            End Get
            Set(value As Integer)
                Me._TotImages = value
            End Set
        End Property

        Public ReadOnly Property PageSize As Integer
            Get
                Return Me._PageSize
            End Get
        End Property

        Public Property VirtualHeight As Integer
            Get
                Return Me._VirtualHeight
            End Get
            Set(value As Integer)
                Me._VirtualHeight = value
            End Set
        End Property

        ''' <summary>
        ''' Hands out the array itself, so callers update column bottoms in place and the session
        ''' sees the new values.
        ''' </summary>
        Public ReadOnly Property ThumbBottoms As Integer()
            Get
                Return Me._ThumbBottoms
            End Get
        End Property

        Public Property ThumbLastFilledColumn As Integer
            Get
                Return Me._ThumbLastFilledColumn
            End Get
            Set(value As Integer)
                Me._ThumbLastFilledColumn = value
            End Set
        End Property

        Public Property ScrollPosition As Integer
            Get
                Return Me._ScrollPosition
            End Get
            Set(value As Integer)
                Me._ScrollPosition = value
            End Set
        End Property

        Public ReadOnly ProfileImages As Dictionary(Of String, Image)

        Private _DefaultIcon As Image

        ''' <summary>
        ''' Loads the logo on first use and caches it. Gallery has no Case, so for that source the
        ''' field stays Nothing, the Select runs on every call and the property returns Nothing.
        ''' </summary>
        Public ReadOnly Property DefaultIcon As Image
            Get
                If Me._DefaultIcon Is Nothing Then
                    Select Case Me.Source
                        Case ImageThumbnail.ThumbnailSource.Unsplash
                            Me._DefaultIcon = My.Resources.UnsplashLogoSmall
                        Case ImageThumbnail.ThumbnailSource.Pixabay
                            Me._DefaultIcon = My.Resources.PixabayLogoSmall
                        Case ImageThumbnail.ThumbnailSource.Pexels
                            Me._DefaultIcon = My.Resources.PexelsLogoSmall
                        Case ImageThumbnail.ThumbnailSource.Giphy
                            Me._DefaultIcon = My.Resources.GiphyLogoSmall
                    End Select
                End If
                Return Me._DefaultIcon
            End Get
        End Property

        Private _AdvertiseIcon As Image

        ''' <summary>
        ''' Returns the large Unsplash logo whatever the session's Source is.
        ''' </summary>
        Public ReadOnly Property AdvertiseIcon As Image
            Get
                If Me._AdvertiseIcon Is Nothing Then
                    Me._AdvertiseIcon = My.Resources.UnsplashLogoLarge
                End If
                Return Me._AdvertiseIcon
            End Get
        End Property

        Private _PreviewPlaceHolder As Image

        ''' <summary>
        ''' Each read of a My.Resources image property creates a new Image, so caching here keeps
        ''' one instance per session.
        ''' </summary>
        Public ReadOnly Property PreviewPlaceHolder As Image
            Get
                If Me._PreviewPlaceHolder Is Nothing Then
                    Me._PreviewPlaceHolder = My.Resources.PreviewPlaceHolder
                End If
                Return Me._PreviewPlaceHolder
            End Get
        End Property

        Public Property PreviewImage As Image

        Private _LocalPath As String


        ''' <summary>
        ''' Holds the optional sLoadImage from the constructor; it has no setter, so it cannot
        ''' change later.
        ''' </summary>
        Public ReadOnly Property LocalPath As String
            Get
                Return Me._LocalPath
            End Get
        End Property

        Public ReadOnly SearchText As String
        Public ReadOnly SearchOrRandomText As String

        Public Delegate Sub NeedsRefreshHandler(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so the session can signal a repaint
        ''' whether or not the form has subscribed.
        ''' </summary>
        Public Event NeedsRefresh As NeedsRefreshHandler
#End Region

        ''' <summary>
        ''' The two URL lists pair with their timers and WebClients: one set for author avatars, one
        ''' for preview images. WithEvents lets Handles clauses react to the timers' Tick and the
        ''' clients' download events.
        ''' </summary>
        Private m_lstAvatarUrls As List(Of String)
        Private WithEvents m_tmrAvatarSearch As Timer
        Private WithEvents m_webAvatar As WebClient
        Private WithEvents m_webPreview As WebClient
        Private WithEvents m_tmrPreviewSearch As Timer
        Private m_lstPreviewUrls As List(Of String)
        Private m_bWebBrowserInit As Boolean

#Region "IDisposable Support"
        Private disposedValue As Boolean 'To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Expects both URL lists, both WebClients and both timers to exist, because each is
            ' used without a Nothing check. Clears the queues before disposing the clients and
            ' timers, then forces a full collection.
            If Not Me.disposedValue Then
                If disposing Then
                    Me.m_lstAvatarUrls.Clear()
                    Me.m_lstPreviewUrls.Clear()
                    Me.m_webAvatar.Dispose()
                    Me.m_webPreview.Dispose()
                    Me.m_tmrPreviewSearch.Dispose()
                    Me.m_tmrAvatarSearch.Dispose()
                    GC.Collect()
                End If
                Me.disposedValue = True
            End If
        End Sub

        ' Do not change or add Overridable to these methods.
        ' Put cleanup code in Dispose(ByVal disposing As Boolean).
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Calls the overridable core with disposing True so the managed members are released,
            ' then skips finalization for this object.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

#End Region

End Class
