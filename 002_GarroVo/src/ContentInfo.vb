#Region "Content information"

Friend Class ButtonElement

    ''' <summary>
    ''' BlockStyle is a class, so two ButtonElement objects given the same instance share every style
    ''' edit.
    ''' </summary>
    Public Style As BlockStyle

    Public TextTitle As String
    Public TextSubtitle As String
    Public IconName As String
    Public SizeMode As ContentSizeMode
    Public FixedWidth As Integer
    Public Link As String
    Public Title As String
    Public Embed As Boolean
    Public TargetBlank As Boolean

    'Property to keep track of changes
    Private _HasChanged As Boolean
    Public Alignment As NewsletterEditor.Alignment

    'Styles that are locked to avoid updates
    Private _StyleLock As Boolean

    Private m_sGuid As String

    Private m_sId As String

    Private Const SHW_BLUR As Single = 24

    Public Property HasChanged() As Boolean
        Get
            Return _HasChanged
        End Get
        Set(ByVal value As Boolean)
            _HasChanged = value
        End Set
    End Property

    Public Property StyleLocked() As Boolean
        Get
            Return _StyleLock
        End Get
        Set(ByVal value As Boolean)
            _StyleLock = value
        End Set
    End Property

    Public Property Guid() As String
        Get
            Return m_sGuid
        End Get
        Set(ByVal value As String)
            m_sGuid = value
        End Set
    End Property

#Region " Style sets "

    ''' <summary>
    ''' Auto is the zero value, so a new ButtonElement starts in Auto.
    ''' </summary>
    Public Enum ContentSizeMode : Auto = 0 : Fixed = 1 : End Enum

#End Region

End Class

#End Region
