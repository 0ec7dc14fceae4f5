Friend Class BlockEditorForm

    ' Class Members
    Private m_iBlockId As Integer
    Private m_bIsNew As Boolean
    Private m_oDtsFactory As DataSet
    Private m_lstRows As List(Of BlockRow)

    ' Properties
    Private m_iSavedBlockId As Integer
    ''' <summary>
    ''' Reads m_iSavedBlockId, which is a separate field from m_iBlockId.
    ''' </summary>
    Public ReadOnly Property BlockId() As Integer
        Get
            Return m_iSavedBlockId
        End Get
    End Property

    Private m_bDeleted As Boolean
    Friend ReadOnly Property IsDeleted() As Boolean
        Get
            Return m_bDeleted
        End Get
    End Property

    ' Subclasses
    Private Class BlockRow

        Public Property Height() As Integer
        ''' <summary>
        ''' Cells defaults to Nothing; no list is created here.
        ''' </summary>
        Public Property Cells() As List(Of BlockCell)

    End Class

    ''' <summary>
    ''' Spans are kept on each cell, not on the row.
    ''' </summary>
    Private Class BlockCell

        Public Property DataFixed() As String
        Public Property PseudoHtml() As String
        Public Property ColSpan() As Integer
        Public Property RowSpan() As Integer

    End Class

End Class
