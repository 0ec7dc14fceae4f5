Option Strict On


Friend Class DragEffects
    Private m_eDragIcon As DragEffect
    Public Event DragStop(sender As Object, e As DragStopEventArgs)
    Private m_bWasCancelled As Boolean
    Public Event DragOverY(sender As Object, e As DragOverEventArgs)
    Private m_iXTolerance As Integer
    Private m_iYTolerance As Integer
    Private m_ptMouseStartPos As Point
    Private m_bIsStart As Boolean

    ''' <summary>
    ''' Win32 capture sends all mouse input to this window, even after the cursor leaves it.
    ''' </summary>
    Private Declare Function SetCapture Lib "user32.dll" (hWnd As IntPtr) As Integer

    Friend Class DragStopEventArgs
        Inherits EventArgs

        Private m_bWasCancelled As Boolean
    End Class

    Friend Class DragOverEventArgs
        Inherits EventArgs

        Private m_tPoint As Point

        Public ReadOnly Property ToolPos As Point
            Get
                Return m_tPoint
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Also the type of m_eDragIcon.
    ''' </summary>
    Public Enum DragEffect As Integer
        Move = 0
        Copy = 1
    End Enum
End Class
