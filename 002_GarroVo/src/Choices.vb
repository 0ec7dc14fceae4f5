''' <summary>
''' The font choices offered in the main window's font list. A list item's Tag holds the number of
''' its choice; Configuration_000 is the plain font with no stored choice.
''' </summary>
Friend Module Choices
    Friend Enum ChoiceKind
        Configuration_000
    End Enum
End Module
