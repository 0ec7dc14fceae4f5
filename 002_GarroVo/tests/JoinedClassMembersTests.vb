Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit
Imports GarroVo

''' <summary>
''' Members of the joined data classes that the main form calls: a block's undo snapshot and
''' column widths, and the text forms in which icon and link styles are kept.
''' </summary>
Public Class JoinedClassMembersTests

    ''' <summary>
    ''' Two cells of widths 100 and 200. The {0} placeholder takes the table's style, so the same
    ''' block can be built with and without mso-hide.
    ''' </summary>
    Private Const TWO_CELLS As String = "<table id=""b1"" style=""{0}""><tr><td id=""c1"" width=""100"">A</td><td id=""c2"" width=""200"">B</td></tr></table>"

    <Fact>
    Public Sub BlockSnapshotPutsTheBlockBack()
        Dim oBlock As HtmlBlock = HtmlBlock.FromHtml(String.Format(TWO_CELLS, ""), "b1", Nothing)
        ' ContentData is taken before the HTML is replaced and the block is locked. It is then put
        ' back through Attributes, and LoadAttributes is called. After both steps, the old HTML
        ' and the unlocked state must be back.
        Dim abBefore As Byte() = oBlock.ContentData
        oBlock.OuterHtml = "<table id=""b1""><tr><td id=""c1"">Z</td></tr></table>"
        oBlock.Locked = True
        oBlock.Attributes = abBefore
        oBlock.LoadAttributes()
        Assert.Contains(">A</td>", oBlock.OuterHtml)
        Assert.False(oBlock.IsLocked)
    End Sub

    <Fact>
    Public Sub ColumnWidthsGoBackIntoTheCells()
        Dim oBlock As HtmlBlock = HtmlBlock.FromHtml(String.Format(TWO_CELLS, ""), "b1", Nothing)
        ' CellWidths gives the cells' widths from left to right as comma-separated text, and
        ' ColumnWidths writes such text back into the cells. The two therefore form an undo pair,
        ' as the restore to "100,200" shows.
        Dim sBefore As String = oBlock.CellWidths
        Assert.Equal("100,200", sBefore)
        oBlock.ColumnWidths = "250,50"
        Assert.Contains("width=""250""", oBlock.OuterHtml)
        oBlock.ColumnWidths = sBefore
        Assert.Equal("100,200", oBlock.CellWidths)
    End Sub

    <Fact>
    Public Sub BlockHiddenByMsoHideIsInvisibleForOutlook()
        ' The style mso-hide: all marks the block as invisible for Outlook, while the style
        ' color:red does not.
        Assert.True(HtmlBlock.FromHtml(String.Format(TWO_CELLS, "mso-hide: all"), "b1", Nothing).isInvisibleForOutlook)
        Assert.False(HtmlBlock.FromHtml(String.Format(TWO_CELLS, "color:red"), "b1", Nothing).isInvisibleForOutlook)
    End Sub

    <Fact>
    Public Sub IconStyleTextGivesTheSameSettingsBack()
        Dim oStyle As New IconSettings With {.Roundness = 50, .Size = IconSettings.IconSizeOption.Size48, .ColorScheme = IconSettings.IconColorScheme.Monochrome, .Spacing = 6, .OuterMargins = New Padding(1, 2, 3, 4)}
        ' The Html of one style is fed into the SocialList of another. The copy's Html must equal
        ' the original's SocialText, and its size and outer margins must survive the round trip.
        Dim oCopy As New IconSettings With {.SocialList = oStyle.Html}
        Assert.Equal(oStyle.SocialText, oCopy.Html)
        Assert.Equal(IconSettings.IconSizeOption.Size48, oCopy.Size)
        Assert.Equal(New Padding(1, 2, 3, 4), oCopy.OuterMargins)
    End Sub

    <Fact>
    Public Sub LinkStyleTextGivesTheSameStyleBack()
        Dim oStyle As New LinkStyle With {.TextColor = Color.FromArgb(255, 10, 20, 30), .UnderLineStyle = LinkStyle.UnderlineMode.None, .FontStyle = FontStyle.Bold Or FontStyle.Italic}
        ' The LinkMode text of one style goes into the LinkStyle of another. The name, the bold
        ' italic font style and the no-underline mode must come back.
        Dim oCopy As New LinkStyle With {.LinkStyle = oStyle.LinkMode}
        Assert.Equal(oStyle.Name, oCopy.Name)
        Assert.Equal(FontStyle.Bold Or FontStyle.Italic, oCopy.FontStyle)
        Assert.Equal(LinkStyle.UnderlineMode.None, oCopy.UnderLineStyle)
    End Sub

    <Fact>
    Public Sub ColoursAreReadInEachFormTheStylesKeep()
        ' ParseColor reads an ARGB integer written as text, an rgb() form and a hex form.
        ' ToHtmlColor writes hex in upper case, so "#0a0b0c" comes back as "#0A0B0C".
        Assert.Equal(Color.FromArgb(255, 1, 2, 3).ToArgb, Choices.ParseColor(CStr(Color.FromArgb(255, 1, 2, 3).ToArgb)).ToArgb)
        Assert.Equal(Color.FromArgb(255, 1, 2, 3).ToArgb, Choices.ParseColor("rgb(1, 2, 3)").ToArgb)
        Assert.Equal("#0A0B0C", Choices.ToHtmlColor(Choices.ParseColor("#0a0b0c")))
    End Sub

End Class
