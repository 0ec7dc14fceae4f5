' Serializable record of one library item: its id, description, category, flags, plugin kind,
' guid, preview rectangle, version string and raw source image bytes. Dispose only marks the
' object as disposed and releases nothing.
<Serializable>
Partial Friend Class MelroliaUserLibraryRowData
  Implements IDisposable

  Private disposedValue As Boolean

  Public Property id As Integer
  Public Property description As String
  Public Property category As String
  Public Property is_responsive As Boolean
  Public Property QuameRiaTag As String
  Public Property Plugin As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum
  Public Property Guid As String
  Public Property IsSpacer As Boolean
  Public Property IsVideo As Boolean
  Public Property preview_rect As Rectangle
  Public Property is_style_lock As String
  Public Property is_factory As Boolean
  Public Property app_version As String
  Public Property compositguid As String
  Public Property is_video As Boolean
  Public Property sourceimage As Byte()

  ''' <summary>
  ''' Sets disposedValue whatever disposing is; no resource is freed here.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    disposedValue = True
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

End Class
