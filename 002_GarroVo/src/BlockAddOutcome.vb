''' <summary>
''' What adding a block that does not fit the page width leads to.
''' </summary>
Friend Enum BlockAddOutcome
    Cancel
    Unnecessary
    AdaptNewsletterOnly
    AdaptNewsletterAndImages
End Enum
