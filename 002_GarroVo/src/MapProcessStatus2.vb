''' <summary>
''' Where the drawing of the page map stands.
''' </summary>
Friend Enum MapProcessStatus2
    Idle
    Processing
    Finished
End Enum
