''' <summary>
''' A panel of the main window's menu, side bars and lightbox.
''' </summary>
Friend Class MenuPanel
    Inherits Panel
End Class
