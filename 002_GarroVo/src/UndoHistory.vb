Imports System.IO.Compression

''' <summary>
''' Keeps a list of UndoEntry items. Each entry holds one state to apply when undoing and one to
''' apply when redoing. The Byte type caps the level limit at 255.
''' </summary>
Friend Class UndoHistory

#Region "Members"

    ''' <summary> 
    ''' All data for undo actions, the current is always the "current"
    ''' </summary>
    '''
    Private Class UndoEntry

        ''' <summary> Meta data for undo cycle</summary>
        '''
        Public Property UndoState As HistoryState
        ''' <summary> Meta data for redo cycle</summary>
        '''
        Public Property RedoState As HistoryState

    End Class

    ''' <summary> The max # levels of undo </summary>
    '''
    Private m_byMaxLevels As Byte = 0
    ''' <summary> The current undo position index </summary>
    '''
    Private m_iUndoCurr As Integer
    ''' <summary> The undo history stack </summary>
    '''
    Private m_lstStates As List(Of UndoEntry) = Nothing
    ''' <summary> Is file saved </summary>
    '''
    Private m_bFileSaved As Boolean

#End Region ' Members

#Region "Events"

    ''' <summary> The step that happened, used to revert back and forth during UNDO/REDO</summary>
    '''
    Public Class StepEventArgs
        Inherits EventArgs

        ''' <summary> The action that happened </summary>
        '''
        Public Enum StepDirection
            ''' <summary> Nothing happened </summary>
            None
            ''' <summary> Moving back one step </summary>
            Undo
            ''' <summary> Moving forward one step </summary>
            Redo
        End Enum

        ''' <summary>
        ''' Starts as None (0) when not set.
        ''' </summary>
        Private m_eDir As StepDirection
        ''' <summary>
        ''' May be Nothing; handlers should check before use.
        ''' </summary>
        Private m_oData As HistoryState

        Public Sub New(ByVal eDir As StepDirection, ByVal oData As HistoryState)
            m_eDir = eDir
            m_oData = oData
        End Sub

        Public ReadOnly Property Result As StepDirection
            Get
                Return m_eDir
            End Get
        End Property

        ''' <summary> The state data of the step </summary>
        '''
        Public ReadOnly Property Entry As HistoryState
            Get
                Return m_oData
            End Get
        End Property

    End Class

    Public Delegate Sub StepChangedHandler(sender As Object, e As StepEventArgs)

    Public Delegate Sub StepSavedHandler(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Handlers read Result to decide whether Entry is applied as an undo or a redo.
    ''' </summary>
    Public Event StepChanged As StepChangedHandler

    ''' <summary>
    ''' Starts False, meaning no commit is pending.
    ''' </summary>
    Private m_bWaitingCommit As Boolean

    ''' <summary> Save data
    ''' </summary>
    '''
    Public Event StepSaved As StepSavedHandler

#End Region 'Member Events

