''' <summary>
''' The table behind the add-in's hidden strings. A call names the id of its entry; the encoded
''' entries are not part of this build, so nothing is decoded and an id gives an empty string.
''' </summary>
Friend Module StringTable

    Public Function wy(ByVal iId As Integer) As String
        Return String.Empty
    End Function

    Public Function GetString(ByVal iId As Integer) As String
        Return String.Empty
    End Function

End Module
