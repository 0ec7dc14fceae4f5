''' <summary>
''' Holds one list of layout templates, created with the module and changed in place by every
''' caller. Each template bundles its identity, image bytes and thumbnail with a name, sort order
''' and description, four rectangles besides RectBounds for different views, a back color stored as
''' an integer, and visibility, selection, new-item and fade state.
''' </summary>
Friend Module LayoutRegistry
    ''' <summary>
    ''' Shared by all callers.
    ''' </summary>
    Friend glb_lstLayouts As New List(Of LayoutTemplate)


    Friend Class LayoutTemplate
        Public Guid As String
        Public ImageData As Byte()
        Public Thumb As Image
        Public Name As String
        Public Sorting As Integer
        Public IsNew As Boolean
        Public Description As String
        Public RectBounds As Rectangle
        Public ThumbBounds As Rectangle
        Public ScreenBounds As Rectangle
        Public PreviewBounds As Rectangle
        Public SelectBounds As Rectangle
        Public Backcolor As Integer
        Public Visible As Boolean
        Public Selected As Boolean
        Public FadeOutAlpha As Single
        Public Version As AppUtilities.MelroliaRegistrationStateEnum
    End Class

End Module
