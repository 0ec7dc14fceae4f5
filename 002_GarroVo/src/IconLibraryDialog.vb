' Holds the state of an icon picker dialog: the chosen icon key and the search terms, both exposed
' read-only, a drag flag with start offsets and the last dpi. It also keeps drawing state for an
' icon grid: data rows, sizes and counts, two IconArea arrays, brushes, font and string format,
' plus a timer declared WithEvents.
Partial Friend Class IconLibraryDialog

#Region "VAR"

  'per dpi handling
  Private m_snLastDpi As Single 'previous screen dpi

  Private bDrag As Boolean          'mouse drag flag
  Private m_iMouseX As Integer 'drag start X and Y
  Private m_iMouseY As Integer

  Private m_sSelectedIconKey As String
  Private m_sSearchTerms As String
  Private m_bLoaded As Boolean

  Private WithEvents m_tmrSearchUpdate As System.Windows.Forms.Timer

  Private m_aoRows As DataRow()
  Private m_iBrd As Integer
  Private m_IconSize As Integer
  Private m_iCntX As Integer
  Private m_iTotHgt As Integer
  Private m_iPreviewScrollValue As Integer
  Private m_atIconAreas As IconArea()
  Private m_atScreenIcons As IconArea()
  Private m_oBrMouseOver As SolidBrush
  Private m_oBrText As SolidBrush
  Private m_oStrFmt As StringFormat
  Private m_oFnt As Font

#End Region

#Region "PROPERTIES"

  Public ReadOnly Property SelectedIconKey As String
    Get
      Return m_sSelectedIconKey
    End Get
  End Property

  Public ReadOnly Property SearchTerms As String
    Get
      Return m_sSearchTerms
    End Get
  End Property

#End Region

#Region "TYPES"

  ''' <summary>
  ''' One icon cell: its selection, image and caption rectangles, selected and mouse-over flags, its
  ''' grid row, column and index, and an alpha value.
  ''' </summary>
  Private Structure IconArea
    Public Name As String
    Public SelRect As Rectangle
    Public ImageRect As Rectangle
    Public TextRect As Rectangle
    Public Selected As Boolean
    Public MouseOver As Boolean
    Public Row As Integer
    Public Col As Integer
    Public Index As Integer
    Public Alpha As Single
  End Structure

#End Region

End Class
