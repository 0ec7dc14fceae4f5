Imports System.Drawing
Imports System.IO
Imports System.Text
Imports Xunit
Imports GarroVo

''' <summary>
''' The newsletter document's file and output, through the members that the main form calls
''' (GetFilePayload/BuildFilePayload save, FromFilePayload load, BuildExportHtml/GetExportHtml export). Mono's WebBrowser shows no page,
''' so the document works from its model here.
''' </summary>
Public Class NewsletterDocumentTests

    ''' <summary>
    ''' Loads the payload as the form does, and fails the test with the loader's error text when no
    ''' document comes back.
    ''' </summary>
    Private Shared Function Reload(ByVal abPayload As Byte()) As NewsletterEditor
        Dim sError As String = Nothing
        Dim oLoaded As NewsletterEditor = NewsletterEditor.FromFilePayload(abPayload, Nothing, False, sError, False)
        Assert.True(oLoaded IsNot Nothing, sError)
        Return oLoaded
    End Function

    <Fact>
    Public Sub SavedNewsletterLoadsBackWithItsBlocksAndPageProperties()
        Dim oDoc As NewsletterEditor = DialogTests.NewDocument()
        oDoc.Blocks.Add(New HtmlBlock("b1", "<table id=""b1""><tr><td>First</td></tr></table>"), "", "")
        oDoc.Blocks.Add(New HtmlBlock("b2", "<table id=""b2""><tr><td id=""c2"">Second</td></tr></table>"), "", "b1")
        oDoc.Blocks("b2").Locked = True
        oDoc.Title = "Spring news"
        oDoc.Preheader = "What is new"
        oDoc.PageColor = Color.FromArgb(255, 10, 20, 30)
        oDoc.BodyWidth = 640
        oDoc.BodyRtl = True
        oDoc.TemplateId = "t-1"
        oDoc.DefaultFontBody.Size = 17
        oDoc.DefaultLinkBody.TextColor = Color.Red

        Dim oLoaded As NewsletterEditor = Reload(oDoc.GetFilePayload(True, False))

        ' b2 was added with "b1" as its last argument, and the loaded order is b2 then b1. So that
        ' argument put b2 ahead of b1, and saving and loading keep the order.
        Assert.Equal(New String() {"b2", "b1"}, oLoaded.Blocks.Cast(Of HtmlBlock)().Select(Function(b) b.Id).ToArray())
        Assert.Contains("Second", oLoaded.Blocks("b2").OuterHtml)
        Assert.True(oLoaded.Blocks("b2").Locked)
        Assert.Equal("Spring news", oLoaded.Title)
        Assert.Equal("What is new", oLoaded.Preheader)
        Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb(), oLoaded.PageColor.ToArgb())
        Assert.Equal(640, oLoaded.BodyWidth)
        Assert.True(oLoaded.BodyRtl)
        Assert.Equal("t-1", oLoaded.TemplateId)
        ' The document guid is stored in the file, so the loaded document keeps the identity of
        ' the saved one.
        Assert.Equal(oDoc.DocumentGuid, oLoaded.DocumentGuid)
        Assert.Equal(17, oLoaded.DefaultFontBody.Size)
        Assert.Equal(Color.Red.ToArgb(), oLoaded.DefaultLinkBody.TextColor.ToArgb())
        ' A document that has just been loaded counts as unmodified.
        Assert.False(oLoaded.IsModified)
    End Sub

    <Fact>
    Public Sub ImagesSavedWithTheFileComeBackInTheDocumentsImageFolder()
        ' The image is a temp file of four known bytes and is deleted right after the payload is
        ' built, so bytes found after loading can only come from the payload.
        Dim sImage As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".png")
        File.WriteAllBytes(sImage, New Byte() {1, 2, 3, 4})
        Dim sSource As String = New Uri(sImage).AbsoluteUri
        Dim oDoc As NewsletterEditor = DialogTests.NewDocument()
        oDoc.Blocks.Add(New HtmlBlock("b1", "<table id=""b1""><tr><td><img src=""" & sSource & """></td></tr></table>"), "", "")
        oDoc.SaveImagesInFile = True

        Dim abPayload As Byte() = oDoc.GetFilePayload(True, oDoc.SaveImagesInFile)
        File.Delete(sImage)
        Dim oLoaded As NewsletterEditor = Reload(abPayload)

        ' The loaded image is expected in the document's ImagePath under its original file name,
        ' and the img src is expected to point to the file URI of that copy.
        Dim sCopy As String = Path.Combine(oLoaded.ImagePath, Path.GetFileName(sImage))
        Assert.Equal(New Byte() {1, 2, 3, 4}, File.ReadAllBytes(sCopy))
        Assert.Contains(New Uri(sCopy).AbsoluteUri, oLoaded.Blocks("b1").OuterHtml)
    End Sub

    <Fact>
    Public Sub DamagedOrMissingFileLoadsNoDocument()
        Dim sError As String = Nothing
        ' Three bad inputs must each give Nothing and an error text: JSON that stops in the
        ' middle, well-formed JSON without the newsletter Format marker, and no payload at all.
        Assert.Null(NewsletterEditor.FromFilePayload(Encoding.UTF8.GetBytes("{""Format"": ""GarroVo.Newsletter"", ""Blocks"": [{"), Nothing, False, sError, True))
        Assert.False(String.IsNullOrEmpty(sError))

        sError = Nothing
        Assert.Null(NewsletterEditor.FromFilePayload(Encoding.UTF8.GetBytes("{""Title"": ""not a newsletter""}"), Nothing, False, sError, True))
        Assert.False(String.IsNullOrEmpty(sError))

        sError = Nothing
        Assert.Null(NewsletterEditor.FromFilePayload(Nothing, Nothing, False, sError, True))
        Assert.False(String.IsNullOrEmpty(sError))
    End Sub

    <Fact>
    Public Sub ExportHtmlHoldsThePageContentWithoutEditorMarkup()
        Dim oDoc As NewsletterEditor = DialogTests.NewDocument()
        oDoc.Blocks.Add(New HtmlBlock("b1", "<table id=""b1"" class=""mle-selected news"" data-mle-state=""1""><tr><td contenteditable=""true"">Hello readers<div data-mle-editor=""drop"">DROP HERE</div><a href=""#viewonline"">online</a></td></tr></table>"), "", "")
        oDoc.Title = "Issue 7"
        oDoc.BodyWidth = 580

        ' The export must drop everything the editor adds to the page: the drop zone with its
        ' text, the data-mle attributes, contenteditable and the mle-selected class. The other
        ' class, news, stays, and the title and body width come from the document's properties.
        Dim sHtml As String = oDoc.GetExportHtml()

        Assert.Contains("Hello readers", sHtml)
        Assert.Contains("<title>Issue 7</title>", sHtml)
        Assert.Contains("width=""580""", sHtml)
        Assert.Contains("class=""news""", sHtml)
        Assert.DoesNotContain("DROP HERE", sHtml)
        Assert.DoesNotContain("data-mle", sHtml)
        Assert.DoesNotContain("contenteditable", sHtml)
        Assert.DoesNotContain("mle-selected", sHtml)

        ' With MenuSource.Email and these arguments, the result is a fragment with no html
        ' element, and it must contain both the passed "Short text" and the address.
        Dim sMail As String = oDoc.BuildExportHtml(oDoc.sDefaultBrowserHtml, False, True, NewsletterEditor.MenuSource.Email, 580, False, False, "Short text", "Issue 7", "https://example.org/7", True)
        Assert.Contains("https://example.org/7", sMail)
        Assert.Contains("Short text", sMail)
        Assert.DoesNotContain("<html", sMail)
    End Sub

    <Fact>
    Public Sub ImageDestinationHandlerRedirectsOrCancelsTheExport()
        Dim oDoc As NewsletterEditor = DialogTests.NewDocument()
        oDoc.Blocks.Add(New HtmlBlock("b1", "<table id=""b1""><tr><td><img src=""file:///tmp/pic.png""><img src=""https://example.org/x.png""></td></tr></table>"), "", "")
        Dim iCalls As Integer = 0
        Dim bCancel As Boolean = False
        Dim oHandler As NewsletterEditor.ImageDestinationHandler =
            Sub(sender, e)
                iCalls += 1
                Assert.Equal("png", e.Extension)
                e.FilePath = "cid:pic"
                e.Cancel = bCancel
            End Sub
        AddHandler oDoc.ImageLeavesOutput, oHandler

        Dim sHtml As String = oDoc.GetExportHtml()
        ' Only the file image raised the event, and its src became the handler's FilePath. The
        ' https image stays as it was.
        Assert.Equal(1, iCalls)
        Assert.Contains("src=""cid:pic""", sHtml)
        Assert.Contains("https://example.org/x.png", sHtml)

        ' With Cancel set, the whole export is abandoned and an empty string is returned.
        bCancel = True
        Assert.Equal(String.Empty, oDoc.GetExportHtml())
    End Sub

End Class