#Region "Construction"

    ''' <summary> The object that raises the events (the form) </summary>
    '''
    Private ReadOnly m_oOwner As Object

    ''' <summary> Starts an empty history of at most byMaxLevels steps, owned by oOwner. </summary>
    Public Sub New(ByVal oOwner As Object, Optional ByVal byMaxLevels As Byte = Byte.MaxValue)
        m_oOwner = oOwner
        m_byMaxLevels = byMaxLevels
        m_lstStates = New List(Of UndoEntry)
        Clear()
    End Sub

#End Region ' Construction

#Region "Recording"

    ''' <summary>
    ''' Records the state before a change (bAddToUndoStack False: the step waits for its commit) or
    ''' after it (True: the waiting step gets its redo state and joins the history, which drops the
    ''' steps that were undone and, past the level limit, the oldest step).
    ''' </summary>
    Public Sub AddState(ByVal oData As Object, ByVal iBodyWidth As Integer, ByVal eKind As HistoryState.ChangeKind, ByVal sDescription As String, ByVal sElementId As String, ByVal sSecondaryId As String, ByVal iScrollLeft As Integer, ByVal iScrollTop As Integer, ByVal iZoom As Integer, ByVal sSelectedCellId As String, ByVal sSelectedElementId As String, ByVal sStyleName As String, ByVal bStyleIsMasterButton As Boolean, ByVal abComposite As Byte(), ByVal bAddToUndoStack As Boolean, ByVal abContainer As Byte())
        If bAddToUndoStack AndAlso Not m_bWaitingCommit Then Exit Sub ' no state before the change: nothing to undo to

        Dim oState As New HistoryState(oData, iBodyWidth, eKind, sDescription, sElementId, sSecondaryId, iScrollLeft, iScrollTop, iZoom, sSelectedCellId, sSelectedElementId, sStyleName, bStyleIsMasterButton, abComposite, bAddToUndoStack, abContainer)

        If Not bAddToUndoStack Then
            CancelPendingStep()
            m_lstStates.Insert(m_iUndoCurr, New UndoEntry With {.UndoState = oState})
            m_bWaitingCommit = True
            Exit Sub
        End If

        m_lstStates(m_iUndoCurr).RedoState = oState
        m_bWaitingCommit = False
        m_iUndoCurr += 1
        RemoveEntries(m_iUndoCurr, m_lstStates.Count - m_iUndoCurr)
        If m_lstStates.Count > m_byMaxLevels Then
            RemoveEntries(0, m_lstStates.Count - m_byMaxLevels)
            m_iUndoCurr = m_lstStates.Count
        End If
        m_bFileSaved = False
        RaiseEvent StepSaved(m_oOwner, EventArgs.Empty)
    End Sub

    ''' <summary> Drops the step waiting for its commit (the change failed or was not made). </summary>
    Public Sub CancelPendingStep()
        If Not m_bWaitingCommit Then Exit Sub
        RemoveEntries(m_iUndoCurr, 1)
        m_bWaitingCommit = False
    End Sub

    ''' <summary> Empties the history (a new or newly loaded document); nothing is left to save. </summary>
    Public Sub Clear()
        RemoveEntries(0, m_lstStates.Count)
        m_iUndoCurr = 0
        m_bWaitingCommit = False
        m_bFileSaved = True
    End Sub

    ''' <summary> The document was saved: HasChanges is False until the next step. </summary>
    Public Sub MarkSaved()
        m_bFileSaved = True
    End Sub

    Private Sub RemoveEntries(ByVal iIndex As Integer, ByVal iCount As Integer)
        For Each oEntry As UndoEntry In m_lstStates.GetRange(iIndex, iCount)
            oEntry.UndoState.DeleteFiles()
            If oEntry.RedoState IsNot Nothing Then oEntry.RedoState.DeleteFiles()
        Next
        m_lstStates.RemoveRange(iIndex, iCount)
    End Sub

#End Region ' Recording

#Region "Moving"

    ''' <summary> Steps back: raises StepChanged with the state before the last step. </summary>
    Public Sub Undo()
        CancelPendingStep()
        If m_iUndoCurr = 0 Then Exit Sub
        m_iUndoCurr -= 1
        m_bFileSaved = False
        RaiseEvent StepChanged(m_oOwner, New StepEventArgs(StepEventArgs.StepDirection.Undo, m_lstStates(m_iUndoCurr).UndoState))
    End Sub

    ''' <summary> Steps forward again: raises StepChanged with the state after the undone step. </summary>
    Public Sub Redo()
        CancelPendingStep()
        If m_iUndoCurr = m_lstStates.Count Then Exit Sub
        m_iUndoCurr += 1
        m_bFileSaved = False
        RaiseEvent StepChanged(m_oOwner, New StepEventArgs(StepEventArgs.StepDirection.Redo, m_lstStates(m_iUndoCurr - 1).RedoState))
    End Sub

    ''' <summary> Where the steps that can be redone start (after a step waiting for its commit) </summary>
    Private ReadOnly Property RedoIndex As Integer
        Get
            Return m_iUndoCurr + If(m_bWaitingCommit, 1, 0)
        End Get
    End Property

    Public ReadOnly Property UndoCount As Integer
        Get
            Return m_iUndoCurr
        End Get
    End Property

    Public ReadOnly Property RedoCount As Integer
        Get
            Return m_lstStates.Count - RedoIndex
        End Get
    End Property

    Public ReadOnly Property UndoDescription As String
        Get
            If m_iUndoCurr = 0 Then Return String.Empty
            Return m_lstStates(m_iUndoCurr - 1).UndoState.Description
        End Get
    End Property

    Public ReadOnly Property RedoDescription As String
        Get
            If RedoCount = 0 Then Return String.Empty
            Return m_lstStates(RedoIndex).RedoState.Description
        End Get
    End Property

    ''' <summary> The undo reloads the whole document (the form shows its progress) </summary>
    Public ReadOnly Property UndoIsSlow As Boolean
        Get
            Return m_iUndoCurr > 0 AndAlso m_lstStates(m_iUndoCurr - 1).UndoState.Kind = HistoryState.ChangeKind.ContentsChange
        End Get
    End Property

    ''' <summary> The redo reloads the whole document (the form shows its progress) </summary>
    Public ReadOnly Property RedoIsSlow As Boolean
        Get
            Return RedoCount > 0 AndAlso m_lstStates(RedoIndex).RedoState.Kind = HistoryState.ChangeKind.ContentsChange
        End Get
    End Property

    ''' <summary> Steps were made, undone or redone since the history was cleared or the document saved </summary>
    Public ReadOnly Property HasChanges As Boolean
        Get
            Return Not m_bFileSaved
        End Get
    End Property

    ''' <summary> The content width before the last step (0 with no step) </summary>
    Public Function GetContentWidth() As Integer
        If m_iUndoCurr = 0 Then Return 0
        Return m_lstStates(m_iUndoCurr - 1).UndoState.BodyWidth
    End Function

#End Region ' Moving

#Region "Other names"

    ' The form's pieces call CancelPendingStep under these names too.

    Public Sub DropPendingStep()
        CancelPendingStep()
    End Sub

    Public Sub Refresh()
        CancelPendingStep()
    End Sub

    Public Sub CancelEditContent()
        CancelPendingStep()
    End Sub

    Public Sub ClearPending()
        CancelPendingStep()
    End Sub

    Public Sub DiscardPending()
        CancelPendingStep()
    End Sub

    Public Sub CancelStep()
        CancelPendingStep()
    End Sub

    Public Sub Rollback()
        CancelPendingStep()
    End Sub

    Public Sub UndoRecent()
        CancelPendingStep()
    End Sub

    Public Sub DiscardLast()
        CancelPendingStep()
    End Sub

    ' ... and Clear as ClearHistory.

    Public Sub ClearHistory()
        Clear()
    End Sub

#End Region ' Other names

End Class
