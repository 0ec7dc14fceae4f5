''' <summary>
''' The panel on which the style and layout dialogs draw their preview.
''' </summary>
Friend Class PreviewPanel
    Inherits Panel
End Class
