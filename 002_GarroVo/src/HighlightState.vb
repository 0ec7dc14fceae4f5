''' <summary>
''' The frame drawn around a library item while it flashes: its bounds and the fill's alpha.
''' Fields, so that Rect.Inflate changes the frame itself.
''' </summary>
Friend Class HighlightState
    Public Rect As Rectangle
    Public Alpha As Integer
End Class
