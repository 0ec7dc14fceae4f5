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
    ''' The settings as one line of text, which FontStyle reads back: size, fore and back colour
    ''' (ARGB), effect and line height as numbers, then the family, separated by ";". Two fonts
    ''' with the same settings give the same text.
    ''' </summary>
    Public ReadOnly Property FontText() As String
        Get
            Return String.Join(";", New String() {CStr(Size), CStr(Forecolor.ToArgb), CStr(Backcolor.ToArgb), CStr(CInt(Effect)), CStr(CInt(LineHeight)), Family})
        End Get
    End Property

    ''' <summary>Takes the settings from text that FontText gave; text of another form leaves them as they are.</summary>
    Public WriteOnly Property FontStyle() As String
        Set(ByVal value As String)
            Dim asPart As String() = If(value, String.Empty).Split(New Char() {";"c}, 6)
            Dim aiValue(4) As Integer
            If asPart.Length <> 6 Then Return
            For i As Integer = 0 To 4
                If Not Integer.TryParse(asPart(i), aiValue(i)) Then Return
            Next
            Size = aiValue(0)
            Forecolor = Color.FromArgb(aiValue(1))
            Backcolor = Color.FromArgb(aiValue(2))
            Effect = CType(aiValue(3), Drawing.FontStyle)
            LineHeight = CType(aiValue(4), LineHeightStep)
            Family = asPart(5)
        End Set
    End Property

    ''' <summary>A style list names its layers by their text (FontText): takes the settings from it, as FontStyle.</summary>
    Public WriteOnly Property LayerName() As String
        Set(ByVal value As String)
            FontStyle = value
        End Set
    End Property

    ''' <summary>Takes every setting of oSource (AssignFrom does the same).</summary>
    Public Sub CopyFrom(ByVal oSource As FontSettings)
        If oSource Is Nothing Then Return
        Size = oSource.Size
        Family = oSource.Family
        Forecolor = oSource.Forecolor
        Backcolor = oSource.Backcolor
        Effect = oSource.Effect
        LineHeight = oSource.LineHeight
        m_sUnsupportedCss = oSource.m_sUnsupportedCss
    End Sub

    Public Sub AssignFrom(ByVal oSource As FontSettings)
        CopyFrom(oSource)
    End Sub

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

#Region "Read from the page"

    Private m_oImage As HtmlElement
    Private m_oStyleElement As HtmlElement
    Private m_oInnerElement As HtmlElement
    Private m_sImagePath As String
    Private m_bAspectLocked As Boolean
    Private m_bBordered As Boolean
    Private m_oContainer As HtmlElement
    Private m_oContainerFormat As NewsletterEditor.CellFormat
    Private m_oLinkElement As HtmlElement

    ''' <summary>Set on an image whose width and height change together.</summary>
    Private Const ATTR_ASPECTLOCK As String = "data-aspectlock"

    ''' <summary>
    ''' The image oImage as the page shows it: oStyleElement is the element around it that is
    ''' written anew (its link), oInnerElement the one inside that, sImagePath the folder of the
    ''' document's images.
    ''' </summary>
    Public Sub New(ByVal oImage As HtmlElement, ByVal oStyleElement As HtmlElement, ByVal oInnerElement As HtmlElement, ByVal sImagePath As String)
        m_oImage = oImage
        m_oStyleElement = oStyleElement
        m_oInnerElement = oInnerElement
        m_sImagePath = sImagePath
        If oImage Is Nothing Then Return
        _ID = oImage.Id
        m_sImgFile = String.Empty & oImage.GetAttribute("src")
        _Alt = String.Empty & oImage.GetAttribute("alt")
        _Title = String.Empty & oImage.GetAttribute("title")
        m_tSize = New Size(CInt(Val(String.Empty & oImage.GetAttribute("width"))), CInt(Val(String.Empty & oImage.GetAttribute("height"))))
        Locked = (oImage.GetAttribute(NewsletterEditor.ATTR_LOCKED) = "1")
        _StyleLock = (oImage.GetAttribute(NewsletterEditor.ATTR_STYLELOCK) = "1")
        m_bAspectLocked = (oImage.GetAttribute(ATTR_ASPECTLOCK) = "1")
        _Alignment = AlignmentOf(String.Empty & oImage.GetAttribute("align"), oImage.Style)
        Dim sBorderCss As String = NewsletterEditor.CssValue(oImage.Style, "border")
        m_bBordered = Val(String.Empty & oImage.GetAttribute("border")) > 0 OrElse (sBorderCss <> String.Empty AndAlso Not sBorderCss.StartsWith("none") AndAlso Val(sBorderCss) > 0)
        Dim oAnchor As HtmlElement = If(oImage.Parent IsNot Nothing AndAlso oImage.Parent.TagName.Equals("A", StringComparison.OrdinalIgnoreCase), oImage.Parent, Nothing)
        If oAnchor IsNot Nothing Then
            _Link = String.Empty & oAnchor.GetAttribute("href")
            _TargetBlank = (oAnchor.GetAttribute("target") = "_blank")
        End If
    End Sub

    ''' <summary>The alignment an image's align attribute and CSS give it: float, else centred or right by its margins, else left.</summary>
    Friend Shared Function AlignmentOf(ByVal sAlign As String, ByVal sCss As String) As NewsletterEditor.Alignment
        Dim sFloat As String = NewsletterEditor.CssValue(sCss, "float").ToLowerInvariant
        If sFloat = "left" Then Return NewsletterEditor.Alignment.FloatLeft
        If sFloat = "right" Then Return NewsletterEditor.Alignment.FloatRight
        Dim bAutoLeft As Boolean = NewsletterEditor.CssValue(sCss, "margin-left") = "auto"
        Dim bAutoRight As Boolean = NewsletterEditor.CssValue(sCss, "margin-right") = "auto"
        If (bAutoLeft AndAlso bAutoRight) OrElse sAlign.Equals("center", StringComparison.OrdinalIgnoreCase) Then Return NewsletterEditor.Alignment.Center
        If bAutoLeft OrElse sAlign.Equals("right", StringComparison.OrdinalIgnoreCase) Then Return NewsletterEditor.Alignment.Right
        Return NewsletterEditor.Alignment.Left
    End Function

    ''' <summary>The CSS of an image aligned eAlign (read back by AlignmentOf).</summary>
    Friend Shared Function AlignmentCss(ByVal eAlign As NewsletterEditor.Alignment) As String
        Select Case eAlign
            Case NewsletterEditor.Alignment.FloatLeft : Return "float:left;"
            Case NewsletterEditor.Alignment.FloatRight : Return "float:right;"
            Case NewsletterEditor.Alignment.Center : Return "display:block;margin-left:auto;margin-right:auto;"
            Case NewsletterEditor.Alignment.Right : Return "display:block;margin-left:auto;margin-right:0;"
            Case Else : Return "display:block;margin-left:0;margin-right:auto;"
        End Select
    End Function

    ''' <summary>sCss without the declarations of the properties asNames, then sAdd.</summary>
    Friend Shared Function ReplaceCss(ByVal sCss As String, ByVal asNames As String(), ByVal sAdd As String) As String
        Dim lstKeep As New List(Of String)
        For Each sDecl As String In If(sCss, String.Empty).Split(";"c)
            Dim i As Integer = sDecl.IndexOf(":"c)
            If i > 0 AndAlso Not asNames.Contains(sDecl.Substring(0, i).Trim.ToLowerInvariant) Then lstKeep.Add(sDecl.Trim)
        Next
        Return String.Concat(lstKeep.Select(Function(s) s & ";")) & sAdd
    End Function

