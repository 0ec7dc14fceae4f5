''' <summary>
''' Combines a text box with a button image in one link-entry control: a click on the image raises
''' LinkButtonClick and an edit in the box raises LinkChanged. Colour, font and text read and write
''' the inner box directly, so no separate copy can fall out of step.
''' </summary>
Public Class LinkTextBox
    'Private variables
    Private m_imgNormal As Image
    Private WithEvents m_ttp As ToolTip
    Private m_iHgt As Integer

    'Events
    Public Event LinkButtonClick(sender As Object, e As System.EventArgs)
    Public Event LinkChanged(sender As Object, e As System.EventArgs)
    Private m_bSettingText As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Input_TextChanged(sender As Object, e As EventArgs) Handles Input.TextChanged
        ' The flag is true only inside the LinkText setter, so text set by code raises nothing
        ' while typed edits do.
        If Not m_bSettingText Then RaiseEvent LinkChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>The button beside the box (it opens the link dialog where the caller handles it).</summary>
    Private Sub Picture_Click(sender As Object, e As EventArgs) Handles Picture.Click
        RaiseEvent LinkButtonClick(Me, EventArgs.Empty)
    End Sub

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

    Public Property LinkText As String
        Set(value As String)
            ' Set by code, not typed: LinkChanged stays quiet.
            m_bSettingText = True
            Input.Text = value
            ' If the flag stayed true, later typing would never raise LinkChanged.
            m_bSettingText = False
        End Set
        Get
            Return Input.Text
        End Get
    End Property
End Class
