Imports System.ComponentModel
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Security
Imports Microsoft.VisualBasic.ApplicationServices
Imports msplugin

Namespace My
    Partial Friend Class MyApplication

        Private m_bWarmUp As Boolean

        Dim m_oDefCultureInfo As CultureInfo

        Public Class LicenseInfo

            Public Property LastUsedDate As DateTime
            Public Property ExpirationDate As DateTime
            Public Property UseCounter As Int32
            Public Property MachineGuid As String
            Public Property Email As String
            Private m_bIsValid As Boolean

        End Class

        Private Class ContentItem
            Private m_iId As Int32

            Private m_sCategory As String

            Private m_sDescription As String

        End Class

        Partial Private Class SpellChecker
            Implements clsMsPlugin.IMelroliaSpellCheck
            Private _LanguageTag As String
        End Class

        Private m_lstImage As List(Of ContentItem)
        Private m_lstButton As List(Of ContentItem)
        Private m_lstText As List(Of ContentItem)
        Private m_lstSocial As List(Of ContentItem)

        Private m_bWin7OrHigher As Boolean

        Public Property IsFormMain As Boolean

        Private m_colPlugins As ICollection(Of clsMsPlugin.IMelroliaExportPlugin)
        Private m_oSpellCheck As clsMsPlugin.IMelroliaSpellCheck
        ''' <summary>
        ''' Value of FEATURE_DISABLE_NAVIGATION_SOUNDS in the urlmon feature list, passed as
        ''' FeatureEntry to CoInternetSetFeatureEnabled.
        ''' </summary>
        Private Const FEATURE_DISABLE_NAVIGATION_SOUNDS As Integer = 21
        ''' <summary>
        ''' SET_FEATURE_ON_PROCESS applies the feature setting to the whole process instead of one
        ''' thread.
        ''' </summary>
        Private Const SET_FEATURE_ON_PROCESS As Integer = &H2

        Private Declare Ansi Function BringWindowToTop Lib "user32.dll" (ByVal hWnd As IntPtr) As Integer

        ''' <summary>
        ''' ExactSpelling makes the lookup use this exact export name, with no A or W suffix; the
        ''' Integer result is an HRESULT.
        ''' </summary>
        <DllImport("urlmon.dll", ExactSpelling:=True)>
        <SecurityCritical>
        <SuppressUnmanagedCodeSecurity>
        Private Shared Function CoInternetSetFeatureEnabled(
        ByVal FeatureEntry As Integer,
        ByVal dwFlags As Integer,
        ByVal fEnable As Boolean
        ) As Integer
        End Function

        Private _BackgroundValidationDone As Boolean

        ''' <summary>
        ''' WithEvents lets Handles clauses attach, and assigning a new worker moves those handlers
        ''' onto it.
        ''' </summary>
        Private WithEvents m_oBgwCheckVideo As BackgroundWorker

        Private m_bIsVideoIsAvailable As Boolean

        Private m_bServerChecked As Boolean

    End Class

End Namespace
