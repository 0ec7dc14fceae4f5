''' <summary>
''' Four sources for a background: plain background, Base64 picture, library picture, or RTF text.
''' </summary>
Friend Enum BackgroundSource
    Background
    PictureFromBase64
    PictureFromLibrary
    RtfText
End Enum
