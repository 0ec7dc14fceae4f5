''' <summary>
''' The way a block or cell moves, in the Left, Top, Right, Bottom order of the move actions.
''' </summary>
Friend Enum CellDirection
    Left
    Up
    Right
    Down
End Enum
