' Keeps the state of a preview dialog: a mouse-drag flag with its start offsets, the last screen
' dpi, a timer declared WithEvents, and the HTML text that HtmlText returns read-only.
Partial Friend Class ClassPreviewDialog

#Region "VAR"

  'per dpi handling
  Private m_snLastDpi As Single 'previous screen dpi

  Private bDrag As Boolean          'mouse drag flag
  Private m_iMouseX As Integer 'drag start X and Y
  Private m_iMouseY As Integer

  Private m_tBackColor As Color
  Private m_oHtml As NewsletterEditor
  Private m_sHtmlText As String
  Private m_oCurrentStyle As FontSettings

  Private WithEvents m_tmrPreview As System.Windows.Forms.Timer

#End Region

#Region "PROPERTIES"

  Public ReadOnly Property HtmlText As String
    Get
      Return m_sHtmlText
    End Get
  End Property

#End Region

#Region "TYPES"

  ''' <summary>
  ''' One row's text together with its height and top offset.
  ''' </summary>
  Private Structure PreviewRow
    Public Text As String
    Public Height As Integer
    Public Top As Integer
  End Structure

#End Region

End Class
