''' <summary>
''' The library page the main window shows; None when no page is chosen.
''' </summary>
Friend Enum MelroliaLibraryViewEnum
    None
    Blocks
    Texts
    Buttons
    Images
    Socials
End Enum
