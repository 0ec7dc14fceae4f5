Imports System.Drawing
Imports System.IO
Imports Xunit
Imports GarroVo

''' <summary>
''' The newsletter leaving the editor: ExportForm made as RunExport makes it (after the licence
''' gate), the link check and the PDF report, from a small newsletter with one image and two links.
''' </summary>
Public Class ExportTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path, named with a fresh GUID in "N"
    ''' form, so parallel runs stay apart; Dispose deletes it with everything inside.
    ''' </summary>
    Private ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "export-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The one-block newsletter that every test exports, built once per test in the constructor.
    ''' </summary>
    Private ReadOnly m_oDoc As NewsletterEditor

    Public Sub New()
        Directory.CreateDirectory(m_sDir)
        ' A real 40×30 PNG on disk gives the exports an image file to copy or embed, and lets the
        ' standard test compare its size afterwards.
        Dim sImage As String = Path.Combine(m_sDir, "photo.png")
        Using oBitmap As New Bitmap(40, 30)
            oBitmap.Save(sImage, System.Drawing.Imaging.ImageFormat.Png)
        End Using
        m_oDoc = DialogTests.NewDocument()
        m_oDoc.Title = "Spring news"
        ' The image is referenced by its file URI. The block holds two links: one with a full
        ' address and one whose address is only the scheme, which the link check is expected to
        ' count.
        m_oDoc.Blocks.Add(New HtmlBlock("b1", "<table id=""b1""><tr><td><h1>Spring</h1><img src=""" & New Uri(sImage).AbsoluteUri & """>" &
                                              "<a href=""https://example.com/sale"">Sale</a> <a href=""http://"">Shop</a></td></tr></table>"), "", "")
        ' These settings are stored through AppUtilities before any ExportForm is made, so every
        ' mode starts from the same choices.
        AppUtilities.SaveSetting("ExportIsEml", False)
        AppUtilities.SaveSetting("ExportImageFolder", True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_sDir, True)
    End Sub

    ''' <summary>
    ''' Builds the form the way RunExport does, with the document's default browser HTML, its title
    ''' and its mailing file name. Only the mode differs between tests.
    ''' </summary>
    Private Function NewExport(ByVal eMode As ExportForm.WorkingMode) As ExportForm
        Return New ExportForm(m_oDoc, m_oDoc.sDefaultBrowserHtml, String.Empty, Nothing, eMode, m_oDoc.Title, m_oDoc.MailingFilename)
    End Function

    <Fact>
    Public Sub StandardExportSavesTheImagesAndPointsTheHtmlAtThem()
        Dim sFile As String = Path.Combine(m_sDir, "out", "spring.html")
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        Using oForm As ExportForm = NewExport(ExportForm.WorkingMode.Standard)
            oForm.ExportToFile(sFile)
            Assert.Equal(sFile, oForm.Campaign)
        End Using
        Dim oHtml As New HtmlAgilityPack.HtmlDocument()
        oHtml.Load(sFile)
        Dim sSource As String = oHtml.DocumentNode.SelectSingleNode("//img").GetAttributeValue("src", "")
        ' The expected path is relative to the HTML file: its base name "spring" plus "_files",
        ' with the first image numbered 001 and keeping its .png extension.
        Assert.Equal("spring_files/image001.png", sSource)
        ' Reopening the copied file and finding it 40×30 shows the image was written out, not
        ' merely renamed in the markup.
        Using oImage As Image = Image.FromFile(Path.Combine(m_sDir, "out", sSource))
            Assert.Equal(New Size(40, 30), oImage.Size)
        End Using
    End Sub

    <Fact>
    Public Sub EmailModeHandsTheServerTheMessageWithItsImageInline()
        Using oServer As New SmtpServer.SmtpServer(), oForm As ExportForm = NewExport(ExportForm.WorkingMode.Email)
            ' The server address is saved before SendEmail and cleared in Finally, so a failed
            ' send does not leave this local port in the settings for later tests.
            AppUtilities.SaveSetting("SmtpServer", "127.0.0.1:" & oServer.Port)
            Try
                oForm.SendEmail("reader@example.com")
            Finally
                AppUtilities.SaveSetting("SmtpServer", Nothing)
            End Try
            Dim sMessage As String = Nothing
            ' TryTake waits up to 10 000 ms for the server to collect the message, since delivery
            ' may finish after SendEmail returns.
            Assert.True(oServer.Messages.TryTake(sMessage, 10000))
            Assert.Contains("Subject: Spring news", sMessage)
            Assert.Contains("To: reader@example.com", sMessage)
            ' The image part's Content-ID is read from its header; an empty group means no inline
            ' part was found.
            Dim sId As String = System.Text.RegularExpressions.Regex.Match(sMessage, "Content-ID: <([^>]+)>", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
            Assert.NotEqual("", sId)
            ' Removing "=" followed by CRLF undoes quoted-printable soft line breaks, so a cid
            ' reference split across lines in the body still matches.
            Assert.Contains("cid:" & sId, sMessage.Replace("=" & vbCrLf, ""))
        End Using
    End Sub

    <Fact>
    Public Sub OutlookReceivesTheExportedMessageAsMailItem()
        Dim sFile As String = Path.Combine(m_sDir, "outlook.eml")
        Using oForm As ExportForm = NewExport(ExportForm.WorkingMode.Outlook)
            oForm.ExportToFile(sFile)
        End Using
        ' What RunExport's SendMailWithAttachment does with the file.
        Dim oMessage As Microsoft.Office.Interop.Outlook.MailItem = CType(CreateObject("Outlook.Application").CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem), Microsoft.Office.Interop.Outlook.MailItem)
        oMessage.Subject = m_oDoc.Title
        Dim sHeaders As String = String.Empty
        ' The headers string is passed as the failure message, so a failed read shows what was
        ' gathered.
        Assert.True(MailClientLocator.GetInternetHeadersFromFile(oMessage, sFile, sHeaders), sHeaders)
        oMessage.Display()

        Assert.Contains("<h1>Spring</h1>", oMessage.HTMLBody)
        Dim oAttachment As Microsoft.Office.Interop.Outlook.Attachment = Assert.Single(oMessage.Attachments)
        ' The attachment's display name must be the one the HTML body refers to through cid.
        Assert.Contains("cid:" & oAttachment.DisplayName, oMessage.HTMLBody)
        Assert.Contains("Subject: Spring news", File.ReadAllText(oMessage.SavedPath))
    End Sub

    <Fact>
    Public Sub LinkCheckFindsTheBrokenLink()
        Using oDialog As New LinksDialog(m_oDoc, Nothing)
            ' Of the two links in the block, exactly one is expected to be reported.
            Assert.Equal(1, oDialog.CheckLinks())
        End Using
    End Sub

    <Fact>
    Public Sub ReportWritesAPdf()
        Dim sFile As String = Path.Combine(m_sDir, "spring.pdf")
        Using oForm As New PdfExportForm(m_oDoc, m_oDoc.sDefaultBrowserHtml, String.Empty, Nothing, m_oDoc.Title, m_oDoc.MailingFilename)
            oForm.ExportToPdf(sFile)
        End Using
        Using oPdf As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(sFile, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            ' The small block fits on one page, and the document's title is carried into the PDF's
            ' info.
            Assert.Equal(1, oPdf.PageCount)
            Assert.Equal("Spring news", oPdf.Info.Title)
        End Using
    End Sub

End Class
