#Region "Up down control"

''' <summary>
''' Replaces default windows up down control
''' </summary>
Partial Friend Class UpDownControl

#Region "Mouse capture enumeration"

    ''' <summary>
    ''' Which arrow the pointer is over. None is 0, so a new field starts at None; Invalid sits
    ''' below it at -1.
    ''' </summary>
    Private Enum MouseCaptureState
        Invalid = -1
        None = 0
        OverUp = 1
        OverDown = 2
    End Enum

#End Region

#Region " Class Attributes "

    ''' <summary>
    ''' Paths come in pairs for the up and down arrows: a plain one and a Mouse one.
    ''' </summary>
    Private m_oPathUp As System.Drawing.Drawing2D.GraphicsPath
    Private m_oPathDn As System.Drawing.Drawing2D.GraphicsPath
    Private m_oPathUpMouse As System.Drawing.Drawing2D.GraphicsPath
    Private m_oPathDnMouse As System.Drawing.Drawing2D.GraphicsPath
    Private m_eMouseCapture As MouseCaptureState

#End Region 'Class Attributes

#Region " Class Events "

    ''' <summary>
    ''' Raised with UpDownEventArgs, whose IsUp tells which arrow was clicked.
    ''' </summary>
    Public Event UpDownClicked As UpDownClickedHandler

    Public Delegate Sub UpDownClickedHandler(ByVal sender As Object, ByVal e As UpDownEventArgs)

#Region " Event args "

    ''' <summary>
    ''' Event argument defining whether up or down button was clicked.
    ''' </summary>
    Friend Class UpDownEventArgs : Inherits EventArgs

        ''' <summary>
        ''' The direction is fixed at construction: True for the up arrow, False for the down arrow.
        ''' </summary>
        Public Sub New(ByVal bUp As Boolean)
            m_bUp = bUp
        End Sub

        Private m_bUp As Boolean

        Public ReadOnly Property IsUp() As Boolean
            Get
                Return m_bUp
            End Get
        End Property

    End Class

#End Region

#End Region

End Class

#End Region
