''' <summary>
''' The animation the preheader preview is running; None when it stands still.
''' </summary>
Friend Enum MobileTransition
    None
    ToDesktop
    ToMobile
    ToggleMobileView
End Enum
