''' <summary>
''' The table behind the program's hidden strings. A call names a payload and the id of its
''' entry; the encoded entries are not part of this build, so nothing is decoded: a payload is
''' given back as it stands and a text to localize as it is.
''' </summary>
Friend Module StringTable

    Public Function GetString(ByVal sPayload As String, ByVal iId As Integer) As String
        Return sPayload
    End Function

    Public Function GetText(ByVal sPayload As String, ByVal iId As Integer) As String
        Return sPayload
    End Function

    Public Function htk(ByVal sPayload As String, ByVal iId As Integer) As String
        Return sPayload
    End Function

    Public Function MsgText(ByVal sPayload As String, ByVal iId As Integer) As String
        Return sPayload
    End Function

    Public Function Decode(ByVal sPayload As String, ByVal iId As Integer) As String
        Return sPayload
    End Function

    Public Function Localize(ByVal sText As String, ByVal iId As Integer) As String
        Return sText
    End Function

End Module
