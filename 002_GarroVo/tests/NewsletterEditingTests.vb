Imports System.Drawing
Imports Xunit
Imports GarroVo

''' <summary>
''' The rules of the document's selection, editing and clipboard members that need no page:
''' link checks, what a paste takes, cell shifts and their limits, format declarations.
''' </summary>
Public Class NewsletterEditingTests

    <Fact>
    Public Sub LinksWithoutUsableAddressAreInvalid()
        Assert.False(NewsletterEditor.HasInvalidLinks("<p><a href=""https://example.com/a"">x</a> <a href=""mailto:me@example.com"">m</a> <a href=""[unsubscribe]"">u</a> <a name=""top""></a></p>"))
        Assert.True(NewsletterEditor.HasInvalidLinks("<a href=""#"">x</a>"))
        Assert.True(NewsletterEditor.HasInvalidLinks("<a href=""http://"">x</a>"))
        Assert.True(NewsletterEditor.HasInvalidLinks("<a href=""mailto:nobody"">x</a>"))
        Assert.True(NewsletterEditor.HasInvalidLinks("<a>x</a>"))
    End Sub

    <Fact>
    Public Sub PasteTakesCopiesOnlyWhereTheyFit()
        ' PasteKindFor returns the copied kind where it fits the target and None where it does
        ' not. Cell style fits a cell and borders fit a block, but cell style on a block and an
        ' image on a button are refused.
        Assert.Equal(NewsletterEditor.StyleOption.CellStyle, NewsletterEditor.PasteKindFor(NewsletterEditor.StyleOption.CellStyle, NewsletterEditor.ElementKind.Cell, False, False))
        Assert.Equal(NewsletterEditor.StyleOption.None, NewsletterEditor.PasteKindFor(NewsletterEditor.StyleOption.CellStyle, NewsletterEditor.ElementKind.Block, False, False))
        Assert.Equal(NewsletterEditor.StyleOption.StyleBorders, NewsletterEditor.PasteKindFor(NewsletterEditor.StyleOption.StyleBorders, NewsletterEditor.ElementKind.Block, False, False))
        Assert.Equal(NewsletterEditor.StyleOption.None, NewsletterEditor.PasteKindFor(NewsletterEditor.StyleOption.Image, NewsletterEditor.ElementKind.Button, False, False))
        ' With both flags True, a copied block is taken even onto an image. With no element as the
        ' target, the last flag decides between Text and None.
        Assert.Equal(NewsletterEditor.StyleOption.Block, NewsletterEditor.PasteKindFor(NewsletterEditor.StyleOption.Block, NewsletterEditor.ElementKind.Image, True, True))
        Assert.Equal(NewsletterEditor.StyleOption.Text, NewsletterEditor.PasteKindFor(NewsletterEditor.StyleOption.CellStyle, NewsletterEditor.ElementKind.None, True, True))
        Assert.Equal(NewsletterEditor.StyleOption.None, NewsletterEditor.PasteKindFor(NewsletterEditor.StyleOption.CellStyle, NewsletterEditor.ElementKind.None, True, False))
    End Sub

    <Fact>
    Public Sub PastedBordersReplaceOnlyTheBorders()
        Dim sTarget As String = "border-left: 1px solid red; padding: 4px; background-color: #fff"
        Dim sSource As String = "border-top: 2px dotted blue; padding: 9px"
        ' StylePartOf turns the borders option into a part mask for MergeCss. The merge must take
        ' border-top from the source and drop the target's border-left. It must keep the target's
        ' padding of 4px and its background, and ignore the source's padding of 9px.
        Dim sResult As String = NewsletterEditor.MergeCss(sTarget, sSource, NewsletterEditor.StylePartOf(NewsletterEditor.StyleOption.StyleBorders))
        Assert.Equal("2px dotted blue", NewsletterEditor.CssValue(sResult, "border-top"))
        Assert.Equal(String.Empty, NewsletterEditor.CssValue(sResult, "border-left"))
        Assert.Equal("4px", NewsletterEditor.CssValue(sResult, "padding"))
        Assert.Equal("#fff", NewsletterEditor.CssValue(sResult, "background-color"))
    End Sub

    <Fact>
    Public Sub CellContentsShiftWithinTheBlockGridOnly()
        Dim oDoc As NewsletterEditor = DialogTests.NewDocument()
        ' The grid has one row holding c1 and c2. Shifts past the left, top or right edge return
        ' False. Shifting c1 right must mark the block changed and put Beta before Alpha.
        Dim oBlock As HtmlBlock = oDoc.Blocks.Add("<table id=""b1""><tr><td id=""c1"">Alpha</td><td id=""c2"">Beta</td></tr></table>", "", "")
        Assert.False(oDoc.ShiftCellLeft("c1"))
        Assert.False(oDoc.ShiftCellUp("c1"))
        Assert.False(oDoc.ShiftCellRight("c2"))
        Assert.True(oDoc.ShiftCellRight("c1"))
        Assert.True(oBlock.HasChanged)
        Assert.True(oBlock.OuterHtml.IndexOf("Beta") < oBlock.OuterHtml.IndexOf("Alpha"))
    End Sub

    <Fact>
    Public Sub FormatsBecomeCssDeclarations()
        ' Each format mode maps to one CSS property: size 18 gives 18px, the Less25Percent
        ' line-height step gives 75%, and a colour gives its upper-case hex form.
        Assert.Equal(New KeyValuePair(Of String, String)("font-size", "18px"), NewsletterEditor.FormatDeclaration(NewsletterEditor.ColorMode.Size, 18))
        Assert.Equal(New KeyValuePair(Of String, String)("line-height", "75%"), NewsletterEditor.FormatDeclaration(NewsletterEditor.ColorMode.LineHeight, FontSettings.LineHeightStep.Less25Percent))
        Assert.Equal(New KeyValuePair(Of String, String)("color", "#FF0000"), NewsletterEditor.FormatDeclaration(NewsletterEditor.ColorMode.Forecolor, Color.FromArgb(255, 0, 0)))
    End Sub

    <Fact>
    Public Sub WithoutAPageTheEditingMembersDoNothing()
        ' The document has no page, so each call must return an empty, None or False result
        ' without failing.
        Dim oDoc As NewsletterEditor = DialogTests.NewDocument()
        oDoc.SelectElement(Nothing, False, False)
        oDoc.ClearSelection(False, False, NewsletterEditor.StyleOption.None)
        Assert.Equal(NewsletterEditor.StyleOption.None, oDoc.GetSelectionType(True))
        Assert.False(oDoc.IsTextEditing())
        Assert.False(oDoc.HandleEnterKey())
        Assert.False(oDoc.ContainsInvalidLinks)
        Assert.Equal(String.Empty, oDoc.SelectedElementId)
    End Sub

    <Fact>
    Public Sub FormatWithoutPageHasAnEmptyFontName()
        ' With no page to read the format from, the current text format has an empty font family.
        Assert.Equal(String.Empty, DialogTests.NewDocument().CurrentTextFormat.FontFamily)
    End Sub

End Class
