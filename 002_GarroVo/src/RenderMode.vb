''' <summary>
''' Chooses what a render pass draws: preview, final output, or selection only.
''' </summary>
Friend Enum RenderMode
    Preview
    FinalRender
    SelectionOnly
End Enum
