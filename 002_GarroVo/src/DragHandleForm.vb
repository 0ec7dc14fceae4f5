Option Strict On


Friend Class DragHandleForm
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

        Public Sub New(bWasCancelled As Boolean)
            m_bWasCancelled = bWasCancelled
        End Sub

        ''' <summary>The drag ended without a drop (CancelDrag).</summary>
        Public ReadOnly Property Cancel As Boolean
            Get
                Return m_bWasCancelled
            End Get
        End Property
    End Class

    ''' <summary>Where the drag image is held: the point of the image that sits at the mouse.</summary>
    Private m_ptHotspot As Point

    ''' <summary>Move or copy; the form shows it as the cursor over the image (UpdateDragFeedback).</summary>
    Public Property DragOperation As DragEffect
        Get
            Return m_eDragIcon
        End Get
        Set(value As DragEffect)
            m_eDragIcon = value
            UpdateDragFeedback()
        End Set
    End Property

    ''' <summary>The same effect as DragOperation, set while the drag runs (Ctrl switches to copy).</summary>
    Public Property Effect As DragEffect
        Get
            Return m_eDragIcon
        End Get
        Set(value As DragEffect)
            m_eDragIcon = value
        End Set
    End Property

    Public Sub UpdateDragFeedback()
        Me.Cursor = If(m_eDragIcon = DragEffect.Copy, Cursors.UpArrow, Cursors.SizeAll)
    End Sub

    ''' <summary>
    ''' The image dragged, and the point of it (such as its top centre) that follows the mouse.
    ''' </summary>
    Public Sub SetImageAndHotspot(oImage As Image, ptHotspot As Point)
        m_ptHotspot = ptHotspot
        m_bWasCancelled = False
        If oImage Is Nothing Then Return
        If MainPicture IsNot Nothing Then MainPicture.Image = oImage
        Me.ClientSize = oImage.Size
        Me.Location = New Point(Control.MousePosition.X - ptHotspot.X, Control.MousePosition.Y - ptHotspot.Y)
        Me.Show()
        Me.Capture = True
    End Sub

    ''' <summary>The image follows the mouse; DragOverY tells where it is (screen coordinates).</summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Me.Location = New Point(Control.MousePosition.X - m_ptHotspot.X, Control.MousePosition.Y - m_ptHotspot.Y)
        RaiseEvent DragOverY(Me, New DragOverEventArgs(Control.MousePosition))
    End Sub

    ''' <summary>The mouse let go: hides the image and tells DragStop of the drop.</summary>
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Me.Capture = False
        Me.Hide()
        RaiseEvent DragStop(Me, New DragStopEventArgs(m_bWasCancelled))
    End Sub

    ''' <summary>Ends the drag without a drop: hides the image and tells DragStop that it was cancelled.</summary>
    Public Sub CancelDrag()
        m_bWasCancelled = True
        Me.Capture = False
        Me.Hide()
        RaiseEvent DragStop(Me, New DragStopEventArgs(True))
    End Sub

    Friend Class DragOverEventArgs
        Inherits EventArgs

        Private m_tPoint As Point

        Public Sub New(tPoint As Point)
            m_tPoint = tPoint
        End Sub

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
