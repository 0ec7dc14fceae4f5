Imports System.Drawing
Imports System.Text
Imports Xunit
Imports GarroVo

''' <summary>
''' Members that the main form calls on its helper classes: the composits' undo snapshot, the
''' renewal of a copied block's guids, the button style's copy and the drag job.
''' </summary>
Public Class FormCalledMembersTests

    <Fact>
    Public Sub CompositsSnapshotPutsTheRegistryBack()
        ' Data is read once as a byte array before three changes are made: an entry is removed,
        ' another is added and the border colour is cleared. Assigning those bytes to Snapshot
        ' must undo all three changes, and the final Data must equal abBefore byte for byte.
        Dim oRegistry As New ElementRegistry()
        oRegistry.Add("k1", New ElementCollection())
        oRegistry.MergeMsoBorder = "#FF0000"
        Dim abBefore As Byte() = oRegistry.Data
        oRegistry.Remove("k1")
        oRegistry.Add("k2", New ElementCollection())
        oRegistry.MergeMsoBorder = String.Empty
        oRegistry.Snapshot = abBefore
        Assert.True(oRegistry.Contains("k1"))
        Assert.False(oRegistry.Contains("k2"))
        Assert.Equal("#FF0000", oRegistry.MergeMsoBorder)
        Assert.Equal(abBefore, oRegistry.Data)
    End Sub

    <Fact>
    Public Sub RenewGuidsMovesTheCompositToItsNewKey()
        ' The image carries a data-guid and a data-composit key k1 that matches the registry
        ' entry. RenewGuids gets the same registry twice. The test expects True, a new composit
        ' key held by the registry in place of k1, and no trace of the old guid g1.
        Dim oBlock As HtmlBlock = HtmlBlock.FromHtml("<table id=""b1""><tr><td id=""c1""><img data-guid=""g1"" data-composit=""k1"" src=""a.png""></td></tr></table>", "b1", Nothing)
        Dim oRegistry As New ElementRegistry()
        oRegistry.Add("k1", New ElementCollection())
        Assert.True(oBlock.RenewGuids(oRegistry, oRegistry))
        ' The new key cannot be known beforehand, so it is read back from the rewritten HTML
        ' through a capture group instead of being compared to a fixed value.
        Dim oMatch As RegularExpressions.Match = RegularExpressions.Regex.Match(oBlock.OuterHtml, "data-composit=""([^""]+)""")
        Assert.True(oMatch.Success)
        Assert.True(oRegistry.Contains(oMatch.Groups(1).Value))
        Assert.False(oRegistry.Contains("k1"))
        Assert.DoesNotContain("""g1""", oBlock.OuterHtml)
    End Sub

    <Fact>
    Public Sub ButtonStyleCopyIsEqualAndNotShared()
        ' The style holds nested objects (border and title font) so that CopyFrom can be checked
        ' for a deep copy. The copy's border must be a different instance, and raising the copy's
        ' title size from 14 to 20 must leave the original at 14.
        Dim oStyle As New BlockStyle With {.IconColor = Color.Red, .ShadowBlur = 1.5F, .FixedStyles = "a:b;c|d",
            .BorderStyle = New BorderSettings With {.BorderSize = 2, .Roundness = 4},
            .TitleStyle = New FontSettings With {.Family = "Arial, sans-serif", .Size = 14, .Forecolor = Color.Blue}}
        Dim oCopy As New BlockStyle
        oCopy.CopyFrom(oStyle)
        Assert.Equal(oStyle.ButtonMode, oCopy.ButtonMode)
        Assert.NotSame(oStyle.BorderStyle, oCopy.BorderStyle)
        oCopy.TitleStyle.Size = 20
        Assert.Equal(14, oStyle.TitleStyle.Size)
        ' Assigning the text "no style" to ButtonStyle must leave ButtonMode as it was before.
        Dim sBefore As String = oCopy.ButtonMode
        oCopy.ButtonStyle = "no style"
        Assert.Equal(sBefore, oCopy.ButtonMode)
    End Sub

    <Fact>
    Public Sub DragJobReadsTheDraggedElementBesideTheDrag()
        ' The markup has two images, of widths 120 and 300. The job must report 300 in AutoUpdate
        ' while the processed HTML still keeps width 120, so the figure is not the first width in
        ' the markup.
        Dim abHtml As Byte() = Encoding.UTF8.GetBytes("<div><img width=""120"" src=""a.png""><img width=""300""></div>")
        Dim oJob As New AsyncSaveJob(AsyncSaveJob.JobType.LibraryDrag, New NewsletterEditor.BlockDragPayload(Nothing, "1", String.Empty, abHtml, New List(Of NewsletterEditor.BlockImage)))
        ' A second job with no payload is started beside the first, and the assertions expect it
        ' to end in the Error status.
        Dim oFailing As New AsyncSaveJob(AsyncSaveJob.JobType.LibraryDrag, Nothing)
        ' Both jobs are polled every 20 ms until the first job's HTMLCID status reaches Finished
        ' and the second has left Running, giving up after 10 seconds. The asserts below then show
        ' which job did not end.
        Dim dtEnd As Date = Now.AddSeconds(10)
        Do While (oJob.HTMLCIDStatus < AsyncSaveJob.JobStatus.Finished OrElse oFailing.Status = AsyncSaveJob.JobStatus.Running) AndAlso Now < dtEnd
            Threading.Thread.Sleep(20)
        Loop
        Assert.Equal(AsyncSaveJob.JobStatus.Finished, oJob.HTMLCIDStatus)
        Assert.Equal(300, oJob.HTMLCID.AutoUpdate)
        Assert.Contains("width=""120""", oJob.HTMLCID.ProcessedHTML)
        Assert.Equal(AsyncSaveJob.JobStatus.Error, oFailing.Status)
    End Sub

End Class
