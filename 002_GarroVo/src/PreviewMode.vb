''' <summary>
''' The device the preheader preview shows the inbox on.
''' </summary>
Friend Enum PreviewMode
    Desktop
    Mobile
End Enum
