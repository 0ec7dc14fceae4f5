''' <summary>
''' The title or preheader field last edited; None before either is.
''' </summary>
Friend Enum EditField
    None
    Title
    Preheader
End Enum
