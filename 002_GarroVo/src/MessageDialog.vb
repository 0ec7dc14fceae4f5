''' <summary>
''' Dialog form class.
''' </summary>
Partial Friend Class MessageDialog
    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    ''' <summary>
    ''' The prompt for the dialog.
    ''' </summary>
    Private m_sPrompt As String

    ''' <summary>
    ''' The dialog style.
    ''' </summary>
    Private m_eStyle As AppUtilities.MessageSeverity

    ''' <summary>
    ''' For optional flag checkbox display, this is the text.
    ''' </summary>
    Private m_sChkText As String

    ''' <summary>
    ''' For optional flag checkbox display, this is the value of the checkbox.
    ''' </summary>
    Private m_bCheckValue As Boolean

    ''' <summary>
    ''' The optional help link to display.
    ''' </summary>
    Private m_sHelpLink As String

    ''' <summary>
    ''' The label to display for the URL.
    ''' </summary>
    Private m_sLinkLabel As String

    ''' <summary>
    ''' The URL to attach to the <see cref="m_sLinkLabel"/>.
    ''' </summary>
    Private m_sLinkUrl As String

    ''' <summary>
    ''' The native QuameRia special tags.
    ''' </summary>
    Private m_eQuameRiaSpecialTags As NewsletterEditor.ValidationResult

    ''' <summary>The current Melrolia export plugin.</summary>
    Private m_ePlugin As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum

    ' System Sound constants
    Private Const MB_ICONHAND As Integer = &H10
    ''' <summary>
    ''' Together with MB_ICONHAND, these are the Win32 MB_ICON flag values, so each can be passed to
    ''' MessageBeep as uType.
    ''' </summary>
    Private Const MB_ICONQUESTION As Integer = &H20
    Private Const MB_ICONEXCLAMATION As Integer = &H30
    Private Const MB_ICONASTERISK As Integer = &H40
    Private m_iMsgBeep As Integer
    Private m_bLinkClicked As Boolean

    ''' <summary>
    ''' Win32 MessageBeep plays the system sound set for the given MB_ICON type and returns nonzero
    ''' on success; a failed call shows no error here.
    ''' </summary>
    Private Declare Function MessageBeep Lib "user32.dll" (ByVal uType As Integer) As Integer
End Class
