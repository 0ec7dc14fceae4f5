Imports System.Runtime.InteropServices

Partial Friend NotInheritable Class OsVersion

#Region "Enumerations"

    ''' <summary>
    ''' Specifies the current environment's process type. This enumeration is not flag-based.
    ''' </summary>
    Public Enum ProcessorBits
        ''' <summary>
        ''' The bitness of the process cannot be determined. 
        ''' </summary>
        Unknown = 0
        ''' <summary>
        ''' A 32 (x86) bit process.
        ''' </summary>
        Bit32 = 1
        ''' <summary>
        ''' A 64 (x64) bit process.
        ''' </summary>
        Bit64 = 2
    End Enum

    ''' <summary>
    ''' Specifies the processor architecture of the system. This enumeration is not flag-based.
    ''' </summary>
    Public Enum ProcessorArchitecture
        ''' <summary>
        ''' This capability of the running process cannot be determined.
        ''' </summary>
        Unknown = 0
        ''' <summary>
        ''' This is an 32 (x86) bit process.
        ''' </summary>
        Bit32 = 1
        ''' <summary>
        ''' This is an 64 (x64) bit process.
        ''' </summary>
        Bit64 = 2
        ''' <summary>
        ''' This is an Itanium64 process.
        ''' </summary>
        Itanium64 = 3
    End Enum

    ''' <summary>
    ''' The numbers are not in release order (Windows95OSR2 is 3, Windows95 is 4), so compare values
    ''' for equality only, never with &lt; or &gt;.
    ''' </summary>
    Public Enum WindowsVersion
        ''' <summary>
        ''' The operating system's version is less than Windows 95 or Windows NT 4.0.
        ''' </summary>
        Unknown = 0

        ''' <summary>
        ''' Windows 3.1
        ''' </summary>
        Windows3_1 = 1

        ''' <summary>
        ''' Windows CE
        ''' </summary>
        WindowsCE = 2

        ''' <summary>
        ''' Windows 95 OSR2
        ''' </summary>
        Windows95OSR2 = 3

        ''' <summary>
        ''' Windows 95
        ''' </summary>
        Windows95 = 4

        ''' <summary>
        ''' Windows 98 (Second Edition) or Windows 98
        ''' </summary>
        Windows98SecondEdition = 5

        ''' <summary>
        ''' Windows 98 (First Edition)
        ''' </summary>
        Windows98 = 6

        ''' <summary>
        ''' Windows Millenium Edtion
        ''' </summary>
        WindowsMe = 7

        ''' <summary>
        ''' Windows NT 3.51
        ''' </summary>
        WindowsNT3_51 = 8

        ''' <summary>
        ''' Windows NT 4.0
        ''' </summary>
        WindowsNT4_0 = 9

        ''' <summary>
        ''' Windows NT 4.0 Server Manager
        ''' </summary>
        WindowsNT4_0Server = 10

        ''' <summary>
        ''' Windows 2000
        ''' </summary>
        Windows2000 = 11

        ''' <summary>
        ''' Windows XP
        ''' </summary>
        WindowsXP = 12

        ''' <summary>
        ''' Windows Server 2003
        ''' </summary>
        WindowsServer2003 = 13

        ''' <summary>
        ''' Windows Vista
        ''' </summary>
        WindowsVista = 14

        ''' <summary>
        ''' Windows Server 2008
        ''' </summary>
        WindowsServer2008 = 15

        ''' <summary>
        ''' Windows 7
        ''' </summary>
        Windows7 = 16

        ''' <summary>
        ''' Windows Server 2008 R2
        ''' </summary>
        WindowsServer2008R2 = 17

        ''' <summary>
        ''' Windows 8
        ''' </summary>
        Windows8 = 18

        ''' <summary>
        ''' Windows Server 2012
        ''' </summary>
        WindowsServer2012 = 19

        ''' <summary>
        ''' Windows 8.1
        ''' </summary>
        Windows8_1 = 20

        ''' <summary>
        ''' Windows Server 2012 R2
        ''' </summary>
        WindowsServer2012R2 = 21

        ''' <summary>
        ''' Windows 10
        ''' </summary>
        Windows10 = 22

        ''' <summary>
        ''' Windows Server 2016 Or above
        ''' </summary>
        WindowsServer2016OrAbove = 23

        ''' <summary>
        ''' Windows 11
        ''' </summary>
        Windows11 = 24
    End Enum

#End Region