#End Region

#Region "Settings"

    Public ReadOnly Property ElementId() As String
        Get
            Return If(_ID, String.Empty)
        End Get
    End Property

    Public ReadOnly Property Id() As String
        Get
            Return ElementId
        End Get
    End Property

    Public ReadOnly Property CurrentID() As String
        Get
            Return ElementId
        End Get
    End Property

    ''' <summary>How the image stands in its paragraph (ParagraphAlignment reads the same).</summary>
    Public Property ImageAlignment() As NewsletterEditor.Alignment
        Get
            Return _Alignment
        End Get
        Set(ByVal value As NewsletterEditor.Alignment)
            _Alignment = value
            _HasChanged = True
        End Set
    End Property

    Public ReadOnly Property ParagraphAlignment() As NewsletterEditor.Alignment
        Get
            Return _Alignment
        End Get
    End Property

    ''' <summary>The image's style is locked against the style templates.</summary>
    Public ReadOnly Property StyleLocked() As Boolean
        Get
            Return _StyleLock
        End Get
    End Property

    Public Property AspectLocked() As Boolean
        Get
            Return m_bAspectLocked
        End Get
        Set(ByVal value As Boolean)
            m_bAspectLocked = value
            _HasChanged = True
        End Set
    End Property

    ''' <summary>The image has a border of at least one pixel.</summary>
    Public ReadOnly Property Bordered() As Boolean
        Get
            Return m_bBordered
        End Get
    End Property

    Public WriteOnly Property Title() As String
        Set(ByVal value As String)
            _Title = value
            _HasChanged = True
        End Set
    End Property

    ''' <summary>The address the image links to; empty for none.</summary>
    Public WriteOnly Property LinkStructure() As String
        Set(ByVal value As String)
            _Link = value
            _HasChanged = True
        End Set
    End Property

    ''' <summary>The image's link as it stands: its address, title and target (the link editor starts from it).</summary>
    Public Function GetLink() As LinkData
        Dim oLink As New LinkData(_Alt, _Link, _Title, Nothing, Nothing, _TargetBlank)
        oLink.Id = _ID
        Return oLink
    End Function

    ''' <summary>The link opens in a new window.</summary>
    Public WriteOnly Property CurrentModifyLink() As Boolean
        Set(ByVal value As Boolean)
            _TargetBlank = value
            _HasChanged = True
        End Set
    End Property

    ''' <summary>The cell around the image, its format and the image's link element, for keeping the image in the library.</summary>
    Public Sub AttachContainer(ByVal oContainer As HtmlElement, ByVal oFormat As NewsletterEditor.CellFormat, ByVal oLinkElement As HtmlElement)
        m_oContainer = oContainer
        m_oContainerFormat = oFormat
        m_oLinkElement = oLinkElement
    End Sub

    ''' <summary>
    ''' The file an image element shows: its src as a local path (a file:// address, a full path,
    ''' or a path relative to the template folder sTemplateFolder).
    ''' </summary>
    Public Shared Function GetImageFilePath(ByVal oImage As HtmlElement, ByVal sTemplateFolder As String) As String
        Dim sSrc As String = If(oImage Is Nothing, String.Empty, String.Empty & oImage.GetAttribute("src"))
        If sSrc.StartsWith("file:", StringComparison.OrdinalIgnoreCase) Then Return New Uri(sSrc).LocalPath
        If sSrc = String.Empty OrElse IO.Path.IsPathRooted(sSrc) OrElse String.IsNullOrEmpty(sTemplateFolder) Then Return sSrc
        Return IO.Path.Combine(sTemplateFolder, sSrc.Replace("/"c, IO.Path.DirectorySeparatorChar))
    End Function

#End Region

#Region "Written back"

    ''' <summary>
    ''' The HTML of the element around the image (else of the image) with the image's settings
    ''' written in: alignment, title, locks and its link. OuterHtml and ModifyDOMHtml give the same.
    ''' </summary>
    Public ReadOnly Property Html() As String
        Get
            Dim oSource As HtmlElement = If(m_oStyleElement, m_oImage)
            If oSource Is Nothing Then Return String.Empty
            Dim oDoc As New HtmlAgilityPack.HtmlDocument
            oDoc.LoadHtml(oSource.OuterHtml)
            Dim oImg As HtmlAgilityPack.HtmlNode = If(oDoc.DocumentNode.SelectSingleNode("//img[@id='" & ElementId & "']"), oDoc.DocumentNode.SelectSingleNode("//img"))
            If oImg Is Nothing Then Return oSource.OuterHtml
            oImg.SetAttributeValue("style", ReplaceCss(oImg.GetAttributeValue("style", String.Empty), {"float", "display", "margin-left", "margin-right"}, AlignmentCss(_Alignment)))
            oImg.Attributes.Remove("align")
            oImg.SetAttributeValue("title", If(_Title, String.Empty))
            oImg.SetAttributeValue(NewsletterEditor.ATTR_LOCKED, If(Locked, "1", "0"))
            oImg.SetAttributeValue(NewsletterEditor.ATTR_STYLELOCK, If(_StyleLock, "1", "0"))
            oImg.SetAttributeValue(ATTR_ASPECTLOCK, If(m_bAspectLocked, "1", "0"))
            Dim oAnchor As HtmlAgilityPack.HtmlNode = oImg.ParentNode
            If oAnchor IsNot Nothing AndAlso oAnchor.Name = "a" Then
                If String.IsNullOrEmpty(_Link) Then
                    oAnchor.Attributes.Remove("href")
                Else
                    oAnchor.SetAttributeValue("href", _Link)
                End If
                If _TargetBlank Then oAnchor.SetAttributeValue("target", "_blank") Else oAnchor.Attributes.Remove("target")
            ElseIf Not String.IsNullOrEmpty(_Link) Then
                Dim oNew As HtmlAgilityPack.HtmlNode = oDoc.CreateElement("a")
                oNew.SetAttributeValue("href", _Link)
                If _TargetBlank Then oNew.SetAttributeValue("target", "_blank")
                oImg.ParentNode.ReplaceChild(oNew, oImg)
                oNew.AppendChild(oImg)
            End If
            Return oDoc.DocumentNode.OuterHtml
        End Get
    End Property

    Public ReadOnly Property OuterHtml() As String
        Get
            Return Html
        End Get
    End Property

    Public ReadOnly Property ModifyDOMHtml() As String
        Get
            Return Html
        End Get
    End Property

#End Region

#Region "Image, link and video"

    ''' <summary>The file the image shows (its src); empty for an image without a picture.</summary>
    Public ReadOnly Property ImageFile() As String
        Get
            Return If(m_sImgFile, String.Empty)
        End Get
    End Property

    ''' <summary>The address the image links to; empty for none.</summary>
    Public ReadOnly Property LinkUrl() As String
        Get
            Return If(_Link, String.Empty)
        End Get
    End Property

    ''' <summary>The video the image stands for (its data-video attribute); empty for none.</summary>
    Public ReadOnly Property VideoKeyframes() As String
        Get
            Return If(m_oImage Is Nothing, String.Empty, String.Empty & m_oImage.GetAttribute("data-video"))
        End Get
    End Property

    ''' <summary>Where the image stands: ImageLeftAlign puts it at the left (True) or the right side.</summary>
    Public ReadOnly Property Layout() As ImageLayout
        Get
            Return New ImageLayout(Me)
        End Get
    End Property

    ''' <summary>The HTML of the image with its settings written in (as Html), as it is dropped elsewhere.</summary>
    Public ReadOnly Property ImageOutput() As String
        Get
            Return Html
        End Get
    End Property

    Public Class ImageLayout
        Private ReadOnly m_oOwner As ElementContent

        Friend Sub New(ByVal oOwner As ElementContent)
            m_oOwner = oOwner
        End Sub

        Public Property ImageLeftAlign() As Boolean
            Get
                Return m_oOwner.ImageAlignment <> NewsletterEditor.Alignment.Right AndAlso m_oOwner.ImageAlignment <> NewsletterEditor.Alignment.FloatRight
            End Get
            Set(ByVal value As Boolean)
                m_oOwner.ImageAlignment = If(value, NewsletterEditor.Alignment.Left, NewsletterEditor.Alignment.Right)
            End Set
        End Property
    End Class

