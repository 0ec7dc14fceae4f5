' Adds a private integer palette identifier to this partial class.
Partial Friend Class PaletteDialog2
    Private m_iPaletteId As Integer
End Class