#Region "Compatibility"

    ''' <summary>
    ''' Sequential layout that follows the OSVERSIONINFOEX field order. Without a CharSet the string
    ''' is marshalled as ANSI, so szCSDVersion is 128 single-byte characters. dwOSVersionInfoSize
    ''' must hold Marshal.SizeOf of this structure before GetVersionEx is called.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure OsVersionInfo
        Public dwOSVersionInfoSize As Integer
        Public dwMajorVersion As Integer
        Public dwMinorVersion As Integer
        Public dwBuildNumber As Integer
        Public dwPlatformId As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)>
        Public szCSDVersion As String
        Public wServicePackMajor As Short
        Public wServicePackMinor As Short
        Public wSuiteMask As Short
        Public wProductType As Byte
        Public wReserved As Byte
    End Structure

    ''' <summary>
    ''' Follows the SYSTEM_INFO field order. The IntPtr fields make its size differ between 32-bit
    ''' and 64-bit processes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure SystemInfo
        Friend uProcessorInfo As ProcessorInfoUnion
        Public dwPageSize As UInteger
        Public lpMinimumApplicationAddress As IntPtr
        Public lpMaximumApplicationAddress As IntPtr
        Public dwActiveProcessorMask As IntPtr
        Public dwNumberOfProcessors As UInteger
        Public dwProcessorType As UInteger
        Public dwAllocationGranularity As UInteger
        Public dwProcessorLevel As UShort
        Public dwProcessorRevision As UShort
    End Structure

    ''' <summary>
    ''' dwOemId shares its bytes with both fields below: wProcessorArchitecture is the low word at
    ''' offset 0, and wReserved is the high word at offset 2.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit)>
    Private Structure ProcessorInfoUnion
        <FieldOffset(0)>
        Friend dwOemId As UInteger
        <FieldOffset(0)>
        Friend wProcessorArchitecture As UShort
        <FieldOffset(2)>
        Friend wReserved As UShort
    End Structure

    ''' <summary>
    ''' Fits a native BOOL f(HANDLE, BOOL*) function. Boolean marshals by default as a 4-byte BOOL.
    ''' </summary>
    Private Delegate Function WindowCallback(<[In]> hProcess As IntPtr, <Out> ByRef lpSystemInfo As Boolean) As Boolean

    <DllImport("kernel32.dll")>
    Private Shared Function GetVersionEx(ByRef versionInfo As OsVersionInfo) As Boolean
    End Function

    ''' <summary>
    ''' SetLastError lets Marshal.GetLastWin32Error report why IntPtr.Zero came back.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function LoadLibrary(ByVal libraryName As String) As IntPtr
    End Function

    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function GetProcAddress(ByVal hwnd As IntPtr, ByVal procedureName As String) As IntPtr
    End Function

#End Region 'Compatibility

#Region "Members"

    ''' <summary>
    ''' Shared caches filled on first read and kept for the life of the process.
    ''' </summary>
    Private Shared m_eVersion As WindowsVersion
    Private Shared m_bEmulateWinServer As Boolean
    Private Shared m_bEmulateWinServerSet As Boolean
    Private Shared s_Name As String
    Private Shared m_iIEVersion As Integer
    Private Shared m_sIEVersion As String

#End Region 'Members

