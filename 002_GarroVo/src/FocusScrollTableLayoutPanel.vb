Friend Class FocusScrollTableLayoutPanel
    Inherits Windows.Forms.TableLayoutPanel

    ''' <summary>
    ''' Auto-property; reads False until a caller sets it.
    ''' </summary>
    Public Property PreventAutoScroll As Boolean

End Class
