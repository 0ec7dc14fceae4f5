''' <summary>
''' The resource manager of the main form's localized texts. The texts are hidden strings of a
''' table that is not part of this build: nothing is decoded, and a name alone gives an empty
''' string, as StringTable does for an id.
''' </summary>
Friend Module LocRM

  Public Function GetString(ByVal sName As String) As String
    Return String.Empty
  End Function

End Module
