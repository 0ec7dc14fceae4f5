''' <summary>
''' Pairs a preview's byte array with an Image. Changed lets holders react when the preview is
''' replaced.
''' </summary>
Class PreviewImage
    Private m_abStream As Byte()

    Private m_oImg As Image

    Public Event Changed As ChangedHandler

    Public Delegate Sub ChangedHandler(sender As Object, e As EventArgs)
End Class

Partial Class ElementCollection
    Implements ICollection
    Implements IDisposable

    ''' <summary>
    ''' Carries the CanvasItem that an element event refers to.
    ''' </summary>
    Public Class ElementEventArgs
        Inherits EventArgs

        Private m_oCpe As CanvasItem
    End Class

    Public Delegate Sub ElementSelectedHandler(sender As Object, e As ElementEventArgs)
    Public Delegate Sub TextBoxActivatedHandler(sender As Object, e As ElementEventArgs)
    Public Delegate Sub ResizeInitHandler(sender As Object, e As EventArgs)

    Private m_oElements As Collection
    Private m_oSelElm As CanvasItem

    ''' <summary>
    ''' Integer zoom for the canvas view. The final render zoom below is a Single, so the two are
    ''' kept apart.
    ''' </summary>
    Private m_iZoom As Integer
    Private m_oFlatImage As PreviewImage

    Private _FinalRenderZoom As Single
    Private _FinalRenderBaseImage As PreviewImage

    Private _BaseImageSelectionRectangle As Rectangle

    Private m_imgLastPreview As Image
    Private m_snLastRenderingZoom As Single
    Private m_tRcLastRenderRect As Rectangle

    Private m_tAnhorSize As Size

    Private _Width As Integer
    Private _Height As Integer

    Public Event SelectedElementChanged As ElementSelectedHandler
    Public Event TextBoxActivated As TextBoxActivatedHandler
    Public Event ResizeInit As ResizeInitHandler

    ''' <summary>
    ''' Index is one-based, as in the Collection behind it.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As CanvasItem
        Get
            Return DirectCast(m_oElements.Item(Index), CanvasItem)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return m_oElements.Count
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
        For i As Integer = 1 To m_oElements.Count
            array.SetValue(m_oElements.Item(i), index + i - 1)
        Next
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New ElementEnumerator(Me)
    End Function

    Partial Private Class ElementEnumerator
        Implements IEnumerator
        Private m_oElements As ElementCollection
        Private Cursor As Integer

        Public Sub New(ByVal oElements As ElementCollection)
            m_oElements = oElements
            Cursor = 0
        End Sub

        Public ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                Return m_oElements.Item(Cursor)
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            Cursor += 1
            Return Cursor <= m_oElements.Count
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            Cursor = 0
        End Sub
    End Class

#Region "Finalisierung"
    Private m_bDisposed As Boolean

    ''' <summary>
    ''' Only marks the collection; the elements it holds are not disposed here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_bDisposed = True
    End Sub
#End Region

End Class


Partial Class ElementRegistry
    Implements IDisposable
    ''' <summary>
    ''' Each key maps to one ElementCollection, and Dictionary.Add throws if the key is already
    ''' present.
    ''' </summary>
    Private m_lstKeyAndComposit As Dictionary(Of String, ElementCollection)
    Private m_sLoadingParentProgressMessage As String
    Private _LoadingParent As IJournalWriter

#Region "Finalisierung"
    Private m_bDisposed As Boolean

    ''' <summary>
    ''' Disposes every collection held under a key.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_bDisposed Then Return
        If m_lstKeyAndComposit IsNot Nothing Then
            For Each oComposit As ElementCollection In m_lstKeyAndComposit.Values
                oComposit.Dispose()
            Next
        End If
        m_bDisposed = True
    End Sub
#End Region

End Class
