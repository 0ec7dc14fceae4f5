Option Explicit On

Partial Class LanguageDialog
    Inherits System.Windows.Forms.Form

    Private m_snLastDpi As Single

    ''' <summary>
    ''' True when the selected language is laid out right to left.
    ''' </summary>
    Private m_bLangIsRtl As Boolean

    ' BEGIN VARIABLES used for moving form around without border
    Private bDrag As Boolean
    ' Defines the X and Y when the mouse was clicked
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    ' END of variables for moving window

    Private m_bZoomDone As Boolean
    ''' <summary>
    ''' Declared WithEvents so that its Tick handler can be bound with Handles.
    ''' </summary>
    Private WithEvents m_tmrFirstRun As Timer


    Private m_bShellingFirstRun As Boolean

    Private m_sLastUrl As String
    Private m_eLastLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum
    Private m_bFirstRun As Boolean


End Class