#End Region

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

    Public Property BorderStyle() As BorderSettings.BorderLineStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As BorderSettings.BorderLineStyle)
            _BorderStyle = value
        End Set
    End Property

    Public Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
        End Set
    End Property

    Public Property BorderSize() As Integer
        Get
            Return _BorderSize
        End Get
        Set(ByVal value As Integer)
            _BorderSize = value
        End Set
    End Property

    Public Property BackColor() As Color
        Get
            Return _BackColor
        End Get
        Set(ByVal value As Color)
            _BackColor = value
        End Set
    End Property

    ''' <summary>Takes every setting of oSource (the image style dialog works on a copy).</summary>
    Public Sub CopyFrom(ByVal oSource As BorderSettings2)
        If oSource Is Nothing Then Return
        _BorderStyle = oSource._BorderStyle
        _BorderColor = oSource._BorderColor
        _BorderSize = oSource._BorderSize
        _BackColor = oSource._BackColor
        _Width = oSource._Width
        Margins = oSource.Margins
        m_sFixedStyles = oSource.m_sFixedStyles
    End Sub


    ''' <summary>The image style (borders, margins, background) as text, as the style tables keep it.</summary>
    Public ReadOnly Property ImageText() As String
        Get
            Return ToCss(NewsletterEditor.TemplatePart.Borders Or NewsletterEditor.TemplatePart.Margins Or NewsletterEditor.TemplatePart.Background)
        End Get
    End Property

    ''' <summary>Takes the image style from text that ImageText gave.</summary>
    Public WriteOnly Property ImageStyle() As String
        Set(ByVal value As String)
            ReadCss(If(value, String.Empty), NewsletterEditor.TemplatePart.Borders Or NewsletterEditor.TemplatePart.Margins Or NewsletterEditor.TemplatePart.Background)
        End Set
    End Property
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

    ''' <summary>The address the link goes to, empty for none (LinkStructure and Href give the same).</summary>
    Public ReadOnly Property Url() As String
        Get
            Return If(_Link, String.Empty)
        End Get
    End Property

    ''' <summary>The text the link stands on.</summary>
    Public ReadOnly Property Text() As String
        Get
            Return If(_Text, String.Empty)
        End Get
    End Property

    ''' <summary>The link opens in a new window.</summary>
    Public ReadOnly Property TargetBlank() As Boolean
        Get
            Return _TargetBlank
        End Get
    End Property

    Public ReadOnly Property LinkStructure() As String
        Get
            Return Url
        End Get
    End Property

    Public ReadOnly Property Href() As String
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

    ''' <summary>
    ''' A link of the newsletter: sId names it (its block and its place there), eType what carries
    ''' it, sUrl its address and sTitle its text.
    ''' </summary>
    Public Sub New(ByVal sId As String, ByVal eType As BlockType, ByVal sUrl As String, ByVal sTitle As String)
        m_sId = sId
        m_eType = eType
        m_sInitUrl = sUrl
        _Url = sUrl
        m_sInitTitle = sTitle
        _Title = sTitle
    End Sub

    Public ReadOnly Property Id As String
        Get
            Return m_sId
        End Get
    End Property

    Public ReadOnly Property Kind As BlockType
        Get
            Return m_eType
        End Get
    End Property

    Public ReadOnly Property Title As String
        Get
            Return _Title
        End Get
    End Property

    ''' <summary>The address; IsChanged once it differs from the one the link was made with.</summary>
    Public Property Url As String
        Get
            Return _Url
        End Get
        Set(ByVal value As String)
            _Url = value
        End Set
    End Property

    Public ReadOnly Property IsChanged As Boolean
        Get
            Return _Url <> m_sInitUrl
        End Get
    End Property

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

#Region "Read from the page"

    ''' <summary>The HTML of the bar as the page (or the library) gave it; Nothing for a new bar.</summary>
    Private m_sPageHtml As String
    Private m_bVertical As Boolean
    Private m_bRecolouring As Boolean = True

    ''' <summary>A new bar of social icons, in the default icon style.</summary>
    Public Sub New()
        Style = New IconSettings
    End Sub

    ''' <summary>The social bar oElement as the page shows it: alignment, direction, lock and the look of its icons.</summary>
    Public Sub New(ByVal oElement As HtmlElement)
        Me.New()
        If oElement Is Nothing Then Return
        ReadHtml(oElement.OuterHtml)
    End Sub

    ''' <summary>
    ''' A social bar from the library's HTML sHtml; bRecolouring: its icons may take the icon
    ''' style (else they keep their own look).
    ''' </summary>
    Public Sub New(ByVal sHtml As String, ByVal bRecolouring As Boolean)
        Me.New()
        m_bRecolouring = bRecolouring
        ReadHtml(sHtml)
    End Sub

    Private Sub ReadHtml(ByVal sHtml As String)
        m_sPageHtml = sHtml
        Dim oDoc As New HtmlAgilityPack.HtmlDocument
        oDoc.LoadHtml(If(sHtml, String.Empty))
        Dim oRoot As HtmlAgilityPack.HtmlNode = oDoc.DocumentNode.FirstChild
        If oRoot Is Nothing Then Return
        m_sGuid = oRoot.GetAttributeValue(NewsletterEditor.ATTR_GUID, String.Empty)
        _StyleLock = (oRoot.GetAttributeValue(NewsletterEditor.ATTR_STYLELOCK, String.Empty) = "1")
        Dim sAlign As String = NewsletterEditor.CssValue(oRoot.GetAttributeValue("style", String.Empty), "text-align")
        If sAlign = String.Empty Then sAlign = oRoot.GetAttributeValue("align", String.Empty)
        _Alignment = If(sAlign.Equals("center", StringComparison.OrdinalIgnoreCase), NewsletterEditor.Alignment.Center,
                        If(sAlign.Equals("right", StringComparison.OrdinalIgnoreCase), NewsletterEditor.Alignment.Right, NewsletterEditor.Alignment.Left))
        Dim oImg As HtmlAgilityPack.HtmlNode = oRoot.SelectSingleNode(".//img")
        If oImg Is Nothing Then Return
        Dim sCss As String = oImg.GetAttributeValue("style", String.Empty)
        m_bVertical = (NewsletterEditor.CssValue(sCss, "display") = "block")
        Style.Size = NewsletterEditor.IconSizeOf(CInt(Val(oImg.GetAttributeValue("width", "0"))))
        Style.Roundness = CInt(Val(NewsletterEditor.CssValue(sCss, "border-radius")))
        Style.ColorScheme = If(NewsletterEditor.CssValue(sCss, "filter").Contains("grayscale"), IconSettings.IconColorScheme.Monochrome, IconSettings.IconColorScheme.Color)
        Dim asMargin As String() = NewsletterEditor.CssValue(sCss, "margin").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        If asMargin.Length = 4 Then Style.Spacing = CInt(Val(If(m_bVertical, asMargin(2), asMargin(1))))
    End Sub

