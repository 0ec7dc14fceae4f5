''' <summary>
''' What a change of the page width leads to; Undo takes the change back.
''' </summary>
Friend Enum BodyWidthAction
    Undo
    Unnecessary
    AdaptNewsletterOnly
    AdaptNewsletterAndImages
End Enum
