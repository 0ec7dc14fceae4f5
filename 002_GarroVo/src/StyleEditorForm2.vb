Friend Class StyleEditorForm2
    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_oInitStyle As BlockStyle
    Private m_bLoaded As Boolean
    Private m_bRoundnessUpdating As Boolean
    ''' <summary>
    ''' WithEvents lets methods handle this timer's events through Handles clauses.
    ''' </summary>
    Private WithEvents m_oTmrPreviewUpdate As System.Windows.Forms.Timer
    Private m_ePreviewPanelbackground As AppUtilities.ThemeShade
    Private m_tRcPanelBackgroundDark As Rectangle
    Private m_tRcPanelBackgroundNorm As Rectangle
    Private m_tRcPanelBackgroundLite As Rectangle

    ''' <summary>
    ''' Read-only auto-property, so it can be assigned only in the constructor or an initializer.
    ''' </summary>
    Public ReadOnly Property InitialStyle As BlockStyle

    Private ReadOnly Property PreviewContent As ButtonElement
End Class
