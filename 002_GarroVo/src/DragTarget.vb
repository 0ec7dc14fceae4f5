''' <summary>
''' Names what a mouse drag acts on: nothing, one of eight resize handles, rotation, moving, or one
''' of four color pickers.
''' </summary>
Friend Enum DragTarget
    None
    Resize1_nwse
    Resize2_ns
    Resize3_nesw
    Resize4_ew
    Resize5_senw
    Resize6_sn
    Resize7_swne
    Resize8_we
    Resize9_Rotate
    Move
    ColorPickerBackground
    ColorPickerTextBackground
    ColorPickerTextFontColor
    ColorPickerTextFontBack
End Enum
