''' <summary>
''' Which image library a download fetches: the demo set or the advanced one.
''' </summary>
Friend Enum DownloadImageSource
    Demo
    Advanced
End Enum
