''' <summary>
''' Three fill choices for an area: solid, fading, or image.
''' </summary>
Friend Enum FillMode
    Solid
    Fading
    Image
End Enum
