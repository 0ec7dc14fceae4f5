Partial Friend Class CategoryDialog

#Region "VAR"

  Private bDrag As Boolean          'mouse drag flag
  Private m_iMouseX As Integer 'drag start X and Y
  Private m_iMouseY As Integer

  Private m_oLibrary As DataSet
  Private m_sSelectedCat As String
  Private m_sSourcePathName As String
  Private m_bLoaded As Boolean

  'per dpi handling
  Private m_snLastDpi As Single 'previous screen dpi

#End Region

#Region "PROPERTIES"

  ''' <summary>
  ''' Returns m_sSelectedCat as stored; Nothing until it is assigned.
  ''' </summary>
  Friend ReadOnly Property SelectedCategory As String
    Get
      Return m_sSelectedCat
    End Get
  End Property

#End Region

End Class
