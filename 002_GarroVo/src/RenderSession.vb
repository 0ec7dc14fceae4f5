#Region "DataSet concatenation through base64 encoding"

''' <summary>
''' DataSet concatenation
''' </summary>
Friend Class RenderSession : Implements IDisposable

    Private m_oDts As DataSet

    Private m_abXml As Byte()

    Public Sub New(ByVal abXml As Byte(), ByVal bIsSpacer As Boolean, ByVal bIsVideo As Boolean)

        ' Keeps the caller's array, not a copy; changing its bytes afterwards changes what this
        ' session holds.
        m_abXml = abXml

        m_bIsSpacer = bIsSpacer
        m_bIsVideo = bIsVideo

        ' Created here so PercentImages is not Nothing once the session is constructed.
        m_lstPercentImages = New List(Of String)

    End Sub

    Public ReadOnly Property ResultData() As DataSet
        Get
            Return m_oDts
        End Get
    End Property

    Public ReadOnly Property HasSpacer() As Boolean
        Get
            Return m_bIsSpacer
        End Get
    End Property

    Public ReadOnly Property IsVideo() As Boolean
        Get
            Return m_bIsVideo
        End Get
    End Property

    ''' <summary>
    ''' List of images that needs their guids to be preserved
    ''' </summary>
    Public ReadOnly Property PercentImages() As List(Of String)
        Get
            Return m_lstPercentImages
        End Get
    End Property

    Public ReadOnly Property ElapsedMilliseconds() As Integer
        Get
            Return m_iElapsed
        End Get
    End Property

    Private m_bIsSpacer As Boolean
    Private m_bIsVideo As Boolean
    Private m_lstPercentImages As List(Of String)
    Private m_iElapsed As Integer

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only sets the flag; the DataSet is not disposed here.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

#End Region
