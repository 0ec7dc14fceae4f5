''' <summary>
''' What the Save As dialog returns: the button pressed, the file chosen and whether the images go
''' with it.
''' </summary>
Friend Class SaveDialogResult
    Public Result As DialogResult
    Public FileName As String
    Public IncludeImages As Boolean
End Class
