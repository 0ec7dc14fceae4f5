Partial Public Class frmBlockAddConfirm

    Public Enum MelroliaBlockWidthCheckResult
        Cancel = 0
        AddWithoutResize = 1
        AddWithResize = 2
        Undo = 3
    End Enum

    Private Enum ViewMode
        BlockAdd = 0
        LibraryAdd = 1
    End Enum

    ''' <summary>
    ''' For DPI
    ''' </summary>
    Private m_snLastDpi As Single

    ''' <summary>
    ''' Flag to indicate whether or not we are currently dragging the window
    ''' </summary>
    Private bDrag As Boolean
    ''' <summary>
    ''' Location of the last mouse click
    ''' </summary>
    Private m_iMouseX, m_iMouseY As Integer

    ''' <summary>
    ''' Holds the zero value, Cancel, until a choice is stored, so Result reports Cancel when the
    ''' dialog closes without one.
    ''' </summary>
    Private m_eResult As MelroliaBlockWidthCheckResult

#Region "Properties"
    Private m_sInfoText, m_sNoResizeOption, m_sResizeOption, m_sUndoOption As String
    ''' <summary>
    ''' Starts as BlockAdd, the zero value of ViewMode.
    ''' </summary>
    Private m_eViewMode As ViewMode

#End Region 'Properties

    Public ReadOnly Property Result As MelroliaBlockWidthCheckResult
        Get
            Return m_eResult
        End Get
    End Property

End Class
