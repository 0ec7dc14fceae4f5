''' <summary>
''' Where a text drag in the page started, kept in the drag timer's Tag until the drag begins.
''' </summary>
Friend Structure DragStartInfo
    Public ScreenMousePosition As Point
    Public ClientMousePosition As Point
    Public SelectionRange As Point
End Structure
