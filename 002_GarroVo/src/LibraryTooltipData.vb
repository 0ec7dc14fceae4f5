''' <summary>
''' What the large tooltip of a library item or template menu item shows; kept in its Tag.
''' </summary>
Friend Class LibraryTooltipData
    Public Id As Integer
    Public Category As String
    Public Description As String
    Public TooltipFile As String
    Public TooltipImage As Image
    Public HasData As Boolean
    Public LibraryType As MelroliaLibraryViewEnum
    Public ToolTipType As LibraryTooltipType
    Public SelectionColor As Color
    Public Owner As Form
    ''' <summary>The template an add-in brings, for its item of the template menu.</summary>
    Public PluginTempate As Byte()
End Class

''' <summary>
''' What a large tooltip shows: a library item, a template or an image of the gallery.
''' </summary>
Friend Enum LibraryTooltipType
    Library
    Templates
    ImageGallery
End Enum
