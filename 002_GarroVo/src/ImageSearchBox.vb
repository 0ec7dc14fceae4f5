Imports FindDominantColour

Public Class ImageSearchBox
    'Private variables
    Private m_imgNormal As Image
    ''' <summary>
    ''' Paired with m_lstEnglish by index, so both lists must hold their entries in the same order.
    ''' </summary>
    Private m_lstGallery As List(Of String)
    Private m_lstEnglish As List(Of String)

    'Events
    Public Event SearchButtonClick(sender As Object, e As System.EventArgs)
    Private WithEvents m_ttp As ToolTip

    Public Overrides Property Text() As String
        Get
            Return SearchCombo.Text
        End Get
        Set(value As String)
            SearchCombo.Text = value
        End Set
    End Property

    Public ReadOnly Property SearchTerm As String
        Get
            ' English terms are checked first, so text found in both lists comes back as typed
            ' rather than mapped.
            If m_lstEnglish.Contains(Text) Then Return Text
            ' The gallery and English lists are parallel, so the text's index in one picks the
            ' term in the other. Text in neither list is returned as typed.
            Dim intIndex As Integer = m_lstGallery.IndexOf(Text)
            If intIndex < 0 Then Return Text
            Return m_lstEnglish(intIndex)
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        m_lstGallery = New List(Of String)
        m_lstEnglish = New List(Of String)
        ' A blank 16x16 bitmap gives Picture an image from the start.
        m_imgNormal = New Bitmap(16, 16)
        Picture.Image = m_imgNormal
        ' Passing components puts the tooltip in the control's component container for disposal.
        m_ttp = New ToolTip(components)
        m_ttp.SetToolTip(Picture, "Search")
    End Sub

    Private Sub OnPictureClick(sender As Object, e As EventArgs) Handles Picture.Click
        ' Both the click and the Enter key raise this event with Me as sender, so handlers receive
        ' this control rather than the picture.
        RaiseEvent SearchButtonClick(Me, EventArgs.Empty)
    End Sub

    Private Sub OnSearchKeyDown(sender As Object, e As KeyEventArgs) Handles SearchCombo.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' Suppressing the keystroke keeps Enter from reaching the combo box as a key press.
        e.SuppressKeyPress = True
        RaiseEvent SearchButtonClick(Me, EventArgs.Empty)
    End Sub
End Class
