''' <summary>
''' The colour slider of ColorPickerForm, beside its colour field.
''' </summary>
Friend Class SliderControl
    Inherits Control
End Class
