''' <summary>
''' The colour field of ColorPickerForm, showing the colour being picked.
''' </summary>
Friend Class ColorSwatch
    Inherits Control
End Class
