#Region "Content information"

Friend Class ButtonElement

    ''' <summary>
    ''' BlockStyle is a class, so two ButtonElement objects given the same instance share every style
    ''' edit.
    ''' </summary>
    Public Style As BlockStyle

    Public TextTitle As String
    Public TextSubtitle As String
    Public IconName As String
    Public SizeMode As ContentSizeMode
    Public FixedWidth As Integer
    Public Link As String
    Public Title As String
    Public Embed As Boolean
    Public TargetBlank As Boolean

    'Property to keep track of changes
    Private _HasChanged As Boolean
    Public Alignment As NewsletterEditor.Alignment

    'Styles that are locked to avoid updates
    Private _StyleLock As Boolean

    Private m_sGuid As String

    Private m_sId As String

    Private Const SHW_BLUR As Single = 24

    ''' <summary>The HTML of the button as the page showed it; Nothing for a new button.</summary>
    Private m_sPageHtml As String

    ''' <summary>A new button, filled in by the caller.</summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The button oElement as the page shows it: its link (address, title, target, text), its
    ''' alignment and its style lock.
    ''' </summary>
    Public Sub New(ByVal oElement As HtmlElement)
        If oElement Is Nothing Then Return
        m_sId = oElement.Id
        m_sPageHtml = oElement.OuterHtml
        m_sGuid = String.Empty & oElement.GetAttribute(NewsletterEditor.ATTR_GUID)
        _StyleLock = (oElement.GetAttribute(NewsletterEditor.ATTR_STYLELOCK) = "1")
        Dim sAlign As String = NewsletterEditor.CssValue(oElement.Style, "text-align")
        If sAlign = String.Empty Then sAlign = String.Empty & oElement.GetAttribute("align")
        Alignment = If(sAlign.Equals("center", StringComparison.OrdinalIgnoreCase), NewsletterEditor.Alignment.Center,
                       If(sAlign.Equals("right", StringComparison.OrdinalIgnoreCase), NewsletterEditor.Alignment.Right, NewsletterEditor.Alignment.Left))
        Dim oAnchor As HtmlElement = If(oElement.TagName.Equals("A", StringComparison.OrdinalIgnoreCase), oElement, oElement.GetElementsByTagName("a").Cast(Of HtmlElement).FirstOrDefault)
        If oAnchor IsNot Nothing Then
            Link = String.Empty & oAnchor.GetAttribute("href")
            Title = String.Empty & oAnchor.GetAttribute("title")
            TargetBlank = (oAnchor.GetAttribute("target") = "_blank")
            TextTitle = If(oAnchor.InnerText, String.Empty).Trim
        End If
        If Link Is Nothing Then Link = String.Empty
    End Sub

    Public ReadOnly Property ElementId() As String
        Get
            Return If(m_sId, String.Empty)
        End Get
    End Property

    Public ReadOnly Property Id() As String
        Get
            Return ElementId
        End Get
    End Property

    ''' <summary>The button's style is locked against the style templates (Toggled is the same lock).</summary>
    Public ReadOnly Property IsToggled() As Boolean
        Get
            Return _StyleLock
        End Get
    End Property

    Public Property Toggled() As Boolean
        Get
            Return _StyleLock
        End Get
        Set(ByVal value As Boolean)
            _StyleLock = value
            _HasChanged = True
        End Set
    End Property

    ''' <summary>The button shows an image (it is drawn as one, or holds an icon).</summary>
    Public ReadOnly Property HasImage() As Boolean
        Get
            Return m_sPageHtml IsNot Nothing AndAlso m_sPageHtml.IndexOf("<img", StringComparison.OrdinalIgnoreCase) >= 0
        End Get
    End Property

    ''' <summary>
    ''' The button's HTML with its settings written in: a button from the page keeps its markup
    ''' and gets its link, text, alignment and lock anew; a new button is a link styled by Style.
    ''' Result, HtmlCode and Html give the same.
    ''' </summary>
    Public ReadOnly Property ButtonHtml() As String
        Get
            Dim oDoc As New HtmlAgilityPack.HtmlDocument
            If String.IsNullOrEmpty(m_sPageHtml) Then
                Dim sCss As String = "display:inline-block;text-decoration:none;"
                If Style IsNot Nothing Then sCss &= NewsletterEditor.ButtonCss(Style, NewsletterEditor.TemplatePart.Borders Or NewsletterEditor.TemplatePart.Margins Or NewsletterEditor.TemplatePart.Background Or NewsletterEditor.TemplatePart.Font)
                If SizeMode = ContentSizeMode.Fixed AndAlso FixedWidth > 0 Then sCss &= "width:" & FixedWidth & "px;"
                oDoc.LoadHtml("<a></a>")
                Dim oNew As HtmlAgilityPack.HtmlNode = oDoc.DocumentNode.FirstChild
                If Not String.IsNullOrEmpty(m_sId) Then oNew.SetAttributeValue("id", m_sId)
                oNew.SetAttributeValue(NewsletterEditor.ATTR_KIND, NewsletterEditor.KIND_BUTTON)
                oNew.SetAttributeValue("style", sCss)
                oNew.InnerHtml = Net.WebUtility.HtmlEncode(If(TextTitle, String.Empty))
            Else
                oDoc.LoadHtml(m_sPageHtml)
            End If
            Dim oRoot As HtmlAgilityPack.HtmlNode = oDoc.DocumentNode.FirstChild
            oRoot.SetAttributeValue(NewsletterEditor.ATTR_STYLELOCK, If(_StyleLock, "1", "0"))
            oRoot.SetAttributeValue("style", ElementContent.ReplaceCss(oRoot.GetAttributeValue("style", String.Empty), {"text-align"}, "text-align:" & If(Alignment = NewsletterEditor.Alignment.Center, "center", If(Alignment = NewsletterEditor.Alignment.Right, "right", "left")) & ";"))
            Dim oAnchor As HtmlAgilityPack.HtmlNode = If(oRoot.Name = "a", oRoot, oRoot.SelectSingleNode(".//a"))
            If oAnchor IsNot Nothing Then
                If String.IsNullOrEmpty(Link) Then oAnchor.Attributes.Remove("href") Else oAnchor.SetAttributeValue("href", Link)
                If String.IsNullOrEmpty(Title) Then oAnchor.Attributes.Remove("title") Else oAnchor.SetAttributeValue("title", Title)
                If TargetBlank Then oAnchor.SetAttributeValue("target", "_blank") Else oAnchor.Attributes.Remove("target")
                If Not oAnchor.ChildNodes.Any(Function(n) n.NodeType = HtmlAgilityPack.HtmlNodeType.Element) Then oAnchor.InnerHtml = Net.WebUtility.HtmlEncode(If(TextTitle, String.Empty))
            End If
            Return oDoc.DocumentNode.OuterHtml
        End Get
    End Property

    Public ReadOnly Property Result() As String
        Get
            Return ButtonHtml
        End Get
    End Property

    Public ReadOnly Property HtmlCode() As String
        Get
            Return ButtonHtml
        End Get
    End Property

    Public ReadOnly Property Html() As String
        Get
            Return ButtonHtml
        End Get
    End Property

    Public Property HasChanged() As Boolean
        Get
            Return _HasChanged
        End Get
        Set(ByVal value As Boolean)
            _HasChanged = value
        End Set
    End Property

    Public Property StyleLocked() As Boolean
        Get
            Return _StyleLock
        End Get
        Set(ByVal value As Boolean)
            _StyleLock = value
        End Set
    End Property

    Public Property Guid() As String
        Get
            Return m_sGuid
        End Get
        Set(ByVal value As String)
            m_sGuid = value
        End Set
    End Property

#Region " Style sets "

    ''' <summary>
    ''' Auto is the zero value, so a new ButtonElement starts in Auto.
    ''' </summary>
    Public Enum ContentSizeMode : Auto = 0 : Fixed = 1 : End Enum

#End Region

End Class

#End Region
