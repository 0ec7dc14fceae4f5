Option Explicit On
Option Strict Off

Partial Friend Class RegistrationForm
    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_oRegData As RegistrationData
    Private m_bProcessing As Boolean
    Private m_iProgTot As Integer
    Private m_iProgCurrent As Integer
    Private m_oHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Private m_eViewMode As RegistrationViewMode

    ''' <summary>
    ''' Private nested type, so only this form can create or read these values.
    ''' </summary>
    Private Class RegistrationData
        Public Property RootCode As String
        Public Property Email As String
        Public Property ValidationResult As AppUtilities.ValidationMessage
        Public Property ErrorDescription As String

        Public Property Operation As AppUtilities.LicenseAction
        Public Property BasicRootToUpgrade As String

    End Class

    ''' <summary>
    ''' Standard is 0, so an unassigned m_eViewMode starts as Standard; renumbering changes that
    ''' default.
    ''' </summary>
    Public Enum RegistrationViewMode
        Standard = 0
        UpgradeOnly = 1
    End Enum

End Class
