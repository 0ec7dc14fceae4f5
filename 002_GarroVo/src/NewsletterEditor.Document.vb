Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization

'Goal: the newsletter document: its state, its page properties, its file and its output

Partial Friend Class NewsletterEditor

#Region " Document state "

    ''' <summary>
    ''' Id of the table in the page that holds the blocks; its width is the body width.
    ''' </summary>
    Friend Const NEWSLETTER_ID As String = "mle_newsletter"

    ''' <summary>
    ''' Editor markup: elements that carry EDITOR_ELEMENT_ATTRIBUTE exist only in the editor, and the
    ''' attributes that start with EDITOR_ATTRIBUTE_PREFIX, contenteditable and the classes that
    ''' start with EDITOR_CLASS_PREFIX hold the editor's state; none of them is saved or exported.
    ''' The other data- attributes describe the blocks to the editor: they are saved, not exported.
    ''' </summary>
    Friend Const EDITOR_ELEMENT_ATTRIBUTE As String = "data-mle-editor"
    Friend Const EDITOR_ATTRIBUTE_PREFIX As String = "data-mle-"
    Friend Const EDITOR_CLASS_PREFIX As String = "mle-"

    ''' <summary>
    ''' The href that a "view online" link carries in the page until the export gives it its address.
    ''' </summary>
    Friend Const VIEWONLINE_HREF As String = "#viewonline"

    Private Const DEFAULT_BODY_WIDTH As Integer = 600
    Private Const FILE_FORMAT As String = "GarroVo.Newsletter"
    Private Const FILE_FORMAT_VERSION As Integer = 1

    Private m_bModified As Boolean
    Private m_iModelVersion As Integer
    Private m_bRtl As Boolean
    Private m_sTemplateId As String = String.Empty
    Private m_sStyleId As String = String.Empty

    ''' <summary>
    ''' The document shows its blocks in oWebBrowser; the three colours mark the selected block, cell
    ''' and contents.
    ''' </summary>
    Public Sub New(ByVal oWebBrowser As WebBrowser, ByVal eSelectionBlockColor As ThemeColor, ByVal eSelectionCellColor As ThemeColor, ByVal eSelectionContentsColor As ThemeColor, ByVal bShowRuler As Boolean)
        m_oWebBrowser = oWebBrowser
        m_eSelectionBlockColor = eSelectionBlockColor
        m_eSelectionCellColor = eSelectionCellColor
        m_eSelectionContentsColor = eSelectionContentsColor
        m_clrSelectionBlockColorDark = ControlPaint.Dark(SelectionToColor(eSelectionBlockColor))
        m_clrSelectionCellColorDark = ControlPaint.Dark(SelectionToColor(eSelectionCellColor))
        m_clrSelectionContentsColorDark = ControlPaint.Dark(SelectionToColor(eSelectionContentsColor))
        m_bShowRuler = bShowRuler

        m_oBlocks = New BlockCollection(oWebBrowser)
        Composits = New ElementRegistry()
        m_lstListCleanUp = New List(Of String)

        m_sTitle = String.Empty
        m_sPreHeader = String.Empty
        m_oPageColor = Color.White
        m_iBodyWidth = DEFAULT_BODY_WIDTH
        m_iZoom = 100
        _FileGuid = Guid.NewGuid().ToString()
        _FileInfo = String.Empty
        _CurrentStyleName = String.Empty

        DefaultFontHeader = New FontSettings With {.Family = "Arial", .Size = 11, .Forecolor = Color.DimGray}
        DefaultFontTitle = New FontSettings With {.Family = "Arial", .Size = 24, .Forecolor = Color.Black, .Effect = FontStyle.Bold}
        DefaultFontBody = New FontSettings With {.Family = "Arial", .Size = 14, .Forecolor = Color.Black}
        DefaultFontFooter = New FontSettings With {.Family = "Arial", .Size = 11, .Forecolor = Color.DimGray}
        DefaultLinkHeader = New LinkStyle With {.TextColor = Color.DimGray, .UnderLineStyle = LinkStyle.UnderlineMode.Underline}
        DefaultLinkTitle = New LinkStyle With {.TextColor = Color.Black, .UnderLineStyle = LinkStyle.UnderlineMode.None}
        DefaultLinkBody = New LinkStyle With {.TextColor = Color.RoyalBlue, .UnderLineStyle = LinkStyle.UnderlineMode.Underline}
        DefaultLinkFooter = New LinkStyle With {.TextColor = Color.DimGray, .UnderLineStyle = LinkStyle.UnderlineMode.Underline}
        DefaultStyleBlock = New CellFormat
        DefaultStyleCell = New CellFormat
        DefaultStyleImage = New BorderSettings2
        DefaultStyleButton = New BlockStyle
        DefaultStyleSocial = New IconSettings

        EditorName = GetType(NewsletterEditor).Assembly.GetName().Name
        EditorVersion = GetType(NewsletterEditor).Assembly.GetName().Version.ToString()
    End Sub

    ''' <summary>
    ''' A ThemeColor holds the red, green and blue bytes of an opaque colour.
    ''' </summary>
    Private Shared Function SelectionToColor(ByVal eColor As ThemeColor) As Color
        Return Color.FromArgb(255, Color.FromArgb(CInt(eColor)))
    End Function

    ''' <summary>
    ''' The default selection colours of blocks, cells and contents, kept in the settings under the
    ''' CANVAS_SIZE_* keys.
    ''' </summary>
    Public Shared Function GetDefaultCanvasWidth() As ThemeColor
        Return ThemeColor.CuriousBlue
    End Function

    Public Shared Function GetDefaultCanvasHeight() As ThemeColor
        Return ThemeColor.Jaffa
    End Function

    Public Shared Function GetDefaultCanvasVariance() As ThemeColor
        Return ThemeColor.Mantis
    End Function

    ''' <summary>
    ''' The editor page as the model makes it: the body with the page's colour and direction, and
    ''' the newsletter table holding the blocks.
    ''' </summary>
    Public ReadOnly Property sDefaultBrowserHtml() As String
        Get
            Dim sb As New StringBuilder()
            sb.Append("<!DOCTYPE html><html><head><meta http-equiv=""X-UA-Compatible"" content=""IE=edge"">")
            sb.Append("<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8""><title>")
            sb.Append(Net.WebUtility.HtmlEncode(m_sTitle)).Append("</title></head>")
            sb.Append("<body style=""").Append(GetBodyStyle(12)).Append(""" dir=""").Append(If(m_bRtl, "rtl", "ltr")).Append(""">")
            sb.Append("<table id=""").Append(NEWSLETTER_ID).Append(""" align=""center"" width=""").Append(m_iBodyWidth)
            sb.Append(""" cellpadding=""0"" cellspacing=""0"" border=""0""><tr><td>")
            For Each oBlock As HtmlBlock In m_oBlocks
                sb.Append(oBlock.OuterHtml)
            Next
            sb.Append("</td></tr></table></body></html>")
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Counts the changes to the document's model; a block made under another count is out of date.
    ''' </summary>
    Public ReadOnly Property ModelVersion() As Integer
        Get
            Return m_iModelVersion
        End Get
    End Property

    ''' <summary>
    ''' The template id under which the document is kept in the cloud library; empty until it is
    ''' first saved there.
    ''' </summary>
    Public Property TemplateId() As String
        Get
            Return m_sTemplateId
        End Get
        Set(ByVal value As String)
            m_sTemplateId = If(value, String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' The document's own guid: it names the folder of its images and the stand-alone copy of its
    ''' auto save. Save As under a new name gives it a new one.
    ''' </summary>
    Public Property DocumentGuid() As String
        Get
            Return _FileGuid
        End Get
        Set(ByVal value As String)
            _FileGuid = value
        End Set
    End Property

    ''' <summary>
    ''' Whether a save puts the images that the page shows from local files into the file.
    ''' </summary>
    Public Property SaveImagesInFile() As Boolean
        Get
            Return _SerializeImageSource
        End Get
        Set(ByVal value As Boolean)
            _SerializeImageSource = value
        End Set
    End Property

    ''' <summary>
    ''' The folder that holds the document's images.
    ''' </summary>
    Public ReadOnly Property ImagePath() As String
        Get
            Return Path.Combine(Path.GetTempPath(), GetType(NewsletterEditor).Assembly.GetName().Name, _FileGuid)
        End Get
    End Property

    Public ReadOnly Property IsModified() As Boolean
        Get
            If m_bModified Then Return True
            For Each oBlock As HtmlBlock In m_oBlocks
                If oBlock.HasChanged Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The document as it stands counts as saved.
    ''' </summary>
    Public Sub ResetChanges()
        m_bModified = False
        For Each oBlock As HtmlBlock In m_oBlocks
            oBlock.HasChanged = False
        Next
    End Sub

    Public Sub NotifyDocumentChanged()
        m_bModified = True
        m_iModelVersion += 1
    End Sub

    ''' <summary>
    ''' A document made from a template or an add-in's default becomes a new document of its own.
    ''' </summary>
    Public Sub ResetDocumentIdentity()
        _FileGuid = Guid.NewGuid().ToString()
        m_sTemplateId = String.Empty
    End Sub

#End Region

#Region " Blocks "

    ''' <summary>
    ''' Reads each block's html back from the page, where the page has an engine.
    ''' </summary>
    Public Sub SyncFromEditor()
        Dim oPage As HtmlDocument = PageDocument()
        If oPage Is Nothing Then Return
        For Each oBlock As HtmlBlock In m_oBlocks
            Dim oElement As HtmlElement = oPage.GetElementById(oBlock.Id)
            If oElement IsNot Nothing Then oBlock.ReadFrom(oElement)
        Next
    End Sub

    ''' <summary>
    ''' The model takes the changes made in the page.
    ''' </summary>
    Public Sub RefreshDocument()
        SyncFromEditor()
        NotifyDocumentChanged()
    End Sub

    ''' <summary>
    ''' A picture of the newsletter as the page shows it; Nothing while the browser shows no page.
    ''' </summary>
    Public Function RenderNewsletterImage() As Image
        Dim oPage As HtmlDocument = PageDocument()
        If oPage Is Nothing OrElse oPage.Body Is Nothing Then Return Nothing
        Dim oSize As Size = oPage.Body.ScrollRectangle.Size
        If oSize.Width <= 0 OrElse oSize.Height <= 0 Then Return Nothing
        Dim oOldSize As Size = m_oWebBrowser.Size
        Dim oImage As New Bitmap(oSize.Width, oSize.Height)
        Try
            m_oWebBrowser.Size = oSize
            m_oWebBrowser.DrawToBitmap(oImage, New Rectangle(Point.Empty, oSize))
        Finally
            m_oWebBrowser.Size = oOldSize
        End Try
        Return oImage
    End Function

    ''' <summary>
    ''' The name that the newsletter's mailing takes as a file: its title without the characters
    ''' that a file name cannot hold.
    ''' </summary>
    Public ReadOnly Property MailingFilename() As String
        Get
            Dim sName As String = String.Concat(m_sTitle.Select(Function(c) If(Path.GetInvalidFileNameChars().Contains(c), "_"c, c))).Trim()
            Return If(sName = String.Empty, "newsletter", sName)
        End Get
    End Property

    ''' <summary>
    ''' The page's HtmlDocument, or Nothing while the browser shows no page.
    ''' </summary>
    Private Function PageDocument() As HtmlDocument
        If m_oWebBrowser Is Nothing Then Return Nothing
        Return m_oWebBrowser.Document
    End Function

    ''' <summary>
    ''' Shows the model in the browser.
    ''' </summary>
    Private Sub ShowInBrowser()
        If m_oWebBrowser IsNot Nothing Then m_oWebBrowser.DocumentText = sDefaultBrowserHtml
    End Sub

#End Region

#Region " Page properties "

    Public Property Title() As String
        Get
            Return m_sTitle
        End Get
        Set(ByVal value As String)
            If value = m_sTitle Then Return
            m_sTitle = If(value, String.Empty)
            Dim oPage As HtmlDocument = PageDocument()
            If oPage IsNot Nothing Then oPage.Title = m_sTitle
            NotifyDocumentChanged()
        End Set
    End Property

    Public Property Preheader() As String
        Get
            Return m_sPreHeader
        End Get
        Set(ByVal value As String)
            If value = m_sPreHeader Then Return
            m_sPreHeader = If(value, String.Empty)
            NotifyDocumentChanged()
        End Set
    End Property

    ''' <summary>
    ''' The width of the newsletter in pixels.
    ''' </summary>
    Public Property BodyWidth() As Integer
        Get
            Return m_iBodyWidth
        End Get
        Set(ByVal value As Integer)
            SetBodyWidth(value)
        End Set
    End Property

    Public Sub SetBodyWidth(ByVal iWidth As Integer)
        If iWidth = m_iBodyWidth Then Return
        m_iBodyWidth = iWidth
        Dim oPage As HtmlDocument = PageDocument()
        If oPage IsNot Nothing Then
            Dim oTable As HtmlElement = oPage.GetElementById(NEWSLETTER_ID)
            If oTable IsNot Nothing Then oTable.SetAttribute("width", CStr(iWidth))
        End If
        NotifyDocumentChanged()
        RaiseEvent BodyWidthChanged(Me, EventArgs.Empty)
    End Sub

    Public Property PageColor() As Color
        Get
            Return m_oPageColor
        End Get
        Set(ByVal value As Color)
            If value = m_oPageColor Then Return
            m_oPageColor = value
            RefreshBackground()
            NotifyDocumentChanged()
        End Set
    End Property

    ''' <summary>
    ''' The newsletter reads from right to left.
    ''' </summary>
    Public Property BodyRtl() As Boolean
        Get
            Return m_bRtl
        End Get
        Set(ByVal value As Boolean)
            If value = m_bRtl Then Return
            m_bRtl = value
            RefreshBackground()
            NotifyDocumentChanged()
        End Set
    End Property

    ''' <summary>
    ''' The id and the name of the page style that the newsletter wears.
    ''' </summary>
    Public Property StyleId() As String
        Get
            Return m_sStyleId
        End Get
        Set(ByVal value As String)
            m_sStyleId = If(value, String.Empty)
        End Set
    End Property

    Public Property SelectedStyleName() As String
        Get
            Return _CurrentStyleName
        End Get
        Set(ByVal value As String)
            _CurrentStyleName = If(value, String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' The style of the page's body: its margin, the page colour and the direction.
    ''' </summary>
    Public Function GetBodyStyle(ByVal iMargin As Integer) As String
        Return "margin:" & iMargin & "px;background-color:" & ColorTranslator.ToHtml(Color.FromArgb(255, m_oPageColor)) & ";direction:" & If(m_bRtl, "rtl", "ltr") & ";"
    End Function

    ''' <summary>
    ''' Shows the page colour and the direction in the page.
    ''' </summary>
    Public Sub RefreshBackground()
        Dim oPage As HtmlDocument = PageDocument()
        If oPage Is Nothing OrElse oPage.Body Is Nothing Then Return
        oPage.Body.Style = GetBodyStyle(12)
        oPage.Body.SetAttribute("dir", If(m_bRtl, "rtl", "ltr"))
    End Sub

#End Region

#Region " The file "

    ''' <summary>
    ''' The newsletter file's payload: one JSON object in UTF-8 holding the page's properties, its
    ''' default styles, its blocks and, when they are saved with it, its images.
    ''' </summary>
    Private Class DocumentFile
        Public Format As String
        Public FormatVersion As Integer
        Public EditorVersion As String
        Public FileGuid As String
        Public TemplateId As String
        Public Title As String
        Public Preheader As String
        Public PageColor As Color
        Public ProjectStyleColor As Color
        Public BodyWidth As Integer
        Public Rtl As Boolean
        Public StyleId As String
        Public StyleName As String
        Public StyleIsFactory As Boolean
        Public IsFactoryDefault As Boolean
        Public FontHeader As FontSettings
        Public FontTitle As FontSettings
        Public FontBody As FontSettings
        Public FontFooter As FontSettings
        Public LinkHeader As LinkStyle
        Public LinkTitle As LinkStyle
        Public LinkBody As LinkStyle
        Public LinkFooter As LinkStyle
        Public StyleBlock As CellFormat
        Public StyleCell As CellFormat
        Public StyleImage As BorderSettings2
        Public StyleButton As BlockStyle
        Public StyleSocial As IconSettings
        Public Blocks As List(Of FileBlock)
        ''' <summary>
        ''' The images saved with the file: the image's address in the page, and its bytes in base64.
        ''' </summary>
        Public Images As Dictionary(Of String, String)
    End Class

    ''' <summary>
    ''' A block as the file keeps it: the html of its table (which carries its style, library guid
    ''' and lock), and the factory block it was made from.
    ''' </summary>
    Private Class FileBlock
        Public Id As String
        Public Html As String
        Public FactoryId As Integer
        Public Locked As Boolean
    End Class

    ''' <summary>
    ''' The style classes keep part of their state in private fields, so the file takes every field.
    ''' </summary>
    Private Class FieldContractResolver
        Inherits DefaultContractResolver
        Protected Overrides Function GetSerializableMembers(ByVal objectType As Type) As List(Of Reflection.MemberInfo)
            Return objectType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Cast(Of Reflection.MemberInfo)().ToList()
        End Function

        Protected Overrides Function CreateProperties(ByVal type As Type, ByVal memberSerialization As MemberSerialization) As IList(Of JsonProperty)
            Return MyBase.CreateProperties(type, MemberSerialization.Fields)
        End Function
    End Class

    Private Shared ReadOnly s_oFileSettings As New JsonSerializerSettings With {.ContractResolver = New FieldContractResolver()}

    ''' <summary>
    ''' The document's payload for its file. bFromPage first reads the blocks back from the page;
    ''' bIncludeImages puts the local images that the blocks show into the file.
    ''' </summary>
    Public Function GetFilePayload(ByVal bFromPage As Boolean, ByVal bIncludeImages As Boolean) As Byte()
        If bFromPage Then SyncFromEditor()
        Return BuildFilePayload(m_bRtl, If(bIncludeImages, GetModelImageSources(), Nothing), Nothing)
    End Function

    ''' <summary>
    ''' The payload from the model alone, so that the auto save can make it away from the page:
    ''' bRtl is the direction that the page had, lstImageSources the images to put in the file, and
    ''' dctImageData the bytes of any of them already read (Nothing: they are read from their files).
    ''' </summary>
    Public Function BuildFilePayload(ByVal bRtl As Boolean, ByVal lstImageSources As List(Of String), ByVal dctImageData As Dictionary(Of String, Byte())) As Byte()
        Dim oFile As New DocumentFile With {
            .Format = FILE_FORMAT, .FormatVersion = FILE_FORMAT_VERSION, .EditorVersion = EditorVersion,
            .FileGuid = _FileGuid, .TemplateId = m_sTemplateId, .Title = m_sTitle, .Preheader = m_sPreHeader,
            .PageColor = m_oPageColor, .ProjectStyleColor = m_oProjectStyleColor, .BodyWidth = m_iBodyWidth, .Rtl = bRtl, .StyleId = m_sStyleId, .StyleName = _CurrentStyleName,
            .StyleIsFactory = StyleIsFactory, .IsFactoryDefault = IsFactoryDefault,
            .FontHeader = DefaultFontHeader, .FontTitle = DefaultFontTitle, .FontBody = DefaultFontBody, .FontFooter = DefaultFontFooter,
            .LinkHeader = DefaultLinkHeader, .LinkTitle = DefaultLinkTitle, .LinkBody = DefaultLinkBody, .LinkFooter = DefaultLinkFooter,
            .StyleBlock = DefaultStyleBlock, .StyleCell = DefaultStyleCell, .StyleImage = DefaultStyleImage,
            .StyleButton = DefaultStyleButton, .StyleSocial = DefaultStyleSocial,
            .Blocks = New List(Of FileBlock), .Images = New Dictionary(Of String, String)}

        For Each oBlock As HtmlBlock In m_oBlocks
            oFile.Blocks.Add(New FileBlock With {.Id = oBlock.Id, .Html = CleanEditorMarkup(oBlock.OuterHtml, False), .FactoryId = oBlock.FactoryId, .Locked = oBlock.Locked})
        Next

        If lstImageSources IsNot Nothing Then
            For Each sSource As String In lstImageSources
                If oFile.Images.ContainsKey(sSource) Then Continue For
                Dim abImage As Byte() = Nothing
                If dctImageData Is Nothing OrElse Not dctImageData.TryGetValue(sSource, abImage) Then
                    Dim sFile As String = LocalImageFile(sSource)
                    If sFile Is Nothing Then Continue For
                    abImage = File.ReadAllBytes(sFile)
                End If
                oFile.Images.Add(sSource, Convert.ToBase64String(abImage))
            Next
        End If

        Return Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(oFile, s_oFileSettings))
    End Function

    ''' <summary>
    ''' Reads a payload back into a new document. The document takes its browser and selection
    ''' colours from oCurrent (Nothing: no browser) and is shown in the browser unless bCheckOnly.
    ''' A payload that holds no newsletter gives Nothing, with the reason in sError.
    ''' </summary>
    Public Shared Function FromFilePayload(ByVal abData As Byte(), ByVal oCurrent As NewsletterEditor, ByVal bShowRuler As Boolean, ByRef sError As String, ByVal bCheckOnly As Boolean) As NewsletterEditor
        Dim oFile As DocumentFile
        Try
            If abData Is Nothing OrElse abData.Length = 0 Then Throw New InvalidDataException("The newsletter file is empty.")
            oFile = JsonConvert.DeserializeObject(Of DocumentFile)(Encoding.UTF8.GetString(abData), s_oFileSettings)
            If oFile Is Nothing OrElse oFile.Format <> FILE_FORMAT OrElse oFile.Blocks Is Nothing Then Throw New InvalidDataException("The file holds no newsletter.")
            If oFile.FormatVersion > FILE_FORMAT_VERSION Then Throw New InvalidDataException("The newsletter was saved by a newer version of the editor.")
        Catch ex As Exception When TypeOf ex Is JsonException OrElse TypeOf ex Is InvalidDataException
            sError = ex.Message
            Return Nothing
        End Try

        Dim oDoc As NewsletterEditor
        If oCurrent Is Nothing Then
            oDoc = New NewsletterEditor(Nothing, GetDefaultCanvasWidth(), GetDefaultCanvasHeight(), GetDefaultCanvasVariance(), bShowRuler)
        Else
            oDoc = New NewsletterEditor(If(bCheckOnly, Nothing, oCurrent.m_oWebBrowser), oCurrent.m_eSelectionBlockColor, oCurrent.m_eSelectionCellColor, oCurrent.m_eSelectionContentsColor, bShowRuler)
        End If

        With oDoc
            ._FileGuid = If(oFile.FileGuid, ._FileGuid)
            .m_sTemplateId = If(oFile.TemplateId, String.Empty)
            .m_sTitle = If(oFile.Title, String.Empty)
            .m_sPreHeader = If(oFile.Preheader, String.Empty)
            .m_oPageColor = oFile.PageColor
            .m_oProjectStyleColor = oFile.ProjectStyleColor
            .m_iBodyWidth = oFile.BodyWidth
            .m_bRtl = oFile.Rtl
            .m_sStyleId = If(oFile.StyleId, String.Empty)
            ._CurrentStyleName = If(oFile.StyleName, String.Empty)
            .StyleIsFactory = oFile.StyleIsFactory
            .IsFactoryDefault = oFile.IsFactoryDefault
            .DefaultFontHeader = If(oFile.FontHeader, .DefaultFontHeader)
            .DefaultFontTitle = If(oFile.FontTitle, .DefaultFontTitle)
            .DefaultFontBody = If(oFile.FontBody, .DefaultFontBody)
            .DefaultFontFooter = If(oFile.FontFooter, .DefaultFontFooter)
            .DefaultLinkHeader = If(oFile.LinkHeader, .DefaultLinkHeader)
            .DefaultLinkTitle = If(oFile.LinkTitle, .DefaultLinkTitle)
            .DefaultLinkBody = If(oFile.LinkBody, .DefaultLinkBody)
            .DefaultLinkFooter = If(oFile.LinkFooter, .DefaultLinkFooter)
            .DefaultStyleBlock = If(oFile.StyleBlock, .DefaultStyleBlock)
            .DefaultStyleCell = If(oFile.StyleCell, .DefaultStyleCell)
            .DefaultStyleImage = If(oFile.StyleImage, .DefaultStyleImage)
            .DefaultStyleButton = If(oFile.StyleButton, .DefaultStyleButton)
            .DefaultStyleSocial = If(oFile.StyleSocial, .DefaultStyleSocial)
        End With

        ' Images saved with the file go to the document's image folder, and the blocks show them from there.
        Dim dctMoved As New Dictionary(Of String, String)
        If oFile.Images IsNot Nothing AndAlso oFile.Images.Count > 0 AndAlso Not bCheckOnly Then
            Directory.CreateDirectory(oDoc.ImagePath)
            For Each kvImage As KeyValuePair(Of String, String) In oFile.Images
                Dim sName As String = Path.GetFileName(If(LocalImageFile(kvImage.Key), kvImage.Key))
                If sName = String.Empty Then sName = Guid.NewGuid().ToString()
                Dim sTarget As String = Path.Combine(oDoc.ImagePath, sName)
                File.WriteAllBytes(sTarget, Convert.FromBase64String(kvImage.Value))
                dctMoved(kvImage.Key) = New Uri(sTarget).AbsoluteUri
            Next
        End If

        For Each oFileBlock As FileBlock In oFile.Blocks
            For Each kvMoved As KeyValuePair(Of String, String) In dctMoved
                oFileBlock.Html = oFileBlock.Html.Replace(kvMoved.Key, kvMoved.Value)
            Next
            Dim oBlock As HtmlBlock = HtmlBlock.FromHtml(oFileBlock.Html, oFileBlock.Id, Nothing)
            If oBlock Is Nothing Then
                sError = "A block of the newsletter file is damaged."
                Return Nothing
            End If
            oBlock.FactoryId = oFileBlock.FactoryId
            oBlock.Locked = oFileBlock.Locked
            oDoc.m_oBlocks.Add(oBlock, String.Empty, String.Empty)
        Next

        If Not bCheckOnly Then oDoc.ShowInBrowser()
        Return oDoc
    End Function

    ''' <summary>
    ''' The file behind an image address of the page, or Nothing if it is no local file that exists.
    ''' </summary>
    Private Shared Function LocalImageFile(ByVal sSource As String) As String
        If String.IsNullOrEmpty(sSource) Then Return Nothing
        Dim oUri As Uri = Nothing
        If Uri.TryCreate(sSource, UriKind.Absolute, oUri) AndAlso oUri.IsFile Then
            sSource = oUri.LocalPath
        ElseIf Not Path.IsPathRooted(sSource) Then
            Return Nothing
        End If
        If Not File.Exists(sSource) Then Return Nothing
        Return sSource
    End Function

    ''' <summary>
    ''' The addresses of the images that the blocks show.
    ''' </summary>
    Private Function GetModelImageSources() As List(Of String)
        Dim lstSources As New List(Of String)
        For Each oBlock As HtmlBlock In m_oBlocks
            Dim oHtml As New HtmlAgilityPack.HtmlDocument()
            oHtml.LoadHtml(If(oBlock.OuterHtml, String.Empty))
            Dim colImages As HtmlAgilityPack.HtmlNodeCollection = oHtml.DocumentNode.SelectNodes("//img[@src]")
            If colImages Is Nothing Then Continue For
            For Each oImage As HtmlAgilityPack.HtmlNode In colImages
                Dim sSource As String = Net.WebUtility.HtmlDecode(oImage.GetAttributeValue("src", String.Empty))
                If sSource <> String.Empty AndAlso Not lstSources.Contains(sSource) Then lstSources.Add(sSource)
            Next
        Next
        Return lstSources
    End Function

#End Region

#Region " The output "

    ''' <summary>
    ''' The text that an unregistered copy puts at the top of what it exports.
    ''' </summary>
    Private Const TRIAL_NOTICE As String = "Made with an unregistered copy of the newsletter editor"

    ''' <summary>
    ''' Raised for each image that leaves for the output; handlers can point it elsewhere (FilePath,
    ''' Base64) or Cancel the output.
    ''' </summary>
    Public Custom Event ProcessImageDestination As ImageDestinationHandler
        AddHandler(ByVal value As ImageDestinationHandler)
            AddHandler ImageDestination, value
        End AddHandler
        RemoveHandler(ByVal value As ImageDestinationHandler)
            RemoveHandler ImageDestination, value
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As msplugin.clsMsPlugin.ImageDestinationEventArgs)
            RaiseEvent ImageDestination(sender, e)
        End RaiseEvent
    End Event

    Public Custom Event ImageLeavesOutput As ImageDestinationHandler
        AddHandler(ByVal value As ImageDestinationHandler)
            AddHandler ImageDestination, value
        End AddHandler
        RemoveHandler(ByVal value As ImageDestinationHandler)
            RemoveHandler ImageDestination, value
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As msplugin.clsMsPlugin.ImageDestinationEventArgs)
            RaiseEvent ImageDestination(sender, e)
        End RaiseEvent
    End Event

    ''' <summary>
    ''' The newsletter as it goes out, from the page (or from the model while no page is shown).
    ''' </summary>
    Public Function GetExportHtml() As String
        Dim oPage As HtmlDocument = PageDocument()
        Dim sBody As String = If(oPage IsNot Nothing AndAlso oPage.Body IsNot Nothing, oPage.Body.OuterHtml, sDefaultBrowserHtml)
        Return BuildExportHtml(sBody, m_bRtl, False, MenuSource.Browser, m_iBodyWidth, True, False, m_sPreHeader, m_sTitle, String.Empty, False)
    End Function

    ''' <summary>
    ''' Builds the html that leaves the editor from the page's body html: without editor markup,
    ''' the newsletter table iBodyWidth wide, the images passed through ImageDestination (bLocal
    ''' tells the handlers the output stays on this computer), "view online" links pointed at
    ''' sViewOnlineHref, and the title, preheader, direction and page colour. bWatermark adds the
    ''' notice of an unregistered copy, bKeepComments keeps the html comments, and bBodyOnly gives
    ''' the body's contents without the page around them. A handler that cancels an image gives an
    ''' empty result.
    ''' </summary>
    Public Function BuildExportHtml(ByVal sBodyHtml As String, ByVal bRightToLeft As Boolean, ByVal bWatermark As Boolean, ByVal eMode As MenuSource, ByVal iBodyWidth As Integer, ByVal bLocal As Boolean, ByVal bKeepComments As Boolean, ByVal sPreheader As String, ByVal sTitle As String, ByVal sViewOnlineHref As String, ByVal bBodyOnly As Boolean) As String
        Dim oHtml As New HtmlAgilityPack.HtmlDocument()
        oHtml.LoadHtml(If(sBodyHtml, String.Empty))
        Dim oRoot As HtmlAgilityPack.HtmlNode = If(oHtml.DocumentNode.SelectSingleNode("//body"), oHtml.DocumentNode)

        RemoveEditorMarkup(oRoot, True)
        If Not bKeepComments Then
            Dim colComments As HtmlAgilityPack.HtmlNodeCollection = oRoot.SelectNodes(".//comment()")
            If colComments IsNot Nothing Then
                For Each oComment As HtmlAgilityPack.HtmlNode In colComments
                    oComment.Remove()
                Next
            End If
        End If

        Dim oTable As HtmlAgilityPack.HtmlNode = oHtml.GetElementbyId(NEWSLETTER_ID)
        If oTable IsNot Nothing AndAlso iBodyWidth > 0 Then oTable.SetAttributeValue("width", CStr(iBodyWidth))

        If Not String.IsNullOrEmpty(sViewOnlineHref) Then
            Dim colLinks As HtmlAgilityPack.HtmlNodeCollection = oRoot.SelectNodes(".//a[@href='" & VIEWONLINE_HREF & "']")
            If colLinks IsNot Nothing Then
                For Each oLink As HtmlAgilityPack.HtmlNode In colLinks
                    oLink.SetAttributeValue("href", sViewOnlineHref)
                Next
            End If
        End If

        If Not PassImagesToDestination(oRoot, bLocal) Then Return String.Empty

        Dim sDir As String = If(bRightToLeft, "rtl", "ltr")
        Dim sColor As String = ColorTranslator.ToHtml(Color.FromArgb(255, m_oPageColor))
        Dim sb As New StringBuilder()
        If Not String.IsNullOrEmpty(sPreheader) Then
            sb.Append("<div style=""display:none;max-height:0;overflow:hidden;mso-hide:all"">").Append(Net.WebUtility.HtmlEncode(sPreheader)).Append("</div>")
        End If
        If bWatermark Then
            sb.Append("<div style=""text-align:center;font-family:Arial;font-size:11px;padding:4px"">").Append(TRIAL_NOTICE).Append("</div>")
        End If
        ' Mail readers drop the body's style, so an e-mail carries the page colour on a table as well.
        If eMode = MenuSource.Email Then
            sb.Append("<table width=""100%"" cellpadding=""0"" cellspacing=""0"" border=""0"" bgcolor=""").Append(sColor).Append("""><tr><td align=""center"">")
            sb.Append(oRoot.InnerHtml).Append("</td></tr></table>")
        Else
            sb.Append(oRoot.InnerHtml)
        End If
        If bBodyOnly Then Return sb.ToString()

        Return "<!DOCTYPE html><html dir=""" & sDir & """><head><meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"">" &
            "<meta name=""viewport"" content=""width=device-width, initial-scale=1""><title>" & Net.WebUtility.HtmlEncode(If(sTitle, String.Empty)) & "</title></head>" &
            "<body dir=""" & sDir & """ style=""margin:0;padding:0;background-color:" & sColor & """>" & sb.ToString() & "</body></html>"
    End Function

    ''' <summary>
    ''' Passes each image to the ImageDestination handlers and puts where they send it into its src.
    ''' False when a handler cancels.
    ''' </summary>
    Private Function PassImagesToDestination(ByVal oRoot As HtmlAgilityPack.HtmlNode, ByVal bLocal As Boolean) As Boolean
        Dim colImages As HtmlAgilityPack.HtmlNodeCollection = oRoot.SelectNodes(".//img[@src]")
        If colImages Is Nothing Then Return True

        Dim iExternal As Integer = 0
        For Each oImage As HtmlAgilityPack.HtmlNode In colImages
            If IsExternalSource(Net.WebUtility.HtmlDecode(oImage.GetAttributeValue("src", String.Empty))) Then iExternal += 1
        Next

        For Each oImage As HtmlAgilityPack.HtmlNode In colImages
            Dim sSource As String = Net.WebUtility.HtmlDecode(oImage.GetAttributeValue("src", String.Empty))
            If IsExternalSource(sSource) Then Continue For

            Dim sBase64 As String = String.Empty
            Dim sFile As String = String.Empty
            Dim sExtension As String
            If sSource.StartsWith("data:", StringComparison.OrdinalIgnoreCase) Then
                sBase64 = sSource.Substring(sSource.IndexOf(","c) + 1)
                sExtension = sSource.Substring(5).Split(";"c, ","c)(0).Replace("image/", String.Empty)
            Else
                sFile = If(LocalImageFile(sSource), sSource)
                sExtension = Path.GetExtension(sFile)
            End If

            Dim e As New msplugin.clsMsPlugin.ImageDestinationEventArgs(colImages.Count, iExternal, bLocal, sExtension, sBase64, sFile, m_oPageColor, False)
            RaiseEvent ImageDestination(Me, e)
            If e.Cancel Then Return False
            If e.HasChanged Then
                Dim sTarget As String = If(e.Base64 <> String.Empty, "data:image/" & e.Extension & ";base64," & e.Base64, e.FilePath)
                oImage.SetAttributeValue("src", sTarget)
            End If
        Next
        Return True
    End Function

    Private Shared Function IsExternalSource(ByVal sSource As String) As Boolean
        Return sSource.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse sSource.StartsWith("https://", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Drops the editor markup from html.
    ''' </summary>
    Friend Shared Function CleanEditorMarkup(ByVal sHtml As String, ByVal bOutput As Boolean) As String
        Dim oHtml As New HtmlAgilityPack.HtmlDocument()
        oHtml.LoadHtml(If(sHtml, String.Empty))
        RemoveEditorMarkup(oHtml.DocumentNode, bOutput)
        Return oHtml.DocumentNode.OuterHtml
    End Function

    ''' <summary>
    ''' bOutput also drops the data- attributes that describe the blocks to the editor.
    ''' </summary>
    Private Shared Sub RemoveEditorMarkup(ByVal oRoot As HtmlAgilityPack.HtmlNode, ByVal bOutput As Boolean)
        Dim colEditorOnly As HtmlAgilityPack.HtmlNodeCollection = oRoot.SelectNodes(".//*[@" & EDITOR_ELEMENT_ATTRIBUTE & "]")
        If colEditorOnly IsNot Nothing Then
            For Each oNode As HtmlAgilityPack.HtmlNode In colEditorOnly
                oNode.Remove()
            Next
        End If

        For Each oNode As HtmlAgilityPack.HtmlNode In oRoot.DescendantsAndSelf()
            If oNode.NodeType <> HtmlAgilityPack.HtmlNodeType.Element Then Continue For
            For Each oAttribute As HtmlAgilityPack.HtmlAttribute In oNode.Attributes.ToList()
                If oAttribute.Name.StartsWith(If(bOutput, "data-", EDITOR_ATTRIBUTE_PREFIX), StringComparison.OrdinalIgnoreCase) OrElse String.Equals(oAttribute.Name, "contenteditable", StringComparison.OrdinalIgnoreCase) Then
                    oAttribute.Remove()
                ElseIf String.Equals(oAttribute.Name, "class", StringComparison.OrdinalIgnoreCase) Then
                    Dim asClasses As String() = oAttribute.Value.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries).Where(Function(s) Not s.StartsWith(EDITOR_CLASS_PREFIX, StringComparison.OrdinalIgnoreCase)).ToArray()
                    If asClasses.Length = 0 Then oAttribute.Remove() Else oAttribute.Value = String.Join(" ", asClasses)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Drops the editor markup from the page itself.
    ''' </summary>
    Public Sub RemoveEditorMarkup()
        Dim oPage As HtmlDocument = PageDocument()
        If oPage Is Nothing OrElse oPage.Body Is Nothing Then Return
        oPage.Body.InnerHtml = CleanEditorMarkup(oPage.Body.InnerHtml, False)
    End Sub

    ''' <summary>
    ''' The html of the element whose id is sId, from the page or, while no page is shown, from the
    ''' blocks; empty if there is no such element.
    ''' </summary>
    Public Function GetElementHtml(ByVal sId As String) As String
        Dim oPage As HtmlDocument = PageDocument()
        If oPage IsNot Nothing Then
            Dim oElement As HtmlElement = oPage.GetElementById(sId)
            Return If(oElement Is Nothing, String.Empty, oElement.OuterHtml)
        End If
        For Each oBlock As HtmlBlock In m_oBlocks
            Dim oHtml As New HtmlAgilityPack.HtmlDocument()
            oHtml.LoadHtml(If(oBlock.OuterHtml, String.Empty))
            Dim oNode As HtmlAgilityPack.HtmlNode = oHtml.GetElementbyId(sId)
            If oNode IsNot Nothing Then Return oNode.OuterHtml
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' The font sizes 1 to 7 of the font tags that the browser's format commands write, in pixels.
    ''' </summary>
    Private Shared ReadOnly s_aiFontSizes As Integer() = {10, 13, 16, 18, 24, 32, 48}

    ''' <summary>
    ''' Tidies the page after a format command: the font tags that the browser writes become spans
    ''' with the same style, and spans that carry nothing are unwrapped.
    ''' </summary>
    Public Sub CleanupContent()
        Dim oPage As HtmlDocument = PageDocument()
        If oPage Is Nothing Then Return

        For Each oFont As HtmlElement In oPage.GetElementsByTagName("font").Cast(Of HtmlElement)().ToList()
            Dim sb As New StringBuilder()
            Dim sFace As String = oFont.GetAttribute("face")
            Dim sColor As String = oFont.GetAttribute("color")
            Dim iSize As Integer
            If Not String.IsNullOrEmpty(sFace) Then sb.Append("font-family:").Append(sFace).Append(";")
            If Not String.IsNullOrEmpty(sColor) Then sb.Append("color:").Append(sColor).Append(";")
            If Integer.TryParse(oFont.GetAttribute("size"), iSize) AndAlso iSize >= 1 AndAlso iSize <= 7 Then sb.Append("font-size:").Append(s_aiFontSizes(iSize - 1)).Append("px;")
            If sb.Length > 0 Then
                oFont.OuterHtml = "<span style=""" & sb.ToString() & """>" & oFont.InnerHtml & "</span>"
            Else
                oFont.OuterHtml = If(oFont.InnerHtml, String.Empty)
            End If
        Next

        For Each oSpan As HtmlElement In oPage.GetElementsByTagName("span").Cast(Of HtmlElement)().ToList()
            If String.IsNullOrEmpty(oSpan.Id) AndAlso String.IsNullOrEmpty(oSpan.Style) AndAlso String.IsNullOrEmpty(oSpan.GetAttribute("className")) Then
                oSpan.OuterHtml = If(oSpan.InnerHtml, String.Empty)
            End If
        Next
        NotifyDocumentChanged()
    End Sub

#End Region

End Class

#Region " The blocks list "

Partial Friend Class BlockCollection

    Public Sub New(ByVal oWebBrowser As WebBrowser)
        m_oBlocks = New Collection
        m_oWebBrowser = oWebBrowser
    End Sub

    Public Function Contains(ByVal sId As String) As Boolean
        Return Not String.IsNullOrEmpty(sId) AndAlso m_oBlocks.Contains(sId)
    End Function

    ''' <summary>
    ''' Puts oBlock in the list after the block sAfterId, else before the block sBeforeId, else at
    ''' the end.
    ''' </summary>
    Public Sub Add(ByVal oBlock As HtmlBlock, ByVal sAfterId As String, ByVal sBeforeId As String)
        oBlock.Browser = m_oWebBrowser
        If Contains(sAfterId) Then
            m_oBlocks.Add(oBlock, oBlock.Id, After:=sAfterId)
        ElseIf Contains(sBeforeId) Then
            m_oBlocks.Add(oBlock, oBlock.Id, Before:=sBeforeId)
        Else
            m_oBlocks.Add(oBlock, oBlock.Id)
        End If
    End Sub

End Class

Partial Friend Class HtmlBlock

    Public Sub New(ByVal sId As String, ByVal sOuterHtml As String)
        m_sId = sId
        m_sOuterHTML = sOuterHtml
    End Sub

End Class

#End Region

Partial Friend Class NewsletterEditor

#Region " Preferences "

    ''' <summary>The document's preferences (PreferencesForm): the colours that mark the selected block, cell and contents.</summary>
    Friend Class EditorPreferences
        Public BlockColor, CellColor, ContentsColor As ThemeColor
    End Class

    ''' <summary>A copy of the document's preferences; setting them paints the selection with the new colours.</summary>
    Friend Property Preferences() As EditorPreferences
        Get
            Return New EditorPreferences With {.BlockColor = m_eSelectionBlockColor, .CellColor = m_eSelectionCellColor, .ContentsColor = m_eSelectionContentsColor}
        End Get
        Set(ByVal value As EditorPreferences)
            If value Is Nothing Then Return
            m_eSelectionBlockColor = value.BlockColor
            m_eSelectionCellColor = value.CellColor
            m_eSelectionContentsColor = value.ContentsColor
            ApplyThemes()
            RefreshSelection()
        End Set
    End Property

#End Region

#Region " Registration "

    ''' <summary>
    ''' Set on content that an unregistered copy puts in the newsletter (its demo logo); a registered
    ''' edition takes it out (gnm). Export keeps the content and drops the attribute.
    ''' </summary>
    Friend Const ATTR_DEMOLOGO As String = "data-demologo"

    ''' <summary>The document holds blocks that need registration (HtmlBlock.RequiresRegistration).</summary>
    Public ReadOnly Property kvs() As Boolean
        Get
            For Each oBlock As HtmlBlock In Blocks
                If oBlock.RequiresRegistration Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Takes the blocks that need registration out of the page and the document, locked ones too.
    ''' True when any went; sError tells of a failure.
    ''' </summary>
    Public Function gnn(ByRef sError As String) As Boolean
        Try
            Dim lstIds As List(Of String) = Blocks.Cast(Of HtmlBlock).Where(Function(b) b.RequiresRegistration).Select(Function(b) b.Id).ToList
            For Each sId As String In lstIds
                Dim oElm As HtmlElement = ElementById(sId)
                If oElm IsNot Nothing Then oElm.OuterHtml = String.Empty
                Blocks.Remove(sId)
            Next
            If lstIds.Count > 0 Then NotifyDocumentChanged()
            Return lstIds.Count > 0
        Catch ex As Exception
            sError = ex.Message
            Return False
        End Try
    End Function

    Private Shared Function DemoNodes(ByVal oDoc As HtmlAgilityPack.HtmlDocument) As List(Of HtmlAgilityPack.HtmlNode)
        Return oDoc.DocumentNode.Descendants.Where(Function(n) n.Attributes.Contains(ATTR_DEMOLOGO)).ToList
    End Function

    ''' <summary>The document holds content of an unregistered copy (ATTR_DEMOLOGO) that a registered edition takes out.</summary>
    Public ReadOnly Property kvr() As Boolean
        Get
            For Each oBlock As HtmlBlock In Blocks
                oBlock.PageGrid()
                Dim oDoc As New HtmlAgilityPack.HtmlDocument
                oDoc.LoadHtml(If(oBlock.OuterHtml, String.Empty))
                If DemoNodes(oDoc).Count > 0 Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Takes the content of an unregistered copy (ATTR_DEMOLOGO) out of every block, locked ones
    ''' too, and writes the blocks back to the page. True when any went; sError tells of a failure.
    ''' </summary>
    Public Function gnm(ByRef sError As String) As Boolean
        Try
            Dim bChanged As Boolean = False
            For Each oBlock As HtmlBlock In Blocks
                oBlock.PageGrid()
                Dim oDoc As New HtmlAgilityPack.HtmlDocument
                oDoc.LoadHtml(If(oBlock.OuterHtml, String.Empty))
                Dim lstNodes As List(Of HtmlAgilityPack.HtmlNode) = DemoNodes(oDoc)
                If lstNodes.Count = 0 Then Continue For
                lstNodes.ForEach(Sub(n) n.Remove())
                oBlock.OuterHtml = oDoc.DocumentNode.OuterHtml
                oBlock.Rebuild()
                oBlock.HasChanged = True
                bChanged = True
            Next
            If bChanged Then NotifyDocumentChanged()
            Return bChanged
        Catch ex As Exception
            sError = ex.Message
            Return False
        End Try
    End Function

#End Region

End Class
