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

    ' Named entries of the table (hidden strings that the code reads by name alone): no payload
    ' comes with them, so, like an id alone, each gives an empty string.

    Public ReadOnly Property qtyImg As String
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property txtNone As String
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property catOnline As String
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property catImage As String
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property btnEnabled As String
        Get
            Return String.Empty
        End Get
    End Property

End Module
