' Describes a scroll arrow button by the direction it points, up or down, which the Direction
' property exposes to the designer under Appearance. It also declares the ArrowClicked event with
' the ArrowClickedHandler signature.
Imports System.Drawing.Drawing2D

Friend Class ScrollArrowButton

#Region "Members"

    Private m_oPath As System.Drawing.Drawing2D.GraphicsPath
    Private m_oPathMouse As System.Drawing.Drawing2D.GraphicsPath
    Private m_eDirection As ScrollDirection
    Private WithEvents m_oTmr As Windows.Forms.Timer
    Private m_iTimerCount As Integer
    Private m_eMousePos As MousePosition

    Public Enum ScrollDirection
        Up
        Down
    End Enum

    Private Enum MousePosition
        Invalid = -1
        None = 0
        Over = 1
    End Enum

    Public Delegate Sub ArrowClickedHandler(sender As Object, e As EventArgs)

#End Region

#Region "Public"

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always)> _
<System.ComponentModel.Browsable(True)> _
<System.ComponentModel.Category("Appearance")> _
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
<System.ComponentModel.Description("The direction of the arrow")> Public Property Direction() As ScrollDirection
        Get
            Return m_eDirection
        End Get
        Set(ByVal Value As ScrollDirection)
            ' The setter only stores the value. Nothing in it redraws the arrow or rebuilds its
            ' paths.
            m_eDirection = Value
        End Set
    End Property

    Public Event ArrowClicked As ArrowClickedHandler

#End Region

End Class
