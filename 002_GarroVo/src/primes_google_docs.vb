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
    Private m_lstKeyAndComposit As New Dictionary(Of String, ElementCollection)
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

Partial Class PreviewImage

    Friend Sub New(ByVal abStream As Byte())
        m_abStream = abStream
    End Sub

    ''' <summary>The picture's file bytes.</summary>
    Friend ReadOnly Property Stream() As Byte()
        Get
            Return m_abStream
        End Get
    End Property

End Class

Partial Class ElementCollection

    Public Sub New()
        m_oElements = New Collection
    End Sub

    ''' <summary>
    ''' The composit as an XML element under key sKey: its size, zoom and the flat picture (its
    ''' file bytes in base64). FromXml reads it back.
    ''' </summary>
    Friend Function ToXml(ByVal sKey As String) As XElement
        Return New XElement("composit", New XAttribute("key", If(sKey, String.Empty)), New XAttribute("width", _Width), New XAttribute("height", _Height), New XAttribute("zoom", m_iZoom),
                            If(m_oFlatImage Is Nothing OrElse m_oFlatImage.Stream Is Nothing, String.Empty, Convert.ToBase64String(m_oFlatImage.Stream)))
    End Function

    Friend Shared Function FromXml(ByVal oXml As XElement) As ElementCollection
        Dim oComposit As New ElementCollection
        oComposit._Width = CInt(oXml.Attribute("width"))
        oComposit._Height = CInt(oXml.Attribute("height"))
        oComposit.m_iZoom = CInt(oXml.Attribute("zoom"))
        If oXml.Value <> String.Empty Then oComposit.m_oFlatImage = New PreviewImage(Convert.FromBase64String(oXml.Value))
        Return oComposit
    End Function

    ''' <summary>The composit alone as XML bytes (UTF-8), as the registry keeps it.</summary>
    Public ReadOnly Property JS_ImageDataBytes() As Byte()
        Get
            Return System.Text.Encoding.UTF8.GetBytes(ToXml(String.Empty).ToString(SaveOptions.DisableFormatting))
        End Get
    End Property

End Class

Partial Class ElementRegistry

    ''' <summary>The composit kept under sKey; Nothing when there is none.</summary>
    Default Public ReadOnly Property Item(ByVal sKey As String) As ElementCollection
        Get
            Dim oComposit As ElementCollection = Nothing
            If sKey IsNot Nothing Then m_lstKeyAndComposit.TryGetValue(sKey, oComposit)
            Return oComposit
        End Get
    End Property

    Public Function Contains(ByVal sKey As String) As Boolean
        Return sKey IsNot Nothing AndAlso m_lstKeyAndComposit.ContainsKey(sKey)
    End Function

    ''' <summary>Keeps oComposit under sKey, in place of the one kept there before.</summary>
    Public Sub Add(ByVal sKey As String, ByVal oComposit As ElementCollection)
        If String.IsNullOrEmpty(sKey) OrElse oComposit Is Nothing Then Return
        If m_lstKeyAndComposit.ContainsKey(sKey) AndAlso m_lstKeyAndComposit(sKey) IsNot oComposit Then m_lstKeyAndComposit(sKey).Dispose()
        m_lstKeyAndComposit(sKey) = oComposit
    End Sub

    ''' <summary>Takes the composit under sKey out of the registry without disposing it (it is kept elsewhere).</summary>
    Public Sub Detach(ByVal sKey As String)
        If sKey IsNot Nothing Then m_lstKeyAndComposit.Remove(sKey)
    End Sub

    ''' <summary>The border colour that the composits get for Outlook (mso) where a block merges its borders.</summary>
    Public Property MergeMsoBorder As String = String.Empty

    ''' <summary>
    ''' The registry as XML bytes (UTF-8): every composit under its key, in the order of the keys,
    ''' so that two registries that hold the same give the same bytes. Snapshot reads them back.
    ''' </summary>
    Public ReadOnly Property Data() As Byte()
        Get
            Dim oXml As New XElement("composits", New XAttribute("msoborder", If(MergeMsoBorder, String.Empty)))
            For Each sKey As String In m_lstKeyAndComposit.Keys.OrderBy(Function(k) k, StringComparer.Ordinal)
                oXml.Add(m_lstKeyAndComposit(sKey).ToXml(sKey))
            Next
            Return System.Text.Encoding.UTF8.GetBytes(oXml.ToString(SaveOptions.DisableFormatting))
        End Get
    End Property

    ''' <summary>Puts the registry back as Data gave it (an undo step): the composits kept now are dropped.</summary>
    Public WriteOnly Property Snapshot() As Byte()
        Set(ByVal value As Byte())
            For Each oComposit As ElementCollection In m_lstKeyAndComposit.Values
                oComposit.Dispose()
            Next
            m_lstKeyAndComposit.Clear()
            Dim oXml As XElement = AddFrom(value)
            MergeMsoBorder = If(oXml Is Nothing, String.Empty, CStr(oXml.Attribute("msoborder")))
        End Set
    End Property

    ''' <summary>Adds the composits of abData (as Data gives) to those kept; returns the XML read, Nothing for no data.</summary>
    Public Function AddFrom(ByVal abData As Byte()) As XElement
        If abData Is Nothing OrElse abData.Length = 0 Then Return Nothing
        Dim oXml As XElement = XElement.Parse(System.Text.Encoding.UTF8.GetString(abData))
        For Each oItem As XElement In oXml.Elements("composit")
            Add(CStr(oItem.Attribute("key")), ElementCollection.FromXml(oItem))
        Next
        Return oXml
    End Function

    ' The callers read the same snapshot (Data) under these names.

    Public ReadOnly Property SnapshotData() As Byte()
        Get
            Return Data
        End Get
    End Property

    Public ReadOnly Property baUndoSrcImage() As Byte()
        Get
            Return Data
        End Get
    End Property

    Public ReadOnly Property ImageData() As Byte()
        Get
            Return Data
        End Get
    End Property

    Public ReadOnly Property JS_ImageDataBytes() As Byte()
        Get
            Return Data
        End Get
    End Property

    Public ReadOnly Property WorkingBuffer() As Byte()
        Get
            Return Data
        End Get
    End Property

End Class
