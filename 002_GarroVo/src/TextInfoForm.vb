''' <summary>
''' Exposes an initial info string, kept in a private field, through a read-only property.
''' </summary>
Friend Class TextInfoForm

    ' Class Members
    Private m_sInitInfo As String

    ' Properties
    Public ReadOnly Property InitInfo() As String
        Get
            Return m_sInitInfo
        End Get
    End Property

End Class
