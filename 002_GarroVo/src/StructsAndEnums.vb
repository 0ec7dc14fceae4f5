Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports Microsoft.Office.Interop
Imports System.Reflection
Imports System.Runtime.InteropServices

Friend Class FontSettings

    Public Size As Integer
    Public Family As String
    Public Forecolor As Color
    Public Backcolor As Color
    Public Effect As FontStyle
    Public LineHeight As LineHeightStep
    Private m_sUnsupportedCss As String

    ''' <summary>
    ''' Values count steps around Normal = 0 rather than percentages. Less25Percent is -2, not -25
    ''' or -20.
    ''' </summary>
    Public Enum LineHeightStep
        Less25Percent = -2
        Less10Percent = -1
        Normal = 0
        Add10Percent = 1
        Add20Percent = 2
        Add30Percent = 3
        Add40Percent = 4
        Add50Percent = 5
    End Enum

End Class

Friend Class ElementContent

    Private m_sFileGuid As String
    Private m_sBase64 As String
    Private m_sImgFile As String
    Private _ID As String
    Private _CompositGuid As String
    Private m_tSize As Size
    Private _Style As BorderSettings2
    Private m_sImageExt As String
    Private _HasChanged As Boolean
    Private _Alignment As NewsletterEditor.Alignment
    Private _Alt As String
    Private _Link As String
    Private _Title As String
    Private _TargetBlank As Boolean
    Private _StyleLock As Boolean
    Private m_iRoundness As Integer
    Private m_eBorderType As RenderMode
    ''' <summary>
    ''' These four fields set the video icon drawn over the image: source, icon style, size and
    ''' colour.
    ''' </summary>
    Public VideoImageSource As VideoSourceKind
    Public VideoImageIconType As VideoIconType
    Public VideoImageIconSize As IconSizeKind
    Public VideoImageIconColor As Color
    Public Embed As Boolean
    Public SourceType As SourceKind
    Public SourceLibraryId As Integer
    Public SourceLibraryCategory As String
    Public SourceZoom As Single
    Public SourceCropMode As CropMode
    Public SourceSelectionRect As Rectangle
    Public SourceScrollLocation As Point
    Public SourceLibraryFileSize As Size
    Public Locked As Boolean
    Public PercentWidth As Single
    Public UserEdited As Boolean
    Private m_bSocialVersion1 As Boolean
    Private m_sSourceFile As String
    Private m_tLastEmbeddedResourceData As ImageData

    ''' <summary>
    ''' Html is 0, so a new item defaults to Html.
    ''' </summary>
    Public Enum RenderMode
        Html
        Render
    End Enum

    Public Enum SourceKind
        None
        File
        Library
        Composit
    End Enum

    'Used to resize the image
    Public Enum CropMode
        Crop
        Zoom
    End Enum

    Public Enum VideoSourceKind
        None
        Video
        Sample
        File
        Library
    End Enum

    Public Enum VideoIconType
        None
        YouTube
        Vimeo
        EmptyCircle
        SolidRound
        AlphaSquare
    End Enum

    Public Enum IconSizeKind
        Small
        Medium
        Large
    End Enum

    ''' <summary>
    ''' With sequential layout and ANSI marshalling, each Boolean here becomes a 4-byte BOOL when
    ''' passed to native code.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
    Private Structure ImageData
        ''' <summary> The image is an animated gif </summary>
        Public IsAnimatedGif As Boolean
        ''' <summary> The image size in pixel </summary>
        Public ImageSize As Size
        ''' <summary> Try to load the larger original </summary>
        Public GetOriginalSize As Boolean
    End Structure

End Class

Friend Class BorderSettings2

    Private _BorderStyle As BorderSettings.BorderLineStyle
    Private _BorderColor As Color
    Private _BorderSize As Integer
    Private _BackColor As Color
    Private _Width As String
    Public Margins As Padding
    Private m_sFixedStyles As String

End Class

Friend Class LinkData

    Private _Style As LinkStyle
    Private _Title As String
    Private _Link As String
    Private _Text As String
    Private _ID As String
    Private _TargetBlank As Boolean

    ''' <summary>
    ''' An empty link, filled in by the caller.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' A mail link carries its subject and body in the query of its address; either is left out
    ''' when empty.
    ''' </summary>
    Public Sub New(ByVal sText As String, ByVal sLink As String, ByVal sTitle As String, ByVal sSubject As String, ByVal sBody As String, ByVal bTargetBlank As Boolean)
        _Text = sText
        _Title = sTitle
        _TargetBlank = bTargetBlank
        Dim lstQuery As New List(Of String)
        If Not String.IsNullOrEmpty(sSubject) Then lstQuery.Add("subject=" & Uri.EscapeDataString(sSubject))
        If Not String.IsNullOrEmpty(sBody) Then lstQuery.Add("body=" & Uri.EscapeDataString(sBody))
        _Link = If(lstQuery.Count = 0, sLink, sLink & "?" & String.Join("&", lstQuery))
    End Sub

    Public Property Style() As LinkStyle
        Get
            If _Style Is Nothing Then _Style = New LinkStyle
            Return _Style
        End Get
        Set(ByVal value As LinkStyle)
            _Style = value
        End Set
    End Property

    Public Property Id() As String
        Get
            Return _ID
        End Get
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
        End Set
    End Property

    ''' <summary>The address the link goes to, empty for none (LinkStructure and laj give the same).</summary>
    Public ReadOnly Property Url() As String
        Get
            Return If(_Link, String.Empty)
        End Get
    End Property

    Public ReadOnly Property LinkStructure() As String
        Get
            Return Url
        End Get
    End Property

    Public ReadOnly Property laj() As String
        Get
            Return Url
        End Get
    End Property

    ''' <summary>The link as an A element: its id, address, title, target and the colours and font of its style.</summary>
    Public ReadOnly Property Html() As String
        Get
            Dim sb As New System.Text.StringBuilder("<a")
            If Not String.IsNullOrEmpty(_ID) Then sb.AppendFormat(" id=""{0}""", Net.WebUtility.HtmlEncode(_ID))
            sb.AppendFormat(" href=""{0}""", Net.WebUtility.HtmlEncode(Url))
            If Not String.IsNullOrEmpty(_Title) Then sb.AppendFormat(" title=""{0}""", Net.WebUtility.HtmlEncode(_Title))
            If _TargetBlank Then sb.Append(" target=""_blank""")
            Dim sCss As String = String.Empty
            If _Style IsNot Nothing Then
                With _Style
                    If Not .TextColor.IsEmpty Then sCss &= "color:" & ColorTranslator.ToHtml(.TextColor) & ";"
                    If .BackColor.A > 0 Then sCss &= "background-color:" & ColorTranslator.ToHtml(.BackColor) & ";"
                    If .UnderLineStyle = LinkStyle.UnderlineMode.Underline Then sCss &= "text-decoration:underline;"
                    If .UnderLineStyle = LinkStyle.UnderlineMode.None Then sCss &= "text-decoration:none;"
                    If (.FontStyle And FontStyle.Bold) <> 0 Then sCss &= "font-weight:bold;"
                    If (.FontStyle And FontStyle.Italic) <> 0 Then sCss &= "font-style:italic;"
                End With
            End If
            If sCss <> String.Empty Then sb.AppendFormat(" style=""{0}""", sCss)
            sb.Append(">").Append(Net.WebUtility.HtmlEncode(If(_Text, String.Empty))).Append("</a>")
            Return sb.ToString
        End Get
    End Property

End Class

Friend Class BrowserBlock

    ''' <summary>
    ''' The GUID-formatted text cannot be confused with ordinary title text.
    ''' </summary>
    Private Const EMPTY_TITLE As String = "e26bd34a-32c3-4437-abc1-cea29e05d2f8"

    Private m_oImg As Image
    Private m_sId As String
    Private m_eType As BlockType
    Private m_oWebBrowser As WebBrowser
    Private m_tBackcolor As Color
    Private m_sInitUrl As String
    Private m_sInitTitle As String
    Private m_bInitBlank As Boolean
    Private m_eSocialType As ContentTransform.SocialNetwork
    Private _Url As String
    Private _Title As String
    Private _TargetBlank As Boolean
    Private _MarkForDeletion As Boolean

    ''' <summary>
    ''' None is 0, the default value of a new field.
    ''' </summary>
    Public Enum BlockType
        None
        Image
        Button
        Social
        Text
    End Enum

End Class

Friend Module FontCatalog

    ''' <summary>
    ''' Values are positions in this list. Inserting or reordering names changes the number of every
    ''' name after it, wherever that number is stored.
    ''' </summary>
    Public Enum FontFamilyName
        Arial
        TimesNewRoman
        CourierNew
        Georgia
        Verdana
        Geneve
        PalatinoLinotype
        ArialBlack
        Impact
        LucidaSansUnicode
        Tahoma
        TrebuchetMs
        LucidaConsole
        EBGaramond
        Merriweather
        Lora
        LibreBaskerville
        Roboto
        OpenSans
        NotoSans
        Lato
        Montserrat
        Lobster
        PermanentMarker
        Sofia
        GrandHotel
        Sevillana
        Titillium
    End Enum

    ''' <summary>
    ''' Ordered by how much changed: NotChanged is 0, ChangedStyle is 1 and ChangedStyleAndSize is
    ''' 2.
    ''' </summary>
    Public Enum ChangeLevel
        NotChanged
        ChangedStyle
        ChangedStyleAndSize
    End Enum

End Module

Friend Class ContentTransform

    Public Style As IconSettings
    Private _StyleLock As Boolean
    Private _TargetBlank As Boolean
    Private _Embed As Boolean
    Private _HasChanged As Boolean
    Private _Alignment As NewsletterEditor.Alignment
    Private m_colSocials As Collection
    Private m_aeDefaulSequence() As SocialNetwork
    Private m_sGuid As String
    ''' <summary>
    ''' If the arrays below feed a GDI+ Blend, they must be the same length, and the positions must
    ''' run from 0 to 1.
    ''' </summary>
    Private Const BLEND_AT24 As Single = 0.1F
    Private m_asBlendPosition() As Single
    Private m_asBlendFactors() As Single

    Private Class SocialEntry
        Private m_eSocial As SocialNetwork
        Private _URL As String
        Private _Title As String
        Private _Enabled As Boolean
        Private _CustomPicture As Image
        Private _CustomPictureFullName As String
        Private _Index As Integer
    End Class

    ''' <summary> 
    ''' ATTENTION: index starts at 1, since use as internally as array index
    ''' </summary>
    Public Enum SocialNetwork
        ''' <summary>
        ''' Unset takes 0, so real networks run from 1 (Amazon) to 38 (Telegram). An array indexed
        ''' by this value needs an upper bound of 38. Add new entries at the end so existing numbers
        ''' stay the same.
        ''' </summary>
        Unset
        Amazon
        Android
        Appstore
        Delicious
        Digg
        Dribbble
        Ebay
        Etsy
        Facebook
        Flickr
        Foursquare
        Googleplus
        Instagram
        Linkedin
        Medium
        Paypal
        Pinterest
        Play
        Quora
        Reddit
        Rss
        Sharethis
        Skype
        Soundcloud
        Stumbleupon
        Tumblr
        Twitch
        Twitter
        Vimeo
        Vine
        Windows
        Yahoo
        Yelp
        Youtube
        Email
        Web
        Whatsapp
        Telegram
    End Enum

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
    Public Structure ColorStop
        Public X As Integer
        Public Y As Integer
        ''' <summary>
        ''' Alpha is limited to 0–255 by its Byte type.
        ''' </summary>
        Public Alpha As Byte
    End Structure

End Class
