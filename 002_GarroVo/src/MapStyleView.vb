''' <summary>
''' What the map pane shows beside the page: nothing, the map, the styles or both.
''' </summary>
Friend Enum MapStyleView
    None
    Map
    Style
    Both
End Enum
