''' <summary>
''' The items of one library page: all of them (LibraryData) and those drawn at present
''' (VisibleData).
''' </summary>
Friend Structure PreviewState
    Public LibraryData As PreviewItem()
    Public VisibleData As PreviewItem()
    Public HasLibraryData As Boolean
    Public HasVisibleData As Boolean
End Structure

''' <summary>
''' One item of a library page and where its preview is drawn.
''' </summary>
Friend Structure PreviewItem
    Public Id As Integer
    Public Category As String
    Public Description As String
    Public PreviewFile As String
    Public TooltipFile As String
    Public ImageBounds As Rectangle
    Public PreviewBounds As Rectangle
    Public InfoIconArea As Rectangle
    Public InfoIconLocation As Point
    Public BlockPluginId As Integer
    Public BlockPluginTag As Integer
    Public IsImageGallery As Boolean
    ''' <summary>An image of the gallery that is a video gets the video icon at VideoIconLocation.</summary>
    Public IsVideo As Boolean
    Public VideoIconLocation As Point
    ''' <summary>An animated (multi-frame) image gets the overlay at GifOverlayLocation.</summary>
    Public IsMultiFrame As Boolean
    Public GifOverlayLocation As Point
End Structure
