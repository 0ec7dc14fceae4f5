Imports Xunit
Imports GarroVo

''' <summary>
''' The document's members written from the main form's calls (NewsletterEditor.More.vb) whose
''' rules need no page: the undo bytes of a body resize, the images a block add fits anew, the
''' mail-service check, the social icons that shrink to their cell and the resize bands of a cell.
''' </summary>
Public Class NewsletterMoreTests

    <Fact>
    Public Sub BodyResizeUndoBytesPutTheDocumentBack()
        Dim oDoc As NewsletterEditor = NewsletterBlocksTests.DocumentWith("<table id=""b1""><tr><td id=""c1"">Hello</td></tr></table>")
        oDoc.SetBodyWidth(640)
        Dim abUndo As Byte() = oDoc.GetBodyResizeUndoData(False, True)
        oDoc.SetBodyWidth(500)
        Dim sError As String = Nothing
        Dim oBack As NewsletterEditor = NewsletterEditor.FromFilePayload(abUndo, Nothing, True, sError, True)
        Assert.Equal(640, oBack.BodyWidth)
        Assert.Contains("Hello", oBack.Blocks("b1").OuterHtml)
    End Sub

    <Fact>
    Public Sub BlockAddFitsOnlyTheImagesThatFollowTheirCell()
        Dim oDoc As NewsletterEditor = NewsletterBlocksTests.DocumentWith("<table id=""b1""><tr><td id=""c1"">" &
            "<img id=""i1"" data-kind=""image"" data-percent=""50"" src=""a.png"" width=""100"">" &
            "<img id=""i2"" data-kind=""image"" src=""b.png"" width=""80""></td></tr></table>")
        Assert.Equal({"i1"}, oDoc.GetBlockImages().ToArray())
    End Sub

    ''' <summary>Valid 2, CanSpamNotFound 3, UnsubscribeNotFound 4, AllNotFound 5, Invalid 1.</summary>
    <Theory>
    <InlineData("<a href=""{{system.unsubscribeLink}}"">Unsubscribe</a> {{company.Address}}", 2)>
    <InlineData("<a href=""#"">Unsubscribe</a>", 3)>
    <InlineData("<p>{{company.Address}}</p>", 4)>
    <InlineData("<p>Hello</p>", 5)>
    <InlineData("", 1)>
    Public Sub MailServiceContentNeedsUnsubscribeAndAddress(ByVal sHtml As String, ByVal iExpected As Integer)
        Assert.Equal(CType(iExpected, NewsletterEditor.ValidationResult), NewsletterEditor.CheckFormContent(sHtml))
    End Sub

    <Fact>
    Public Sub SocialIconsShrinkUntilTheyFitTheCell()
        ' Six 64 px icons with 4 px after each need 408 px; at 24 px they need 168.
        Assert.Equal(IconSettings.IconSizeOption.Size24, NewsletterEditor.FittingIconSize(6, 4, 200, IconSettings.IconSizeOption.Size64))
        Assert.Equal(IconSettings.IconSizeOption.Size48, NewsletterEditor.FittingIconSize(6, 4, 320, IconSettings.IconSizeOption.Size64))
        Assert.Equal(IconSettings.IconSizeOption.Size32, NewsletterEditor.FittingIconSize(2, 4, 600, IconSettings.IconSizeOption.Size32))
    End Sub

    <Fact>
    Public Sub CellEdgesResizeColumnsAndRows()
        Dim rc As New Drawing.Rectangle(10, 10, 100, 50)
        Assert.Equal(NewsletterEditor.ResizePart.Column, NewsletterEditor.ResizeEdgeOf(rc, New Drawing.Point(112, 30)))
        Assert.Equal(NewsletterEditor.ResizePart.Row, NewsletterEditor.ResizeEdgeOf(rc, New Drawing.Point(50, 58)))
        Assert.Equal(NewsletterEditor.ResizePart.None, NewsletterEditor.ResizeEdgeOf(rc, New Drawing.Point(50, 30)))
        Assert.Equal(NewsletterEditor.ResizePart.None, NewsletterEditor.ResizeEdgeOf(rc, New Drawing.Point(200, 30)))
    End Sub

End Class
