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

        ''' <summary>
        ''' The number of screens at the start, which the window's layout was made for.
        ''' </summary>
        Private m_iStartScreenCount As Integer

#Region "Start"

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As StartupEventArgs) Handles Me.Startup
            CoInternetSetFeatureEnabled(FEATURE_DISABLE_NAVIGATION_SOUNDS, SET_FEATURE_ON_PROCESS, True)
            m_oDefCultureInfo = CultureInfo.CurrentCulture
            m_bWin7OrHigher = OsVersion.Version >= OsVersion.WindowsVersion.Windows7
            m_iStartScreenCount = Screen.AllScreens.Length
            LoadPlugins()
            AppUtilities.LoadLibraries()
        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs) Handles Me.UnhandledException
            AppUtilities.LogError(e.Exception, String.Empty, String.Empty, True)
        End Sub

        ''' <summary>
        ''' Fills the add-ins: an instance of each public class that implements
        ''' IMelroliaExportPlugin in the assemblies beside the program.
        ''' </summary>
        Friend Sub LoadPlugins()
            m_colPlugins = New List(Of clsMsPlugin.IMelroliaExportPlugin)
            For Each sFile As String In IO.Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll")
                Try
                    For Each oType As Type In Reflection.Assembly.LoadFrom(sFile).GetExportedTypes()
                        If oType.IsClass AndAlso Not oType.IsAbstract AndAlso GetType(clsMsPlugin.IMelroliaExportPlugin).IsAssignableFrom(oType) Then
                            m_colPlugins.Add(CType(Activator.CreateInstance(oType), clsMsPlugin.IMelroliaExportPlugin))
                        End If
                    Next
                Catch ex As Exception
                    AppUtilities.LogError(ex, "Add-in", sFile)
                End Try
            Next
        End Sub

        ''' <summary>
        ''' The export add-ins found at the start.
        ''' </summary>
        Public ReadOnly Property Plugins As ICollection(Of clsMsPlugin.IMelroliaExportPlugin)
            Get
                Return m_colPlugins
            End Get
        End Property

        ''' <summary>
        ''' The work left from the start, done once when the main form has loaded: the spell checker
        ''' (007's cWinSpellCheck behind the host's SpellChecker). Without a dictionary there is none.
        ''' </summary>
        Public Sub EnsureInitialized()
            If m_bWarmUp Then Return
            m_bWarmUp = True
            Try
                m_oSpellCheck = New SpellChecker(New WinSpellCheck.cWinSpellCheck())
            Catch ex As Exception
                AppUtilities.LogError(ex, "Spell checker")
            End Try
        End Sub

        ''' <summary>
        ''' The spell checker; Nothing until EnsureInitialized has made it.
        ''' </summary>
        Public ReadOnly Property SpellCheck As clsMsPlugin.IMelroliaSpellCheck
            Get
                Return m_oSpellCheck
            End Get
        End Property

        ''' <summary>
        ''' Set by the main form once it has loaded.
        ''' </summary>
        Public Property IsLoaded As Boolean

        ''' <summary>
        ''' The culture the program started in.
        ''' </summary>
        Public ReadOnly Property StartupCulture As CultureInfo
            Get
                Return m_oDefCultureInfo
            End Get
        End Property

        Public ReadOnly Property IsWin7OrMore As Boolean
            Get
                Return m_bWin7OrHigher
            End Get
        End Property

        ''' <summary>
        ''' Windows gives each screen its own DPI from Windows 8.1 on.
        ''' </summary>
        Public ReadOnly Property SupportsPerMonitorDpi As Boolean
            Get
                Return OsVersion.Version >= OsVersion.WindowsVersion.Windows8_1
            End Get
        End Property

        ''' <summary>
        ''' The number of screens the layout was made for (those at the start).
        ''' </summary>
        Public ReadOnly Property DefaultLayoutCount As Integer
            Get
                Return m_iStartScreenCount
            End Get
        End Property

        ''' <summary>
        ''' A copy of the block library, for the caller to dispose.
        ''' </summary>
        Public ReadOnly Property BlockLibraryCopy As DataSet
            Get
                Return AppUtilities.glb_BlockData.Copy()
            End Get
        End Property

#End Region

#Region "Licence"

        ''' <summary>
        ''' The registration state: Demo without a licence. bRecheck reads the kept licence code
        ''' again first.
        ''' </summary>
        Public Function VerifyRegistration(ByVal bRecheck As Boolean) As AppUtilities.MelroliaRegistrationStateEnum
            If bRecheck Then AppUtilities.ApplyRegistration()
            Return AppUtilities.RegistrationState
        End Function

        ''' <summary>
        ''' The registration kept for the program (its code, e-mail and expiry); Nothing until one is
        ''' set.
        ''' </summary>
        Public Property ProductCode As AppUtilities.RegistrationData
            Get
                Return AppUtilities.m_oRegData
            End Get
            Set(ByVal value As AppUtilities.RegistrationData)
                AppUtilities.m_oRegData = value
            End Set
        End Property

        ''' <summary>
        ''' Expired when the kept registration's expiry (yyyyMMdd) has passed, else Invalid: no code
        ''' is validated in this build.
        ''' </summary>
        Public Function GetRegistrationStatus() As AppUtilities.ValidationResponse.ValidationCode
            Dim oData As AppUtilities.RegistrationData = ProductCode
            If oData IsNot Nothing AndAlso Not String.IsNullOrEmpty(oData.ExpirationDate) AndAlso Not AppUtilities.hot(oData.ExpirationDate) Then
                Return AppUtilities.ValidationResponse.ValidationCode.Expired
            End If
            Return AppUtilities.ValidationResponse.ValidationCode.Invalid
        End Function

        ''' <summary>
        ''' Keeps the expiry that the licence server gave for the user's code.
        ''' </summary>
        Public Sub SaveRegistrationExpiry(ByVal dExpiry As Date, ByVal sUserKey As String)
            If ProductCode Is Nothing Then ProductCode = New AppUtilities.RegistrationData
            ProductCode.ExpirationDate = dExpiry.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
        End Sub

        ''' <summary>
        ''' Set once the licence check in the background has run.
        ''' </summary>
        Public Property hub As Boolean
            Get
                Return _BackgroundValidationDone
            End Get
            Set(ByVal value As Boolean)
                _BackgroundValidationDone = value
            End Set
        End Property

#End Region

    End Class

End Namespace
