''' <summary>
''' What a drag from the libraries or inside the page is doing; None when nothing is dragged.
''' </summary>
Friend Enum LibraryOperation
    None
    BlockLibrary
    Text
    Button
    Image
    Social
    TextMove
    ButtonMove
    ImageMove
    SocialMove
    BlockMove
    MoveBlock
    AddBlock
    DragAndDrop
    BlockColor
    BlockTextColor
    BlockLink
    BlockDeleteRestore
    ResMove
    ResDeleteRestore
End Enum
