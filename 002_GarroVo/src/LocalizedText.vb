''' <summary>
''' Pairs a name in the interface language with its English form. Both properties only store and
''' return their strings, with no check that either one is set.
''' </summary>
Friend Class LocalizedText
    Private _LocalName As String
    Private _EnglishName As String

#Region "Properties"

    Public Property LocalName() As String
        Get
            Return _LocalName
        End Get
        Set(value As String)
            _LocalName = value
        End Set
    End Property

    Public Property EnglishName() As String
        Get
            Return _EnglishName
        End Get
        Set(value As String)
            _EnglishName = value
        End Set
    End Property

#End Region 'Properties

End Class