#End Region

#Region "Settings"

    ''' <summary>How the bar stands in its cell (Group_HorizAlign reads the same; HorizontalAlignment sets it).</summary>
    Public ReadOnly Property Alignment() As NewsletterEditor.Alignment
        Get
            Return _Alignment
        End Get
    End Property

    Public ReadOnly Property Group_HorizAlign() As NewsletterEditor.Alignment
        Get
            Return _Alignment
        End Get
    End Property

    Public WriteOnly Property HorizontalAlignment() As NewsletterEditor.Alignment
        Set(ByVal value As NewsletterEditor.Alignment)
            _Alignment = value
            _HasChanged = True
        End Set
    End Property

    ''' <summary>The icons stand one under the other (else side by side).</summary>
    Public Property Group_bVertical() As Boolean
        Get
            Return m_bVertical
        End Get
        Set(ByVal value As Boolean)
            m_bVertical = value
            _HasChanged = True
        End Set
    End Property

    ''' <summary>The bar's style is locked against the style templates.</summary>
    Public ReadOnly Property IsToggled() As Boolean
        Get
            Return _StyleLock
        End Get
    End Property

#End Region

#Region "Written back"

    ''' <summary>
    ''' The bar's HTML with its settings written in: its alignment and lock, and each icon sized,
    ''' rounded, spaced and coloured as Style says, side by side or one under the other.
    ''' OuterHtml, HtmlCode and SocialOutput give the same; ListXhtml gives what is inside the bar.
    ''' </summary>
    Public ReadOnly Property Result() As String
        Get
            Return Render().OuterHtml
        End Get
    End Property

    Public ReadOnly Property OuterHtml() As String
        Get
            Return Result
        End Get
    End Property

    Public ReadOnly Property HtmlCode() As String
        Get
            Return Result
        End Get
    End Property

    Public ReadOnly Property SocialOutput() As String
        Get
            Return Result
        End Get
    End Property

    Public ReadOnly Property ListXhtml() As String
        Get
            Return Render().InnerHtml
        End Get
    End Property

    Private Function Render() As HtmlAgilityPack.HtmlNode
        Dim oDoc As New HtmlAgilityPack.HtmlDocument
        oDoc.LoadHtml(If(String.IsNullOrEmpty(m_sPageHtml), "<div></div>", m_sPageHtml))
        Dim oRoot As HtmlAgilityPack.HtmlNode = oDoc.DocumentNode.FirstChild
        oRoot.SetAttributeValue(NewsletterEditor.ATTR_KIND, NewsletterEditor.KIND_SOCIAL)
        oRoot.SetAttributeValue(NewsletterEditor.ATTR_STYLELOCK, If(_StyleLock, "1", "0"))
        oRoot.Attributes.Remove("align")
        oRoot.SetAttributeValue("style", ElementContent.ReplaceCss(oRoot.GetAttributeValue("style", String.Empty), {"text-align"}, "text-align:" & If(_Alignment = NewsletterEditor.Alignment.Center, "center", If(_Alignment = NewsletterEditor.Alignment.Right, "right", "left")) & ";"))
        Dim iPixels As Integer = NewsletterEditor.IconPixels(Style.Size)
        For Each oImg As HtmlAgilityPack.HtmlNode In If(oRoot.SelectNodes(".//img"), Enumerable.Empty(Of HtmlAgilityPack.HtmlNode)())
            Dim sCss As String = If(m_bVertical, String.Format("display:block;margin:0 0 {0}px 0;", Style.Spacing), String.Format("margin:0 {0}px 0 0;", Style.Spacing))
            If m_bRecolouring Then
                oImg.SetAttributeValue("width", CStr(iPixels))
                oImg.SetAttributeValue("height", CStr(iPixels))
                sCss = String.Format("border-radius:{0}%;", Style.Roundness) & sCss
                If Style.ColorScheme = IconSettings.IconColorScheme.Monochrome Then sCss &= "filter:grayscale(100%);"
            End If
            Dim asReplaced As String() = If(m_bRecolouring, {"display", "margin", "border-radius", "filter"}, {"display", "margin"})
            oImg.SetAttributeValue("style", ElementContent.ReplaceCss(oImg.GetAttributeValue("style", String.Empty), asReplaced, sCss))
        Next
        Return oRoot
    End Function

#End Region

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
