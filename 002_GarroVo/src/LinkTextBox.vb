Public Class LinkTextBox
    'Private variables
    Private m_imgNormal As Image
    Private WithEvents m_ttp As ToolTip
    Private m_iHgt As Integer

    'Events
    Public Event LinkButtonClick(sender As Object, e As System.EventArgs)
    Public Event LinkChanged(sender As Object, e As System.EventArgs)
    Private m_bSettingText As Boolean

    ''' <summary>
    ''' Passes through to the inner text box, so only the entry field is coloured, not the
    ''' surrounding control.
    ''' </summary>
    Property LinkBackcolor As Color
        Set(value As Color)
            Input.BackColor = value
        End Set
        Get
            Return Input.BackColor
        End Get
    End Property
    Property LinkFont As Font
        Set(value As Font)
            Input.Font = value
        End Set
        Get
            Return Input.Font
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes Input.Text directly, with no copy kept in this control.
    ''' </summary>
    Public Property LinkText As String
        Set(value As String)
            Input.Text = value
        End Set
        Get
            Return Input.Text
        End Get
    End Property
End Class
