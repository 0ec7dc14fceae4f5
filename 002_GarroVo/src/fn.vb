''' <summary>
''' The main form's tooltip texts for a page image (with and without an alt text). They are hidden
''' strings of a table that is not part of this build: nothing is decoded, and each gives an empty
''' string, as StringTable does for an id.
''' </summary>
Friend Module fn

  Public Function bgM() As String
    Return String.Empty
  End Function

  Public Function bgN() As String
    Return String.Empty
  End Function

End Module
