' A progress window owned by another form. SetProgress stores the step and total, sets the info
' text and a step counter, and repaints at once so the update shows while the caller keeps
' working.
Partial Friend NotInheritable Class ProgressForm

    Private m_iProg As Integer
    Private m_iTotCount As Integer

    Private Const SWP_NOMOVE As Integer = 2
    Private Const SWP_NOSIZE As Integer = 1
    Private Const HWND_TOPMOST As Integer = -1
    Private m_snLastDpi As Single

    Private Declare Ansi Function SetWindowPos Lib "user32.dll" (ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    ''' <summary>A progress window over oOwner.</summary>
    Public Sub New(ByVal oOwner As Form)
        InitializeComponent()
        ' An owned form stays above its owner and is minimized along with it.
        Me.Owner = oOwner
    End Sub

    ''' <summary>Shows step iProg of iTotCount with the text sInfo.</summary>
    Public Sub SetProgress(ByVal iProg As Integer, ByVal iTotCount As Integer, ByVal sInfo As String)
        m_iProg = iProg
        m_iTotCount = iTotCount
        Me.InfoLabel.Text = sInfo
        ' A total of zero or less blanks the counter: 3 of 10 shows "3 / 10", while 3 of 0 shows
        ' nothing.
        Me.ProgressStatusLabel.Text = If(iTotCount > 0, CStr(iProg) & " / " & CStr(iTotCount), String.Empty)
        Me.Refresh()
    End Sub

End Class
