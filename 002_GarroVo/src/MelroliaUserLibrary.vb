' Serializable container for a user library. It carries read-only metadata (signature, version,
' guid, creation date, activation state), settable item counts per kind, and one DataSet each for
' block, image, button, text and social items. Disposing it disposes whichever of those five
' DataSets are set, and only the first time.
<Serializable>
Partial Friend Class MelroliaUserLibrary
  Implements IDisposable

  Private m_sSignature As String
  Private m_sVersion As String
  Private m_sGuid As String
  Private m_dtCreationDate As DateTime
  Private m_eActivation As AppUtilities.MelroliaRegistrationStateEnum
  Private disposedValue As Boolean

  Public ReadOnly Property Signature As String
    Get
      Return m_sSignature
    End Get
  End Property

  Public ReadOnly Property Version As String
    Get
      Return m_sVersion
    End Get
  End Property

  Public ReadOnly Property Guid As String
    Get
      Return m_sGuid
    End Get
  End Property

  Public ReadOnly Property CreationDate As DateTime
    Get
      Return m_dtCreationDate
    End Get
  End Property

  Public ReadOnly Property Activation As AppUtilities.MelroliaRegistrationStateEnum
    Get
      Return m_eActivation
    End Get
  End Property

  Public Property BlockCount As Integer
  Public Property ImageCount As Integer
  Public Property ButtonCount As Integer
  Public Property TextCount As Integer
  Public Property SocialCount As Integer

  Public Property BlockData As DataSet
  Public Property ImageData As DataSet
  Public Property ButtonData As DataSet
  Public Property TextData As DataSet
  Public Property SocialData As DataSet

  ''' <summary>
  ''' Only a call with disposing True releases the DataSets, and DataSets left as Nothing are
  ''' skipped; disposedValue turns every later call into a no-op, so nothing is disposed twice.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not disposedValue Then
      If disposing Then
        For Each oData As DataSet In {BlockData, ImageData, ButtonData, TextData, SocialData}
          If oData IsNot Nothing Then oData.Dispose()
        Next
      End If
      disposedValue = True
    End If
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    ' Tells the runtime not to finalize this object, since its cleanup has already run.
    GC.SuppressFinalize(Me)
  End Sub

End Class
