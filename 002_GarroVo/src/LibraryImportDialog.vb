Partial Friend Class LibraryImportDialog

#Region "VAR"

  Private m_eResult As ImportItems

  Private bDrag As Boolean          'mouse drag flag
  Private m_iMouseX As Integer 'drag start X and Y
  Private m_iMouseY As Integer

  Private m_bProcessing As Boolean
  Private m_bImportMode As Boolean
  Private m_oHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost

  'per dpi handling
  Private m_snLastDpi As Single 'previous screen dpi

  Private m_oToggleState As ImportState
  ''' <summary>
  ''' Import and export keep separate state objects, so one run cannot overwrite the other's
  ''' results.
  ''' </summary>
  Private m_bAbort As Boolean
  Private m_oImportInfo As ImportState
  Private m_oExportInfo As ImportState

#End Region

#Region "PROPERTIES"

  ''' <summary>
  ''' Returns m_eResult, kept apart from the ImportResult field inside each ImportState.
  ''' </summary>
  Public ReadOnly Property ImportResult2 As ImportItems
    Get
      Return m_eResult
    End Get
  End Property

  ''' <summary>
  ''' These getters read m_oImportInfo; while it is Nothing they throw NullReferenceException, so
  ''' read them only once an import has filled it.
  ''' </summary>
  Public ReadOnly Property FirstBlockCategory As String
    Get
      Return m_oImportInfo.ImportFirstBlockCategory
    End Get
  End Property

  Public ReadOnly Property FirstBlockId As Integer
    Get
      Return m_oImportInfo.ImportFirstBlockId
    End Get
  End Property

  Public ReadOnly Property FirstImageCategory As String
    Get
      Return m_oImportInfo.ImportFirstImageCategory
    End Get
  End Property

  Public ReadOnly Property FirstImageId As Integer
    Get
      Return m_oImportInfo.ImportFirstImageId
    End Get
  End Property

  Public ReadOnly Property FirstButtonCategory As String
    Get
      Return m_oImportInfo.ImportFirstButtonCategory
    End Get
  End Property

  Public ReadOnly Property FirstButtonId As Integer
    Get
      Return m_oImportInfo.ImportFirstButtonId
    End Get
  End Property

  Public ReadOnly Property FirstTextCategory As String
    Get
      Return m_oImportInfo.ImportFirstTextCategory
    End Get
  End Property

  Public ReadOnly Property FirstTextId As Integer
    Get
      Return m_oImportInfo.ImportFirstTextId
    End Get
  End Property

  Public ReadOnly Property FirstSocialCategory As String
    Get
      Return m_oImportInfo.ImportFirstSocialCategory
    End Get
  End Property

  Public ReadOnly Property FirstSocialId As Integer
    Get
      Return m_oImportInfo.ImportFirstSocialId
    End Get
  End Property

#End Region

#Region "TYPES"

  ''' <summary>
  ''' Values are powers of two so several kinds combine with Or and are tested with And, e.g. blocks
  ''' and texts give 1 Or 8 = 9.
  ''' </summary>
  Public Enum ImportItems As Integer
    None = 0
    ImportBlocks = 1
    ImportImages = 2
    ImportButtons = 4
    ImportTexts = 8
    ImportSocials = 16
  End Enum

  ''' <summary>
  ''' Plain values, not flags; do not combine them.
  ''' </summary>
  Private Enum LibraryKind As Integer
    None = 0
    BlockLibrary = 1
    ImageLibrary = 2
  End Enum

  ''' <summary>
  ''' Chooses what happens when an imported item already exists.
  ''' </summary>
  Private Enum DuplicateAction As Integer
    Overwrite = 0
    DontImport = 1
    KeepBoth = 2
  End Enum

  ''' <summary>
  ''' A class, not a structure, so every holder of an instance sees the same fields and progress
  ''' values.
  ''' </summary>
  Private Class ImportState
    Public FileName As String
    Public ProcessBlocks As Boolean
    Public ProcessImages As Boolean
    Public ProcessButtons As Boolean
    Public ProcessTexts As Boolean
    Public ProcessSocials As Boolean
    Public Result As Boolean
    Public ErrorDescription As String
    Public ProgressMax As Integer
    Public ProgressValue As Integer
    ''' <summary>
    ''' The library read from or written to FileName.
    ''' </summary>
    Public ImportData As GarroVo.MelroliaUserLibrary
    Public ImportOverwrite As DuplicateAction
    Public ImportResult As ImportItems
    Public ImportBlockCount As Integer
    Public ImportImageCount As Integer
    Public ImportButtonCount As Integer
    Public ImportTextCount As Integer
    Public ImportSocialCount As Integer
    Public ImportFirstBlockCategory As String
    Public ImportFirstBlockId As Integer
    Public ImportFirstImageCategory As String
    Public ImportFirstImageId As Integer
    Public ImportFirstButtonCategory As String
    Public ImportFirstButtonId As Integer
    Public ImportFirstTextCategory As String
    Public ImportFirstTextId As Integer
    Public ImportFirstSocialCategory As String
    Public ImportFirstSocialId As Integer
  End Class

#End Region

End Class
