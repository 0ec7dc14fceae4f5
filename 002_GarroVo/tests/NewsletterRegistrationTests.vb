Imports Xunit
Imports GarroVo

''' <summary>
''' The document's registration members (kvs/gnn, kvr/gnm) that the main form's registration
''' check calls, and the paragraph-space rule that HasDecreasedParagraphSpace shares with the form's ApplyFormatFlag.
''' </summary>
Public Class NewsletterRegistrationTests

    ''' <summary>
    ''' Starts from a new document and adds each given block, passing empty strings for Add's other
    ''' two arguments. With no blocks, the document stays as NewDocument made it.
    ''' </summary>
    Private Shared Function DocumentWith(ByVal ParamArray aoBlocks As HtmlBlock()) As NewsletterEditor
        Dim oDoc As NewsletterEditor = DialogTests.NewDocument()
        For Each oBlock As HtmlBlock In aoBlocks
            oDoc.Blocks.Add(oBlock, "", "")
        Next
        Return oDoc
    End Function

    <Fact>
    Public Sub BlocksThatNeedRegistrationAreRemovedLockedOrNot()
        ' Block "own" has no FactoryId, while "fac" has FactoryId 7 and is Locked. The test
        ' therefore expects gnn to take out a locked block as well.
        Dim oDoc As NewsletterEditor = DocumentWith(
            New HtmlBlock("own", "<table id=""own""><tr><td>A</td></tr></table>"),
            New HtmlBlock("fac", "<table id=""fac""><tr><td>B</td></tr></table>") With {.FactoryId = 7, .Locked = True})
        Dim sError As String = String.Empty
        ' kvs is True while the block with a FactoryId is present, and False once gnn has run.
        Assert.True(oDoc.kvs)
        Assert.True(oDoc.gnn(sError))
        Assert.False(oDoc.kvs)
        ' Only the block without a FactoryId is left.
        Assert.Equal({"own"}, oDoc.Blocks.Cast(Of HtmlBlock).Select(Function(b) b.Id).ToArray)
        ' A second gnn finds nothing to take out, so it returns False and leaves sError as the
        ' empty string it was given.
        Assert.False(oDoc.gnn(sError))
        Assert.Equal(String.Empty, sError)
    End Sub

    <Fact>
    Public Sub DemoContentIsTakenOutAndTheRestStays()
        ' Only the image carries data-demologo. After gnm, the block must still hold "Hello" but
        ' no longer reference logo.png.
        Dim oDoc As NewsletterEditor = DocumentWith(New HtmlBlock("b1", "<table id=""b1""><tr><td>Hello<img data-demologo=""1"" src=""logo.png""></td></tr></table>"))
        Dim sError As String = String.Empty
        Assert.True(oDoc.kvr)
        Assert.True(oDoc.gnm(sError))
        Assert.False(oDoc.kvr)
        Dim sHtml As String = oDoc.Blocks("b1").OuterHtml
        Assert.Contains("Hello", sHtml)
        Assert.DoesNotContain("logo.png", sHtml)
        ' gnm run a second time has nothing left to do, so it returns False.
        Assert.False(oDoc.gnm(sError))
    End Sub

    <Fact>
    Public Sub DecreasedParagraphSpaceIsWhatApplyFormatFlagWrites()
        ' Adds margin-top 0 and then margin-bottom 0 onto a declaration that already holds another
        ' property, so "color:red" must not disturb the check.
        Dim sOn As String = NewsletterEditor.SetCssValue(NewsletterEditor.SetCssValue("color:red", "margin-top", "0"), "margin-bottom", "0")
        Assert.True(NewsletterEditor.HasNoParagraphSpace(sOn))
        ' Spaces after the colons and a "0px" unit also count as zero.
        Assert.True(NewsletterEditor.HasNoParagraphSpace("margin-top: 0px; margin-bottom: 0px"))
        ' Emptying margin-bottom through SetCssValue must make the check fail, so a zero
        ' margin-top alone is not enough.
        Assert.False(NewsletterEditor.HasNoParagraphSpace(NewsletterEditor.SetCssValue(sOn, "margin-bottom", String.Empty)))
        ' A nonzero bottom margin fails even when the top margin is zero.
        Assert.False(NewsletterEditor.HasNoParagraphSpace("margin-top:0; margin-bottom:8px"))
    End Sub

End Class
