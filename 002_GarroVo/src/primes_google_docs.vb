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

    Partial Private Class ElementEnumerator
        Implements IEnumerator
        Private m_oElements As ElementCollection
        Private Cursor As Integer
    End Class

#Region "Finalisierung"
    Private m_bDisposed As Boolean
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
#End Region

End Class
