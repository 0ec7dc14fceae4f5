''' <summary>
''' A TableLayoutPanel subclass that adds only the Boolean property jus.
''' </summary>
Friend Class FocusScrollTableLayoutPanel
    Inherits Windows.Forms.TableLayoutPanel

    Public Property jus As Boolean

End Class
