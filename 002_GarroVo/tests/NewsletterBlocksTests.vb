Imports Xunit
Imports GarroVo

''' <summary>
''' The document's blocks and cells (part 3): block widths and percents, cell joins and the style
''' templates. Mono's WebBrowser shows no page, so the document works from its blocks' HTML.
''' </summary>
Public Class NewsletterBlocksTests

    ''' <summary>A document of one block b1 with the HTML sBlockHtml.</summary>
    Friend Shared Function DocumentWith(ByVal sBlockHtml As String) As NewsletterEditor
        Dim oDoc As NewsletterEditor = DialogTests.NewDocument()
        oDoc.Blocks.Add(New HtmlBlock("b1", sBlockHtml), "", "")
        Return oDoc
    End Function

    <Fact>
    Public Sub BlockWidthIsItsPercentOfTheBodyWidth()
        Dim oDoc As NewsletterEditor = DocumentWith("<table id=""b1"" width=""80%""><tr><td id=""c1"">A</td></tr></table>")
        ' A block of 80% on a body of 600 px gives 600 × 0.8 = 480 for its cell c1. An absolute
        ' spec of 320px keeps 320 whatever the base width is.
        oDoc.SetBodyWidth(600)
        Assert.Equal(480, oDoc.GetBlockWidth("c1"))
        Assert.Equal(320, NewsletterEditor.WidthFromSpec("320px", 600))
    End Sub

    <Fact>
    Public Sub BaseWidthGrowsUntilEachBlockGetsItsMinimum()
        ' A block of 50% that needs 300 px asks for a base of 600; one of 75% needing 300 for 400.
        Dim lst As New List(Of KeyValuePair(Of Double, Integer)) From {
            New KeyValuePair(Of Double, Integer)(50, 300), New KeyValuePair(Of Double, Integer)(75, 300)}
        ' The base is the largest of the given width and each block's need: max(500, 600, 400) =
        ' 600. A given width of 700 already meets both needs and is kept.
        Assert.Equal(600, NewsletterEditor.BaseWidthForPercents(500, lst))
        Assert.Equal(700, NewsletterEditor.BaseWidthForPercents(700, lst))
    End Sub

    <Fact>
    Public Sub ColumnPercentsAddUpToAHundred()
        ' Each percent is the column's share of the total of 600, to one decimal: 150/600 = 25,
        ' 200/600 = 33.3 and 250/600 = 41.7. Three equal widths must still sum to 100, and a zero
        ' width makes the result Nothing.
        Assert.Equal(New Double() {25, 33.3, 41.7}, NewsletterEditor.ColumnPercents({150, 200, 250}))
        Assert.Equal(100.0, NewsletterEditor.ColumnPercents({100, 100, 100}).Sum(), 6)
        Assert.Null(NewsletterEditor.ColumnPercents({100, 0}))
    End Sub

    <Fact>
    Public Sub JoiningCellsSideBySideMergesThemIntoTheLeftOneAndSplittingUndoesIt()
        Dim oDoc As NewsletterEditor = DocumentWith("<table id=""b1""><tr><td id=""l"">A</td><td id=""r"">B</td></tr></table>")
        Dim sTarget As String = String.Empty
        ' Joining r to the left merges it into l. sTarget is set ByRef to the surviving id l, and
        ' l gets colspan 2 with both contents in order. The cell r is gone from the block.
        Assert.Equal(NewsletterEditor.JoinResult.Success, oDoc.JoinCellLeft("r", sTarget))
        Assert.Equal("l", sTarget)
        Dim oCell As System.Web.UI.HtmlControls.HtmlTableCell = oDoc.Blocks("b1").FindCell("l")
        Assert.Equal(2, oCell.ColSpan)
        Assert.Equal("AB", oCell.InnerHtml)
        Assert.Null(oDoc.Blocks("b1").FindCell("r"))
        Assert.Contains("colspan=""2""", oDoc.Blocks("b1").OuterHtml)
        ' Splitting the joined cell gives the row its two cells again.
        Assert.True(oDoc.SplitJoinedCell("l"))
        ' After the split, the grid's row has two cells again, and CanSplitCell on l is then
        ' False.
        Assert.Equal(2, oDoc.Blocks("b1").Grid().Rows(0).Cells.Count)
        Assert.False(oDoc.CanSplitCell("l"))
    End Sub

    <Fact>
    Public Sub JoiningCellsAboveEachOtherDropsTheEmptiedRow()
        Dim oDoc As NewsletterEditor = DocumentWith("<table id=""b1""><tr><td id=""t"">A</td></tr><tr><td id=""d"">B</td></tr></table>")
        Dim sTarget As String = String.Empty
        ' Joining t with d below empties d's row. That row must be dropped, and t's rowspan must
        ' not stay above 1, since no second row is left to span.
        Assert.Equal(NewsletterEditor.JoinResult.Success, oDoc.JoinCellDown("t", sTarget))
        Assert.Equal(1, oDoc.Blocks("b1").Grid().Rows.Count)
        Assert.True(oDoc.Blocks("b1").FindCell("t").RowSpan <= 1)
    End Sub

    <Fact>
    Public Sub JoinsAcrossJoinedCellsOrTheEdgeAreRefused()
        ' In the grid, tall spans the first two rows beside x and y, and wide spans both columns
        ' of the third row.
        Dim sHtml As String = "<table id=""b1""><tr><td id=""tall"" rowspan=""2"">A</td><td id=""x"">B</td></tr>" &
                              "<tr><td id=""y"">C</td></tr><tr><td id=""wide"" colspan=""2"">D</td></tr></table>"
        Dim oDoc As NewsletterEditor = DocumentWith(sHtml)
        Dim sTarget As String = String.Empty
        ' Each refused join returns its own reason. A horizontal join from the row-spanning cell
        ' and a vertical join from y onto the column-spanning cell below are refused, and a left
        ' join from tall, which has no cell on its left, gives Failed. In every case tall keeps
        ' its rowspan of 2.
        Assert.Equal(NewsletterEditor.JoinResult.HJoinNotAllowedOnVJoinedCells, oDoc.JoinCellRight("tall", sTarget))
        Assert.Equal(NewsletterEditor.JoinResult.VJoinNotAllowedOnHJoinedCells, oDoc.JoinCellDown("y", sTarget))
        Assert.Equal(NewsletterEditor.JoinResult.Failed, oDoc.JoinCellLeft("tall", sTarget))
        Assert.Equal(2, oDoc.Blocks("b1").FindCell("tall").RowSpan)
    End Sub

    <Fact>
    Public Sub StyleTemplateOptionsTakeTheirPartOnly()
        ' For the same ImageStyle option, TemplateParts leaves Font out while ButtonTemplateParts
        ' includes it. The borders option maps to Borders alone.
        Assert.Equal(NewsletterEditor.TemplatePart.Borders, NewsletterEditor.TemplateParts(NewsletterEditor.StyleOption.ImageStyleBorders))
        Assert.Equal(0, CInt(NewsletterEditor.TemplateParts(NewsletterEditor.StyleOption.ImageStyle) And NewsletterEditor.TemplatePart.Font))
        Assert.NotEqual(0, CInt(NewsletterEditor.ButtonTemplateParts(NewsletterEditor.StyleOption.ImageStyle) And NewsletterEditor.TemplatePart.Font))
        ' MergeStyle with Borders drops the target's border declaration and keeps color and
        ' padding in their order. It then appends the source's border:none, with a semicolon
        ' closing each declaration.
        Assert.Equal("color:red;padding:3px;border:none;",
                     NewsletterEditor.MergeStyle("color:red;border:1px solid #000;padding:3px", "border:none;", NewsletterEditor.TemplatePart.Borders))
    End Sub

End Class
