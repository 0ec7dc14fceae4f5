''' <summary>
''' An empty class: it declares no members and no base type.
''' </summary>
Friend Class PaletteDialog

End Class
