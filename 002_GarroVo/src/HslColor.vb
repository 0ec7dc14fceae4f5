''' <summary>
''' Holds a colour as three plain values: hue, saturation and lightness. There are no range checks
''' and no conversion to or from RGB, and each property reads and writes only its own field.
''' </summary>
Friend Class HslColor

    Private _H As Double
    Private _S As Double
    Private _L As Double

    Public Property Hue As Double
        Get
            Return _H
        End Get
        Set
            _H = Value
        End Set
    End Property

    Public Property Saturation As Double
        Get
            Return _S
        End Get
        Set
            _S = Value
        End Set
    End Property

    Public Property Lightness As Double
        Get
            Return _L
        End Get
        Set
            _L = Value
        End Set
    End Property

End Class
