Option Explicit On
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Drawing.Imaging

Partial Class LinksDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set while the borderless form is being dragged with the mouse; it pairs with the click
    ''' position stored below.
    ''' </summary>
    Private bDrag As Boolean
    ' Defines the X and Y when the mouse was clicked
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    ' End of variables for moving window around

    Private WithEvents m_oHtml As NewsletterEditor
    Private m_oExportHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Private m_snLastDpi As Single
    ''' <summary>
    ''' Filled by CheckLinks with one entry per counted anchor; each Id is the block id, a colon and
    ''' the anchor's index in that block, and ApplyLinks splits it again at the last colon.
    ''' </summary>
    Private m_lstLinks As List(Of BrowserBlock)
    Private m_iTotProgress As Integer
    Private m_iCurrentProgress As Integer
    Private m_imgIconLinkImage As Image
    Private m_imgIconLinkButton As Image
    Private m_imgIconLinkSocial As Image
    Private m_imgIconLinkText As Image
    Private m_imgIconDeleteNormal As Image
    Private m_imgIconOpenNormal As Image
    Private m_imgIconDeleteHot As Image
    Private m_imgIconOpenHot As Image
    Private m_imgIconWarning As Image
    Private m_imgIconOk As Image
    Private m_iNewRow As Integer
    Private m_iRowHgtCtl As Integer
    Private m_iRow1Hgt As Integer
    Private m_iRow2Hgt As Integer
    Private m_oMrgThumb As Padding
    Private m_oMrgIcon As Padding
    Private m_oMrgDelete As Padding
    Private m_tColorWarning As Color
    Private m_tColorValid As Color
    Private m_sResumeNumber As String
    Private m_sResumeTitle As String
    Private m_sResumeSubtitle As String
    Private m_tResumeColor As Color
    ''' <summary>
    ''' Set by ApplyLinks once any block has been rewritten, and read back through
    ''' SearchForExistingCells.
    ''' </summary>
    Private m_bLinksModified As Boolean

    ''' <summary>
    ''' InitializeComponent must run first, because the designer-declared controls stay Nothing
    ''' until it creates them.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' ShowPluginSetup's call: the document whose links are checked and the main form as host.
    ''' </summary>
    Public Sub New(ByVal oHtml As NewsletterEditor, ByVal oExportHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost)
        ' Chaining to the parameterless constructor runs InitializeComponent before the labels
        ' below are touched.
        Me.New()
        m_oHtml = oHtml
        m_oExportHost = oExportHost
        m_tColorWarning = Color.Firebrick
        m_tColorValid = Color.ForestGreen
        TitleLabel.Text = "Links"
        OkLabel.Text = "OK"
        EscLabel.Text = "Cancel"
        AddHandler OkLabel.Click, AddressOf OkLabel_Click
        AddHandler EscLabel.Click, AddressOf EscLabel_Click
        ' The title bar's close picture shares the Cancel handler, so closing that way never
        ' writes edits back.
        AddHandler TitleClosePicture.Click, AddressOf EscLabel_Click
    End Sub

    ''' <summary>
    ''' True when the dialog changed links of the document (the caller keeps an undo step then).
    ''' </summary>
    Public ReadOnly Property SearchForExistingCells As Boolean
        Get
            Return m_bLinksModified
        End Get
    End Property

    ''' <summary>
    ''' Reads the links of the document's blocks (from the page first, where there is one) and
    ''' gives the number of those without a usable address.
    ''' </summary>
    Friend Function CheckLinks() As Integer
        m_oHtml.SyncFromEditor()
        m_lstLinks = New List(Of BrowserBlock)
        For Each oBlock As HtmlBlock In m_oHtml.Blocks
            Dim oDoc As New HtmlAgilityPack.HtmlDocument()
            ' A block with no HTML is loaded as an empty document, which simply yields no anchors.
            oDoc.LoadHtml(If(oBlock.OuterHtml, String.Empty))
            Dim colAnchors As HtmlAgilityPack.HtmlNodeCollection = oDoc.DocumentNode.SelectNodes("//a")
            ' SelectNodes gives Nothing rather than an empty collection when no anchor matches.
            If colAnchors Is Nothing Then Continue For
            ' The index i counts every anchor, skipped ones included, so it matches the position
            ' ApplyLinks finds when it reparses the same HTML with the same query.
            For i As Integer = 0 To colAnchors.Count - 1
                Dim oAnchor As HtmlAgilityPack.HtmlNode = colAnchors(i)
                ' Bookmark anchors that have a name but no href are left out of the list.
                If oAnchor.Attributes("href") Is Nothing AndAlso oAnchor.Attributes("name") IsNot Nothing Then Continue For
                Dim eType As BrowserBlock.BlockType = BrowserBlock.BlockType.Text
                If oAnchor.SelectSingleNode(".//img") IsNot Nothing Then eType = BrowserBlock.BlockType.Image
                ' The checks run in order and later ones win: an anchor with an image inside and a
                ' class containing "button" ends up as Button, not Image.
                If oAnchor.GetAttributeValue("id", String.Empty).StartsWith(AppUtilities.k_strElementIDPrefixSocial) Then eType = BrowserBlock.BlockType.Social
                If oAnchor.GetAttributeValue("class", String.Empty).IndexOf("button", StringComparison.OrdinalIgnoreCase) >= 0 Then eType = BrowserBlock.BlockType.Button
                Dim sText As String = HtmlAgilityPack.HtmlEntity.DeEntitize(oAnchor.InnerText).Trim()
                ' Image-only anchors have no inner text, so the title attribute stands in as the
                ' label.
                If sText = String.Empty Then sText = oAnchor.GetAttributeValue("title", String.Empty)
                ' For block "b7" and its third anchor the Id is "b7:2"; the href is de-entitized
                ' so that, for example, &amp; shows as & in the editor.
                m_lstLinks.Add(New BrowserBlock(oBlock.Id & ":" & i, eType, HtmlAgilityPack.HtmlEntity.DeEntitize(oAnchor.GetAttributeValue("href", String.Empty)), sText))
            Next
        Next
        Return m_lstLinks.Where(Function(l) Not IsValid(l.Url)).Count()
    End Function

    Private Shared Function IsValid(ByVal sUrl As String) As Boolean
        ' The address is HTML-encoded inside a minimal anchor so quotes or angle brackets in it
        ' cannot break the attribute before HasInvalidLinks judges it.
        Return Not NewsletterEditor.HasInvalidLinks("<a href=""" & Net.WebUtility.HtmlEncode(sUrl) & """></a>")
    End Function

    Private Sub LinksDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        AppUtilities.RescaleForm(Me, m_snLastDpi, False)
        ' The grid below is built from m_lstLinks, so CheckLinks must run before it.
        CheckLinks()
        LinkGrid.SuspendLayout()
        LinkGrid.Controls.Clear()
        LinkGrid.RowCount = m_lstLinks.Count
        For i As Integer = 0 To m_lstLinks.Count - 1
            Dim oLink As BrowserBlock = m_lstLinks(i)
            Dim oStatus As New Label With {.AutoSize = True}
            Dim oUrl As New TextBox With {.Text = oLink.Url, .Width = 360, .Tag = oLink}
            ' Each loop pass gets its own oLink, oUrl and oStatus, so a row's edits update only
            ' its own entry and status label.
            AddHandler oUrl.TextChanged, Sub(s As Object, a As EventArgs)
                                             oLink.Url = oUrl.Text
                                             ShowStatus(oStatus, oLink.Url)
                                         End Sub
            LinkGrid.Controls.Add(New Label With {.AutoSize = True, .Text = oLink.Kind.ToString()}, 0, i)
            LinkGrid.Controls.Add(New Label With {.AutoSize = True, .Text = oLink.Title, .MaximumSize = New Size(200, 0)}, 1, i)
            LinkGrid.Controls.Add(oUrl, 2, i)
            LinkGrid.Controls.Add(oStatus, 3, i)
            ' Sets the starting status, because TextChanged does not fire for the initial text.
            ShowStatus(oStatus, oLink.Url)
        Next
        LinkGrid.ResumeLayout()
    End Sub

    Private Sub ShowStatus(ByVal oStatus As Label, ByVal sUrl As String)
        Dim bValid As Boolean = IsValid(sUrl)
        oStatus.Text = If(bValid, "OK", "Not valid")
        oStatus.ForeColor = If(bValid, m_tColorValid, m_tColorWarning)
        ' The whole list is recounted on each edit so the summary line follows every row.
        Dim iInvalid As Integer = m_lstLinks.Where(Function(l) Not IsValid(l.Url)).Count()
        SyncLabel.Text = m_lstLinks.Count & " links, " & iInvalid & " without a valid address"
        SyncLabel.ForeColor = If(iInvalid = 0, m_tColorValid, m_tColorWarning)
    End Sub

    ''' <summary>
    ''' Writes the changed addresses into their blocks.
    ''' </summary>
    Friend Sub ApplyLinks()
        ' Only edited links are written; grouping by the text before the last colon lets one
        ' reparse serve every changed anchor of a block, and for "a:b:3" the key is "a:b".
        For Each oGroup As IGrouping(Of String, BrowserBlock) In m_lstLinks.Where(Function(l) l.IsChanged).GroupBy(Function(l) l.Id.Substring(0, l.Id.LastIndexOf(":"c)))
            Dim oBlock As HtmlBlock = m_oHtml.Blocks(oGroup.Key)
            Dim oDoc As New HtmlAgilityPack.HtmlDocument()
            ' The block's current HTML is parsed again, and the stored indices address its anchors
            ' only while that HTML still matches what CheckLinks read.
            oDoc.LoadHtml(oBlock.OuterHtml)
            Dim colAnchors As HtmlAgilityPack.HtmlNodeCollection = oDoc.DocumentNode.SelectNodes("//a")
            For Each oLink As BrowserBlock In oGroup
                ' The number after the last colon is the anchor index recorded in CheckLinks.
                colAnchors(CInt(oLink.Id.Substring(oLink.Id.LastIndexOf(":"c) + 1))).SetAttributeValue("href", oLink.Url)
            Next
            oBlock.OuterHtml = oDoc.DocumentNode.OuterHtml
            oBlock.HasChanged = True
            ' Set inside the loop, so it stays False when no link was changed.
            m_bLinksModified = True
        Next
        ' The document is notified once, after all blocks are rewritten, rather than once per
        ' block.
        If m_bLinksModified Then m_oHtml.NotifyDocumentChanged()
    End Sub

    Private Sub OkLabel_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Edits are applied before the OK result is set; Cancel leaves them only in m_lstLinks, so
        ' the document keeps its old addresses.
        ApplyLinks()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub EscLabel_Click(ByVal sender As Object, ByVal e As EventArgs)
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
