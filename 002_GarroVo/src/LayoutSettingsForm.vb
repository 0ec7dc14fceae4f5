Partial Class LayoutSettingsForm

    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_oSocialStyle As IconSettings
    ''' <summary>
    ''' Starts False when the form is created and stays False until set.
    ''' </summary>
    Private m_bLoaded As Boolean
    Private m_iRowHgtCtl As Integer
    Private m_iRowHgtSpc As Integer
    Private m_snLastDpi As Single
    Private m_ePreviewPanelbackground As AppUtilities.ThemeShade
    ''' <summary>
    ''' These three rectangles start as Rectangle.Empty until assigned.
    ''' </summary>
    Private m_tRcPanelBackgroundDark As Rectangle
    Private m_tRcPanelBackgroundNorm As Rectangle
    Private m_tRcPanelBackgroundLite As Rectangle

End Class
