''' <summary>
''' Whether the preheader preview beside the title fields is shown; None before it is set up.
''' </summary>
Friend Enum PreheaderView
    None
    Hidden
    Shown
End Enum
