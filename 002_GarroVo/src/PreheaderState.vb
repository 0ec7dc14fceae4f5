''' <summary>
''' The state of the preheader field: empty, with a warning (too long or too short) or correct.
''' </summary>
Friend Enum PreheaderState
    Empty
    Warning
    Correct
End Enum
