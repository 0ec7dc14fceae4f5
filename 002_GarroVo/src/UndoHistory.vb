Imports System.IO.Compression

''' <summary>
''' Keeps a list of UndoEntry items. Each entry holds one state to apply when undoing and one to
''' apply when redoing. The Byte type caps the level limit at 255.
''' </summary>
Friend Class ExportJob

#Region "Members"

    ''' <summary> 
    ''' All data for undo actions, the current is always the "current"
    ''' </summary>
    '''
    Private Class UndoEntry

        ''' <summary> Meta data for undo cycle</summary>
        '''
        Public Property UndoState As ContentEvents
        ''' <summary> Meta data for redo cycle</summary>
        '''
        Public Property RedoState As ContentEvents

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
        Private m_oData As ContentEvents

        Public ReadOnly Property Result As StepDirection
            Get
                Return m_eDir
            End Get
        End Property

        ''' <summary> The state data of the step </summary>
        '''
        Public ReadOnly Property Entry As ContentEvents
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

End Class
