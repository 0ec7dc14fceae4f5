Partial Friend Class FontSettingsForm

#Region "Attributes"

    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_snLastDpi As Single

    Private m_bLoaded As Boolean

    ''' <summary>
    ''' Working fields, one FontSettings and one LinkStyle for each of the body, header, title and
    ''' footer areas.
    ''' </summary>
    Private m_oFontBody As FontSettings,
            m_oLinkBody As LinkStyle,
            m_oFontHeader As FontSettings,
            m_oLinkHeader As LinkStyle,
            m_oFontTitle As FontSettings,
            m_oLinkTitle As LinkStyle,
            m_oFontFooter As FontSettings,
            m_oLinkFooter As LinkStyle

    ''' <summary>
    ''' A second set of the same eight fields, held in separate variables from the working set
    ''' above.
    ''' </summary>
    Private m_oFontBodySource As FontSettings,
            m_oLinkBodySource As LinkStyle,
            m_oFontHeaderSource As FontSettings,
            m_oLinkHeaderSource As LinkStyle,
            m_oFontTitleSource As FontSettings,
            m_oLinkTitleSource As LinkStyle,
            m_oFontFooterSource As FontSettings,
            m_oLinkFooterSource As LinkStyle

    Private m_oLinkCol As Color

    Private m_eTab As NewsletterEditor.DocumentPart

    Private m_oTextStyle As FontSettings,
            m_oLinkStyle As LinkStyle

    Private m_bTabChanging As Boolean

    Private m_ePreviewPanelbackground As AppUtilities.ThemeShade
    Private m_tRcPanelBackgroundDark As Rectangle
    Private m_tRcPanelBackgroundNorm As Rectangle
    Private m_tRcPanelBackgroundLite As Rectangle

#End Region

End Class