#Region "Properties"

    Public Shared ReadOnly Property Bits As ProcessorBits
        Get
            ' Reports the bitness of the process, not of Windows. A 32-bit process on 64-bit
            ' Windows returns Bit32.
            If Environment.Is64BitProcess = True Then
                Return ProcessorBits.Bit64
            Else
                Return ProcessorBits.Bit32
            End If
        End Get
    End Property

    ''' <summary>
    ''' True where the free edition's reminder to upgrade may be shown after the update check; it
    ''' is shown on every system.
    ''' </summary>
    Public Shared ReadOnly Property IsNagEnabled As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Return true if executing with emulated Windows server 2008 R2
    ''' </summary>
    Public Shared ReadOnly Property IsServerEmulated As Boolean
        Get
            ' A separate flag is needed because False cannot tell "not checked" apart from
            ' "checked and false".
            If m_bEmulateWinServerSet = False Then
                Dim sName As String = Environment.OSVersion.VersionString
                ' Plain substring match on the version text. For example, "Microsoft Windows NT
                ' 6.1.7601 Service Pack 1" gives True.
                m_bEmulateWinServer = (sName.IndexOf("6.1.") > -1)
                m_bEmulateWinServerSet = True
            End If
            Return m_bEmulateWinServer
        End Get
    End Property

    Public Shared ReadOnly Property Version As WindowsVersion
        Get
            ' For this enum Nothing means 0, which is Unknown. An Unknown result is therefore not
            ' cached, and detection runs again on every read.
            If m_eVersion = Nothing Then
                Dim sNameVer As String = Environment.OSVersion.VersionString

                ' These name checks come before the platform test, so they take priority over the
                ' numeric mapping.
                If sNameVer.Contains("Windows 3.1") Then
                    m_eVersion = WindowsVersion.Windows3_1
                ElseIf sNameVer.Contains("Windows CE") Then
                    m_eVersion = WindowsVersion.WindowsCE
                Else
                    ' Platforms outside the Win32 family map to Unknown. Win32S, Win32Windows and
                    ' WinCE have no case below, so they stay at the default Unknown.
                    If Environment.OSVersion.Platform <> PlatformID.Win32NT AndAlso
                                    Environment.OSVersion.Platform <> PlatformID.Win32S AndAlso
                                    Environment.OSVersion.Platform <> PlatformID.Win32Windows AndAlso
                                    Environment.OSVersion.Platform <> PlatformID.WinCE Then
                        m_eVersion = WindowsVersion.Unknown
                    Else
                        Select Case Environment.OSVersion.Platform
                            Case PlatformID.Win32NT

                                Select Case Environment.OSVersion.Version.Major
                                    Case 3
                                        m_eVersion = WindowsVersion.WindowsNT3_51
                                    Case 4
                                        m_eVersion = WindowsVersion.WindowsNT4_0
                                    Case 5

                                        ' Major version 5 maps as follows: minor 0 is 2000, minor
                                        ' 1 is XP, and any other minor is Server 2003.
                                        If Environment.OSVersion.Version.Minor = 0 Then
                                            m_eVersion = WindowsVersion.Windows2000
                                        ElseIf Environment.OSVersion.Version.Minor = 1 Then
                                            m_eVersion = WindowsVersion.WindowsXP
                                        Else
                                            m_eVersion = WindowsVersion.WindowsServer2003
                                        End If
                                    Case 6

                                        ' Any minor version of 3 or higher under major 6 maps to
                                        ' Windows8_1.
                                        If Environment.OSVersion.Version.Minor = 0 Then
                                            m_eVersion = WindowsVersion.WindowsVista
                                        ElseIf Environment.OSVersion.Version.Minor = 1 Then
                                            m_eVersion = WindowsVersion.Windows7
                                        ElseIf Environment.OSVersion.Version.Minor = 2 Then
                                            m_eVersion = WindowsVersion.Windows8
                                        Else
                                            m_eVersion = WindowsVersion.Windows8_1
                                        End If
                                    Case 10
                                        ' Windows 11 still reports major version 10; its builds start at 22000.
                                        If Environment.OSVersion.Version.Build >= 22000 Then
                                            m_eVersion = WindowsVersion.Windows11
                                        Else
                                            m_eVersion = WindowsVersion.Windows10
                                        End If
                                    Case 11
                                        m_eVersion = WindowsVersion.Windows11
                                    ' Other NT major versions fall back to matching the name text.
                                    ' If nothing matches, the result is Unknown.
                                    Case Else

                                        If sNameVer.Contains("Windows 95") Then
                                            m_eVersion = WindowsVersion.Windows95
                                        ElseIf sNameVer.Contains("Windows 98 Second Edition") Then
                                            m_eVersion = WindowsVersion.Windows98SecondEdition
                                        ElseIf sNameVer.Contains("Windows 4.1") Then
                                            m_eVersion = WindowsVersion.Windows98
                                        ElseIf sNameVer.Contains("Windows Millennium Edition") Then
                                            m_eVersion = WindowsVersion.WindowsMe
                                        Else
                                            m_eVersion = WindowsVersion.Unknown
                                        End If
                                End Select

                        End Select
                    End If
                End If
            End If

            Return m_eVersion
        End Get
    End Property

    ''' <summary>The Windows version this runs on (as Version).</summary>
    Public Shared ReadOnly Property CurrentLevel As WindowsVersion
        Get
            Return Version
        End Get
    End Property

    ''' <summary>The number of the Windows version; from 20 (Windows 8.1) on, windows can follow each monitor's DPI.</summary>
    Public Shared ReadOnly Property RuntimeLevel As Integer
        Get
            Return CInt(Version)
        End Get
    End Property

    Public Shared ReadOnly Property Name As String
        Get
            ' The cache test is on empty, so an empty VersionString would be derived again on
            ' every read.
            If String.IsNullOrEmpty(s_Name) = True Then
                Dim sNameVersion As String = Environment.OSVersion.VersionString
                Dim iPos As Integer = sNameVersion.IndexOf("(", StringComparison.Ordinal)

                ' Keeps the text before the first "(" including its trailing space. For example,
                ' "A B (C)" gives "A B ". Text without "(" is kept whole.
                s_Name = If(iPos > -1, sNameVersion.Substring(0, iPos), sNameVersion)
            End If

            Return s_Name
        End Get
    End Property

    ''' <summary>
    ''' Reads the installed Internet Explorer version from the registry. IE 10 and later keep it in
    ''' svcVersion (Version then reads 9.10 or 9.11); without IE both stay empty and the number 0.
    ''' </summary>
    Private Shared Sub DetectIE()
        Using oKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer")
            If oKey IsNot Nothing Then m_sIEVersion = CStr(If(oKey.GetValue("svcVersion"), oKey.GetValue("Version")))
        End Using
        If String.IsNullOrEmpty(m_sIEVersion) Then m_sIEVersion = String.Empty
        Integer.TryParse(m_sIEVersion.Split("."c)(0), m_iIEVersion)
    End Sub

    Public Shared ReadOnly Property IEVersionNumber As Integer
        Get
            ' For Integer, Nothing means 0, so DetectIE is called on every read while the stored
            ' number is 0.
            If m_iIEVersion = Nothing Then DetectIE()

            Return m_iIEVersion
        End Get
    End Property

    Public Shared ReadOnly Property IEVersionText As String
        Get
            ' The test is on the number, not the text, so the text is refreshed only while the
            ' number is 0.
            If m_iIEVersion = Nothing Then DetectIE()

            Return m_sIEVersion
        End Get
    End Property

#End Region

End Class
