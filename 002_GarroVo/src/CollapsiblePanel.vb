''' <summary>
''' A group panel of the image editing dialogs that can be folded away.
''' </summary>
Friend Class CollapsiblePanel
    Inherits Panel
End Class
