''' <summary>
''' Handles 0 to 9: none, eight resize directions, then rotate; numbering matches DragTarget's first
''' ten members.
''' </summary>
Friend Enum SelectionAnchor
    Anchor0_none = 0
    Anchor1_nwse = 1
    Anchor2_ns = 2
    Anchor3_nesw = 3
    Anchor4_ew = 4
    Anchor5_senw = 5
    Anchor6_sn = 6
    Anchor7_swne = 7
    Anchor8_we = 8
    Anchor9_Rotate = 9
End Enum
