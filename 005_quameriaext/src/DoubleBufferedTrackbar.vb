''' <summary>
''' The JPEG quality trackbar: a TrackBar painted double-buffered, so it does not flicker on the
''' wizard's themed background.
''' </summary>
Friend Class DoubleBufferedTrackbar
    Inherits System.Windows.Forms.TrackBar

    Public Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
    End Sub

End Class
