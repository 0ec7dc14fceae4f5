Imports Xunit
Imports GarroVo

''' <summary>
''' The rules of the undo history (UndoHistory) and of the states it keeps (HistoryState).
''' </summary>
Public Class UndoHistoryTests

    ' Records the state before (bCommit False) or after (True) a change, as the form's ApplyStyle does.
    Private Shared Sub Record(ByVal oJob As UndoHistory, ByVal oData As Object, ByVal bCommit As Boolean, Optional ByVal sDescription As String = "step", Optional ByVal iWidth As Integer = 600, Optional ByVal abComposite As Byte() = Nothing)
        ' Every state uses ChangeKind.TextEdit and the same element and cell ids. Only the data,
        ' description, width, composite bytes and commit flag vary. The data comes back as
        ' Entry.ControlId in the StepChanged events.
        oJob.AddState(oData, iWidth, HistoryState.ChangeKind.TextEdit, sDescription, "el1", "", 0, 0, 100, "cell1", "el1", "", False, abComposite, bCommit, Nothing)
    End Sub

    ''' <summary>
    ''' Subscribe before the steps to be watched. The list gains one entry for each StepChanged
    ''' event, and an Undo with nothing to undo adds none.
    ''' </summary>
    Private Shared Function Steps(ByVal oJob As UndoHistory) As List(Of UndoHistory.StepEventArgs)
        Dim lst As New List(Of UndoHistory.StepEventArgs)
        AddHandler oJob.StepChanged, Sub(sender As Object, e As UndoHistory.StepEventArgs) lst.Add(e)
        Return lst
    End Function

    <Fact>
    Public Sub UndoThenRedoGivesBackTheStatesInOrder()
        ' Nothing is passed as the only constructor argument. The level limit test passes a second
        ' argument for the limit.
        Dim oJob As New UndoHistory(Nothing)
        Dim lst = Steps(oJob)
        ' Each step is a pair: the state before the change (False), then the state after it
        ' (True), under the same description.
        Record(oJob, "<p>a</p>", False, "first") : Record(oJob, "<p>b</p>", True, "first")
        Record(oJob, "<p>b</p>", False, "second") : Record(oJob, "<p>c</p>", True, "second")
        Assert.Equal("second", oJob.UndoDescription)
        ' The third Undo finds nothing left, so it raises no event. That is why only four events
        ' are expected below.
        oJob.Undo() : oJob.Undo() : oJob.Undo()
        Assert.Equal(0, oJob.UndoCount)
        Assert.Equal("first", oJob.RedoDescription)
        oJob.Redo() : oJob.Redo()
        ' Undo gives back each step's before-state, newest first ("b", then "a"). Redo gives back
        ' the after-states in order ("b", then "c").
        Assert.Equal(New String() {"<p>b</p>", "<p>a</p>", "<p>b</p>", "<p>c</p>"}, lst.Select(Function(e) e.Entry.ControlId).ToArray())
        Assert.Equal({UndoHistory.StepEventArgs.StepDirection.Undo, UndoHistory.StepEventArgs.StepDirection.Undo, UndoHistory.StepEventArgs.StepDirection.Redo, UndoHistory.StepEventArgs.StepDirection.Redo}, lst.Select(Function(e) e.Result).ToArray())
        ' The last event's entry is marked as a redo state.
        Assert.True(lst(3).Entry.IsRedo)
    End Sub

    <Fact>
    Public Sub NewStepAfterUndoDropsTheRedoBranch()
        Dim oJob As New UndoHistory(Nothing)
        Record(oJob, "a", False) : Record(oJob, "b", True)
        oJob.Undo()
        Record(oJob, "a", False)
        ' Only the uncommitted before-state has been recorded so far, so the undone step is still
        ' waiting to be redone.
        Assert.Equal(1, oJob.RedoCount) ' a step waiting for its commit keeps the branch
        Record(oJob, "x", True)
        ' Committing the new step drops the redo branch, leaving just the new step to undo.
        Assert.Equal(0, oJob.RedoCount)
        Assert.Equal(1, oJob.UndoCount)
    End Sub

    <Fact>
    Public Sub CancelledStepLeavesTheHistoryAsItWas()
        Dim oJob As New UndoHistory(Nothing)
        Dim lst = Steps(oJob)
        Record(oJob, "a", False) : Record(oJob, "b", True)
        Record(oJob, "b", False)
        ' Throws away the recorded before-state "b", so no step is pending anymore.
        oJob.CancelPendingStep()
        Record(oJob, "z", True) ' a commit with no state before it is not a step
        ' Only the first step counts, and undoing it gives back "a".
        Assert.Equal(1, oJob.UndoCount)
        oJob.Undo()
        Assert.Equal("a", lst.Single().Entry.ControlId)
    End Sub

    <Fact>
    Public Sub LevelLimitDropsTheOldestStep()
        ' A limit of 2 levels, so the third step pushes out the first.
        Dim oJob As New UndoHistory(Nothing, 2)
        For i As Integer = 1 To 3
            ' Step i records a width of 100 times i with its before-state, so step 3 carries 300.
            Record(oJob, "before" & i, False, , 100 * i) : Record(oJob, "after" & i, True)
        Next
        Assert.Equal(2, oJob.UndoCount)
        ' Reports 300, the width given with step 3's before-state, not the default 600 passed with
        ' its commit.
        Assert.Equal(300, oJob.GetContentWidth())
        Dim lst = Steps(oJob)
        oJob.Undo() : oJob.Undo() : oJob.Undo()
        ' Only steps 3 and 2 can be undone. The third Undo does nothing because step 1 was
        ' dropped.
        Assert.Equal(New String() {"before3", "before2"}, lst.Select(Function(e) e.Entry.ControlId).ToArray())
    End Sub

    <Fact>
    Public Sub ChangesCountFromTheLastSaveOrClear()
        Dim oJob As New UndoHistory(Nothing)
        Assert.False(oJob.HasChanges)
        Record(oJob, "a", False)
        ' A before-state alone is not a change yet.
        Assert.False(oJob.HasChanges)
        Record(oJob, "b", True)
        Assert.True(oJob.HasChanges)
        ' MarkSaved sets the point changes are counted from, so undoing past it counts as a change
        ' again.
        oJob.MarkSaved()
        Assert.False(oJob.HasChanges)
        oJob.Undo()
        Assert.True(oJob.HasChanges)
        ' Clear empties both directions and resets the change flag.
        oJob.Clear()
        Assert.False(oJob.HasChanges)
        Assert.Equal(0, oJob.UndoCount + oJob.RedoCount)
    End Sub

    <Fact>
    Public Sub StateKeepsBytesAndFlagsItWasGiven()
        ' 5000 "x" characters plus "end" give 5003 bytes, and BlockData must return all of them.
        Dim abDoc As Byte() = Text.Encoding.UTF8.GetBytes(New String("x"c, 5000) & "end")
        Dim oBytes As New HistoryState(abDoc, 0, HistoryState.ChangeKind.ContentsChange, "", "", "", 0, 0, 0, "", "", "", False, New Byte() {7, 8}, False, Nothing)
        Assert.Equal(abDoc, oBytes.BlockData)
        Assert.True(oBytes.HasComposite)
        Assert.Equal(New Byte() {7, 8}, oBytes.CompositeData)
        Assert.Null(oBytes.ContainerData)
        Dim oFlag As New HistoryState(True, 0, HistoryState.ChangeKind.BlockLock, "", "", "", 0, 0, 0, "", "", "", False, Nothing, False, Nothing)
        Assert.NotEqual(0, oFlag.Position)
        Assert.False(oFlag.HasComposite)
        ' A RightToLeft TextDirection given with ParagraphRTL must read back as NewRtlValue True.
        Dim oRtl As New HistoryState(NewsletterEditor.TextDirection.RightToLeft, 0, HistoryState.ChangeKind.ParagraphRTL, "", "", "", 0, 0, 0, "", "", "", False, Nothing, False, Nothing)
        Assert.True(oRtl.NewRtlValue)
        oBytes.DeleteFiles()
    End Sub

End Class
