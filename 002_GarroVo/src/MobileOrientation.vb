''' <summary>
''' How the phone of the mobile preheader preview is held.
''' </summary>
Friend Enum MobileOrientation
    Horizontal
    Vertical
End Enum
