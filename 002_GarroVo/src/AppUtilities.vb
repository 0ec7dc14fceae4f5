Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.IO
Imports System.Runtime.Remoting.Metadata.W3cXsd2001
Imports System.Text
Imports System.Globalization
Imports System.Threading
Imports System.Runtime.InteropServices.ComTypes
Imports System.Drawing.Imaging
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Svg
Imports HiQPdf
Imports EasyHook
Imports System.Text.UnicodeEncoding
Imports System.Reflection
Imports msplugin.clsMsPlugin
Imports Newtonsoft.Json
Imports System.Security.Permissions
Imports System.Management

Friend Module AppUtilities


#Region "Debug"

  Private m_bTest As Boolean
  Private m_ulTimeStart As ULong
  Private m_ulTimeLast As ULong
  Private _DebugWrite As Boolean

  Private Const TYPE_MAX_LEN As Integer = 16
#End Region

#Region "Structs"
  Public Structure FileTypeInfo
    Public FriendlyName As String
    Public Executable As String
    Public IconBitmap As Image
    Public Extension As String
  End Structure

  Public Structure ImageResources
    Public ImgTransBack As String
    Public ImgBlock As String
    Public ImgCell As String
    Public ImgImage As String
    Public ImgVideo As String
    Public ImgButton As String
    Public ImgSocial As String
    Public ImgLink As String
    Public ImgRuler As String
    Public imgLock As String
    Public ImgEdit As String
    Public ImgImageSizeLock As String
    Public ImgImageSizeUnlock As String
    Public ImgCopy As String
    Public ImgPaste As String
    Public ImgPasteDisabled As String
    Public ImgCopyContents As String
    Public ImgCopyContentsDisabled As String
    Public ImgPasteContents As String
    Public ImgPasteContentsDisabled As String
    Public ImgDelete As String
    Public ImgLJoin As String
    Public ImgRJoin As String
    Public ImgUJoin As String
    Public ImgDJoin As String
    Public ImgLMove As String
    Public ImgUMove As String
    Public ImgRMove As String
    Public ImgDMove As String
    Public ImgCellSplit As String
    Public ImgRemove As String
    Public ImgAdd As String
    Public ImgDrag As String
    Public ImgDragDisabled As String
    Public imgCropMove As String
    Public imgCropMoveDisabled As String
    Public imgMobile As String
    Public imgDesktop As String
    Public imgWidths As String
    Public imgWidthsDisabled As String
  End Structure

  Public Class WindowStateInfo
    Private m_tBounds As Rectangle
    Private m_eWindowState As FormWindowState
  End Class

  Friend Class LinkStyles

    Friend Enum LinkColorKind As Integer
      TextColor = 0
      AnchorColor = 1
      AnchorColorVisited = 2
      AnchorColorHover = 3
      UseAnchorHoverColor = 4
    End Enum

    Public Enum LinkHoverState As Integer
      Hover = 0
      No = 1
      Yes = 2
    End Enum
  End Class

  Friend Class ToolStripRenderer
    Inherits System.Windows.Forms.ToolStripSystemRenderer

    Private m_iBrdX As Integer
    Private m_iBrdY As Integer
    Private m_bDrawThinBorder As Boolean
    Private m_bHasDropDown As Boolean
    Private m_bInflateSelection As Boolean
    Private m_bFlatSelection As Boolean
    Private _AlternateMenuHighLight As Color
    Private _WrapText As Boolean
    Private _ToolStripSeparatorColor As Color
    Private m_tSelColor As Color
    Private _HonorItemBackcolor As Boolean
    Private _HorizontalItemPadding As Integer
    Private _DrawButtonBorder As Boolean
  End Class

  Friend Class ZoomRenderer
    Inherits System.Windows.Forms.ToolStripSystemRenderer

    Private m_iBrdX As Integer
    Private m_iBrdY As Integer
    Private m_iZoom As Integer
    Private m_oPercentFont As Font
  End Class

  Friend Class LabeledItem
    Private m_sText As String
    Private m_sID As String
  End Class

  Friend Class RegistrationData
    Public Code As String
    Public Email As String
    Public ExpirationDate As String
    Public HashCode As String
  End Class

  Friend Class ValidationMessage
    Private m_sExpirationDate As String
    Private m_sUrl As String
    Private m_sMsg As String
  End Class

  Friend Class ValidationResponse
    Private m_dRegistrationDate As Date
    Private m_eResponseCode As ValidationCode

    ''' <summary>
    ''' A new ValidationResponse reports Invalid (0) until a code is set.
    ''' </summary>
    Public Enum ValidationCode As Integer
      Invalid = 0
      Expired = 1
      Created = 2
      Valid = 3
    End Enum
  End Class

  Public Class ActivationResult
    Private _Email As String
    Private _ValidationResponse As ValidationResponse
    Private _ErrorDescription As String
    Private _Guid As String
  End Class

  Public Class FontInfo
    Private _ID As FontCatalog.FontFamilyName
    Private _Type As FontOrigin
    Private _Name As String
    Private _Family As String
    Private _Link As String
  End Class

  ''' <summary>
  ''' A field of this type starts at 0, which is Demo, not Unset. Unset has to be assigned
  ''' explicitly.
  ''' </summary>
  Public Enum MelroliaRegistrationStateEnum As Integer
    Unset = -1
    Demo = 0
    Basic = 1
    Pro = 2
    Server = 3
  End Enum

  Public Enum CommandKind As Integer
    Run = 0
    Export = 1
    TemplateSelect = 2
    LibrarySave = 3
    CompositEdit = 4
    LibraryImage = 5
    StyleElementChange = 6
    StyleSave = 7
    ElementDrag = 8
    CloudFile = 9
    Edit = 10
  End Enum

  ''' <summary>
  ''' The values match the Windows ASSOCF flags and must not be renumbered. They can be combined
  ''' with Or.
  ''' </summary>
  <Flags>
  Private Enum ShellOpenFlags As Integer
    Init_NoRemapCLSID = 1
    Init_ByExeName = 2
    ''' <summary>
    ''' This has the same value, 2, as Init_ByExeName, so the two names cannot be told apart once
    ''' combined.
    ''' </summary>
    Open_ByExeName = 2
    Init_DefaultToStar = 4
    Init_DefaultToFolder = 8
    NoUserSettings = 16
    NoTruncate = 32
    Verify = 64
    RemapRunDll = 128
    NoFixUps = 256
    IgnoreBaseClass = 512
  End Enum

  ''' <summary>
  ''' The values match the Windows ASSOCSTR constants one to one, so inserting or reordering members
  ''' changes what is queried.
  ''' </summary>
  Private Enum ShellVerbKey As Integer
    Command = 1
    Executable = 2
    FriendlyDocName = 3
    FriendlyAppName = 4
    NoOpen = 5
    ShellNewValue = 6
    DDECommand = 7
    DDEIfExec = 8
    DDEApplication = 9
    DDETopic = 10
    INFOTIP = 11
    QUICKTIP = 12
    TILEINFO = 13
    CONTENTTYPE = 14
    DEFAULTICON = 15
    SHELLEXTENSION = 16
    DROPTARGET = 17
    DELEGATEEXECUTE = 18
    SUPPORTED_URI_PROTOCOLS = 19
    MAX = 20
  End Enum

  Public Enum LinkKind As Integer
    Invalid = 0
    URL = 1
    eMail = 2
    Telephone = 3
    EscapedURL = 4
  End Enum

  Public Enum ThemeShade As Integer
    Light = 0
    Normal = 1
    Dark = 2
  End Enum

  Public Enum StyleApplyChoice As Integer
    Ask = 0
    Apply = 1
    DontApply = 2
  End Enum

  Public Enum ImageResizeBehavior As Integer
    Always = 0
    AtResizeEnd = 1
    Never = 2
  End Enum

  ''' <summary>
  ''' A button value and an icon value are combined with Or. For example, YesNo Or Question gives
  ''' 36.
  ''' </summary>
  Public Enum MessageBoxOptions As Integer 'MsgBoxStyle values
    ''' <summary>
    ''' Exclamation evaluates to 48, so it shares bits 16 and 32 with Critical and Question. Compare
    ''' icon values for equality rather than testing them with And.
    ''' </summary>
    Exclamation = 0 Or 16 Or 32
    Critical = 0 Or 16
    Question = 0 Or 32
    Information = 0 Or 64
    OkOnly = 0
    OkCancel = 1
    YesNo = 4
    YesNoCancel = 3
  End Enum

  Private Enum ChecksumSeed As Integer
    Seed01 = 112636
    Seed02 = 176312
    Seed03 = 245632
    Seed04 = 312650
    Seed05 = 386515
    Seed06 = 452365
    Seed07 = 526359
    Seed08 = 596231
    Seed09 = 663269
    Seed10 = 732236
    Seed11 = 805236
    Seed12 = 879563
    Seed13 = 951523
  End Enum

  ''' <summary>
  ''' A new variable of this type holds 0, which is CodeNotFound, not Invalid.
  ''' </summary>
  Public Enum CodeStatus As Integer

    ''' <summary>
    ''' The product activation code was not successfully confirmed
    ''' </summary>
    Invalid = -1

    ''' <summary>
    ''' Activation code searched for but not found
    ''' </summary>
    CodeNotFound = 0

    ''' <summary>
    ''' The user name and activation code have expired.
    ''' </summary>
    Expired = 1

    ''' <summary>
    ''' The user is validated.
    ''' </summary>
    Valid = 2
  End Enum

  ''' <summary>
  ''' Possible activation process situations
  ''' </summary>
  Public Enum LicenseAction As Integer

    ''' <summary>
    ''' Activation call
    ''' </summary>
    Activation = 1

    ''' <summary>
    ''' Check call
    ''' </summary>
    Check = 2

    ''' <summary>
    ''' Deactivation call
    ''' </summary>
    Deactivation = 3

    ''' <summary>
    ''' Upgrade call
    ''' </summary>
    Upgrade = 4
  End Enum

  ''' <summary>
  ''' Request a specification for a PNG file format save process
  ''' </summary>
  Public Enum ImageFormat As Integer
    Png24 = 0
    Png8 = 1
  End Enum

  ''' <summary>
  ''' Only the first member has an explicit value, and the rest count up from 1. TokenElevationType
  ''' is 18 and TokenElevation is 20, so inserting or removing a member shifts every later value
  ''' away from the Windows numbering.
  ''' </summary>
  Private Enum TokenInfoClass As Integer
    TokenUser = 1
    TokenGroups
    TokenPrivileges
    TokenOwner
    TokenPrimaryGroup
    TokenDefaultDacl
    TokenSource
    TokenType
    TokenImpersonationLevel
    TokenStatistics
    TokenRestrictedSids
    TokenSessionId
    TokenGroupsAndPrivileges
    TokenSessionReference
    TokenSandBoxInert
    TokenAuditPolicy
    TokenOrigin
    TokenElevationType
    TokenLinkedToken
    TokenElevation
    TokenHasRestrictions
    TokenAccessInformation
    TokenVirtualizationAllowed
    TokenVirtualizationEnabled
    TokenIntegrityLevel
    TokenUiAccess
    TokenMandatoryPolicy
    TokenLogonSid
    MaxTokenInfoClass
  End Enum

  ''' <summary>
  ''' The numbering starts at 1 to match TOKEN_ELEVATION_TYPE, so 0 is not a valid member.
  ''' </summary>
  Private Enum ElevationType As Integer
    TokenElevationTypeDefault = 1
    TokenElevationTypeFull
    TokenElevationTypeLimited
  End Enum

  Public Enum OleCommandId As Integer
    OLECMDID_OPTICAL_ZOOM = 63 '0x0000003F
  End Enum


  Public Enum OleExecOption As Integer
    OLECMDEXECOPT_DODEFAULT = 0
    OLECMDEXECOPT_PROMPTUSER = 1
    OLECMDEXECOPT_DONTPROMPTUSER = 2
    OLECMDEXECOPT_SHOWHELP = 3
  End Enum

  ''' <summary>
  ''' The field order x, y must match the native POINT. It is passed by value to MonitorFromPoint.
  ''' </summary>
  Friend Structure NativePoint
    Public x As Integer
    Public y As Integer
  End Structure

  Private Enum MonitorDpiType As Integer
    MDT_EFFECTIVE_DPI = 0
    MDT_ANGULAR_DPI = 1
    MDT_RAW_DPI = 2
    ''' <summary>
    ''' This is an alias with value 0, so it is the same request as MDT_EFFECTIVE_DPI.
    ''' </summary>
    MDT_DEFAULT = MDT_EFFECTIVE_DPI
  End Enum

  Public Enum IdentifierKind As Integer
    crc = 0
    index = 1
    file = 2
  End Enum

  Public Enum FontOrigin As Integer
    WebSafeFont = 0
    GoogleFont = 1
  End Enum
#End Region

#Region "Guid"
  Private m_sEmptyGuid As String

#End Region

#Region "Logging"
  Private m_iLogDebug As Integer
  Private Const ERROR_LOG_TEMP As String = "cannot create log-file"

  Private m_sLogFile As String
  Private m_bLogInit As Boolean

  ''' <summary>
  ''' 1024 * 1024 = 1,048,576.
  ''' </summary>
  Private Const LOG_MAX_LEN As Integer = 1024 * 1024

  ''' <summary>
  ''' The external log file is currently being initialized.
  ''' </summary>
  Private m_bLogInitiating As Boolean

  Private m_sRegSection As String

#End Region

#Region "Dpi Aware"
  ''' <summary>
  ''' This is the reference DPI. A monitor at 144 DPI has a ratio of 1.5 to it.
  ''' </summary>
  Public Const DPI_DESIGN As Single = 96.0!
  Private m_snDpiCurrent As Single
  Private m_snScaleFont As Single
  Private m_oDpiRef As WindowStateInfo
  Private m_sSvgSign As String
#End Region

#Region "RawContent"


  Public glb_tB64StaticImages As ImageResources

  Public glb_iImageFileLoadExtension As Integer 'iExt
  Public glb_iImageFileLoadExtensionTeamMode As Integer 'iExt

#End Region

#Region "ImageCrc"

  ''' <summary>
  ''' This is &amp;HCC0020, the BitBlt raster operation that copies the source pixels unchanged.
  ''' </summary>
  Private Const SRCCOPY As Integer = 13369376
  Private Const IMAGE_SIZE_MAX As Integer = 1024
#End Region

#Region "SVG"
  Public Const FLATNESSDEFAULT As Single = 0.25

  ''' <summary>
  ''' Storage of temporary files for all instances
  ''' </summary>
  Private m_lstTempFiles As List(Of String)

  ''' <summary>
  ''' Storage of resized temp images
  ''' </summary>
  Private m_lstImgRszTempFiles As List(Of String)
#End Region

#Region "Palettes"

  ''' <summary>
  ''' Data tables for blocks
  ''' </summary>
  Public glb_BlockData As DataSet 'oDsBlocks
  Public glb_BlockFactory As DataSet 'oDsBlockFactory

  'ID separation to fix ids (from template or library)
  Public Const LIBRARYIDCUSTOMOFFSET As Integer = 1000000

  Public glb_TextData As DataSet
  Public glb_ImageData As DataSet
  Public glb_ButtonData As DataSet
  Public glb_SocialData As DataSet

  ''' <summary>
  ''' Database like structure containing all (color) palettes
  ''' </summary>
  Private _glb_Palettes As DataSet

  Private _glb_PaletteCurrentID As Integer
  Private _glb_PaletteReplace1 As Integer
  Private _glb_PaletteReplace2 As Integer
  Private _glb_PaletteReplace3 As Integer
  Private _glb_PaletteReplace4 As Integer

  'Collection of recent palettes
  Public glb_PaletteHistory As List(Of Integer)

#End Region

#Region "ImageGallery"
  Private _glb_ImageGallery As DataSet

  Private _glb_ImageGalleryLastSelection As Integer
  Private _glb_ImageGalleryLastCategory As String

#End Region

#Region "UniqueReference"

  Public glb_bDontRenewGuids As Boolean

#End Region

#Region "ImageSearch"
  Private m_frmImageSearch As StockImagePickerForm
  Private m_bImageSearchUnload As Boolean

#End Region

#Region "CheckAppBranding"

  Private m_iCheckRun As Integer

#End Region

#Region "GetFontSize"

  Private m_colFontSize As Hashtable

#End Region

#Region "TeamMode"

  ''' <summary>
  ''' GetWindowLong with this index returns the window style bits. And them with WS_HSCROLL
  ''' (&amp;H100000) or WS_VSCROLL (&amp;H200000) to see whether a scroll bar is shown.
  ''' </summary>
  Private Const GWL_STYLE As Integer = -16
  Private Const WS_HSCROLL As Integer = 1048576
  Private Const WS_VSCROLL As Integer = 2097152
  Private Const DEFAULT_IMAGE_NAME As String = "Animals_01"

#Region "TeamMode"

  Private m_bIsTeamMode As Boolean
  Private m_bTeamModeIsSet As Boolean

#End Region

#Region "StyleChangeApply"

  Public glb_StyleChangeApply As StyleApplyChoice

  Public glb_ImageResizeMode As ImageResizeBehavior

#End Region

#End Region

#Region "UploadCloudImages"

  Public glb_CloudImageMode As IMelroliaExportPlugin.MelroliaExportProtocol

#End Region

#Region "ActivationProcess"

  Private m_eRegState As MelroliaRegistrationStateEnum
  Private m_oRegData As RegistrationData

  ''' <summary>
  ''' The maximal number of allowed codes
  ''' </summary>
  Private Const MAX_CODES As Integer = 1000 * 7 - 1

  ''' <summary>
  ''' The initialization vector for the encryption algorithm
  ''' </summary>
  Private m_abIV() As Byte

  ''' <summary>
  ''' The key for the encryption algorithm
  ''' </summary>
  Private m_sEncryptionKey As String

  ''' <summary>
  ''' Global machine guid.
  ''' </summary>
  Public glb_abMachineGuid() As Byte

  Private m_cltCurr As CultureInfo


#End Region

#Region "TooltipBlocks"
  Private Const BLOCKTOOLTIPWIDTHMAX As Integer = 540
  Private Const BLOCKTOOLTIPWIDTHMIN As Integer = 280
  Private Const BLOCKTOOLTIPHEIGHT As Integer = 170

  Public Const LIBRARY_TOOLTIP_PREVIEW_WIDTH As Integer = 180
  Public Const LIBRARY_TOOLTIP_PREVIEW_HEIGHT As Integer = 110
  Public Const LIBRARY_TOOLTIP_ICON_SIZE As Integer = 90
  Public Const LIBRARY_SIDEBAR_WIDTH As Integer = 400

  Public glb_lstTooltipWarningForms As List(Of String)
#End Region

#Region "BrandingPic"
  Private m_oImgWatermark As Image
#End Region

#Region "GetFontDictionary"
  Private Const GW_CHILD As Integer = 5
#End Region

#Region "Structs"

  ''' <summary>
  ''' The fields must stay in this order because the native RECT layout is left, top, right, bottom.
  ''' </summary>
  Private Structure WindowRect
    Public left, top, right, bottom As Integer
  End Structure

#End Region

#Region "CollectionStart"

  Private m_aoFontList() As FontListItem
  Private m_iFontCount As Object
  Private m_bIsSplash As Boolean

#End Region

#Region "CompositStyleObject"

  Public glb_CompositTextStyles As DataSet
#End Region

#Region "MonitorFromWindow"
  ''' <summary>
  ''' GetDpiForMonitor returns an HRESULT. Only this value means the DPI outputs were filled.
  ''' </summary>
  Private Const S_OK As Integer = &H0
  Private Const MONITOR_DEFAULTTONEAREST As Integer = &H2 'Returns a handle to the display monitor that is nearest to the point.
#End Region

#Region "DataSets"

  Public glb_TemplateLibrary As DataSet
  Public glb_IconLibrary As DataSet

#End Region

#Region "GoogleFonts"

  Public glb_bFontUseGoogleFonts As Boolean

  ''' <summary>
  ''' These font IDs are offsetting the borderline of google fonts in a block
  ''' </summary>
  Public Const GOOGLE_FONTS_BASE_TAG As Integer = 1200

#Region "GoogleFonts"
  Public glb_sdcHtmlFonts As SortedDictionary(Of String, FontInfo)
#End Region

#End Region

#Region "AssocQueryString"
  ''' <summary>
  ''' p5 gives the buffer size in characters on entry and holds the required size on return. The
  ''' return value is an HRESULT, where 0 means success.
  ''' </summary>
  <DllImport("Shlwapi.dll", EntryPoint:="AssocQueryString", CharSet:=CharSet.Auto, SetLastError:=True)>
  Private Function AssocQueryString(p0 As UInteger, p1 As UInteger, p2 As String, p3 As String,
                                    p4 As StringBuilder, ByRef p5 As UInteger) As UInteger
  End Function

  ''' <summary>
  ''' Each returned icon handle must be released with DestroyIcon. Both arrays need at least p4
  ''' entries.
  ''' </summary>
  <DllImport("Shell32.dll", EntryPoint:="ExtractIconEx")>
  Public Function ExtractIconEx(p0 As String, p1 As Integer, p2() As IntPtr, p3() As IntPtr, p4 As UInteger) As Integer
  End Function

  ''' <summary>
  ''' This returns 0 when the first p2 bytes are equal. p2 must not exceed the length of either
  ''' array.
  ''' </summary>
  <DllImport("msvcrt.dll", EntryPoint:="memcmp", CallingConvention:=CallingConvention.Cdecl)>
  Private Function CompareMemory(p0() As Byte, p1() As Byte, p2 As Long) As Integer
  End Function

  ''' <summary>
  ''' This returns milliseconds since boot as a 64-bit value, so the difference of two readings does
  ''' not wrap the way GetTickCount does after about 49.7 days.
  ''' </summary>
  <DllImport("kernel32.dll", EntryPoint:="GetTickCount64")>
  Private Function GetTickCount64() As ULong
  End Function

  ''' <summary>
  ''' The last argument is the raster operation, such as SRCCOPY.
  ''' </summary>
  <DllImport("gdi32.dll", EntryPoint:="BitBlt")>
  Private Function gdi_BitBlt(p0 As IntPtr, p1 As Integer, p2 As Integer, p3 As Integer, p4 As Integer, p5 As IntPtr, p6 As Integer, p7 As Integer, p8 As Integer) As Boolean
  End Function

  ''' <summary>
  ''' The bitmap must be deselected from its DC before DeleteObject can free it.
  ''' </summary>
  <DllImport("gdi32.dll", EntryPoint:="CreateCompatibleBitmap")>
  Private Function gdi_CreateCompatibleBitmap(p0 As IntPtr, p1 As Integer, p2 As Integer) As IntPtr
  End Function

  ''' <summary>
  ''' A DC from CreateCompatibleDC is freed with DeleteDC, not ReleaseDC.
  ''' </summary>
  <DllImport("gdi32.dll", EntryPoint:="CreateCompatibleDC")>
  Private Function gdi_CreateCompatibleDC(p0 As IntPtr) As IntPtr
  End Function

  <DllImport("gdi32.dll", EntryPoint:="DeleteDC")>
  Private Function gdi_DeleteDC(p0 As IntPtr) As Boolean
  End Function

  <DllImport("gdi32.dll", EntryPoint:="DeleteObject")>
  Private Function gdi_DeleteObject(p0 As IntPtr) As Boolean
  End Function

  ''' <summary>
  ''' This returns the previously selected object. Select that object back before deleting the DC or
  ''' the new object.
  ''' </summary>
  <DllImport("gdi32.dll", EntryPoint:="SelectObject")>
  Private Function gdi_SelectObject(p0 As IntPtr, p1 As IntPtr) As IntPtr
  End Function

  ''' <summary>
  ''' A DC from GetWindowDC covers the whole window including its frame, and it must be returned
  ''' with ReleaseDC.
  ''' </summary>
  <DllImport("user32.dll", EntryPoint:="GetWindowDC")>
  Private Function user_GetWindowDC(p0 As IntPtr) As IntPtr
  End Function

  <DllImport("user32.dll", EntryPoint:="GetWindowRect")>
  Private Function user_GetWindowRect(p0 As IntPtr, ByRef p1 As WindowRect) As IntPtr
  End Function

  <DllImport("user32.dll", EntryPoint:="ReleaseDC")>
  Private Function user_ReleaseDC(p0 As IntPtr, p1 As IntPtr) As IntPtr
  End Function

  <DllImport("user32.dll", EntryPoint:="GetWindowLong", SetLastError:=True)>
  Private Function GetWindowLong(p0 As IntPtr, p1 As Int32) As Int32
  End Function

  <DllImport("Shell32.dll", EntryPoint:="SHChangeNotify")>
  Private Function SHChangeNotify(p0 As Integer, p1 As Integer, p2 As IntPtr, p3 As IntPtr) As Integer
  End Function

  ''' <summary>
  ''' A first call with length 0 fails but puts the needed buffer size in ReturnLength. The second
  ''' call uses a buffer of that size.
  ''' </summary>
  <DllImport("advapi32.dll", EntryPoint:="GetTokenInformation", SetLastError:=True)>
  Private Function GetTokenInformation(TokenHandle As IntPtr, TokenInformationClass As TokenInfoClass, TokenInformation As IntPtr, TokenInformationLength As Integer, ByRef ReturnLength As Integer) As Boolean
  End Function

  <DllImport("user32.dll", EntryPoint:="GetWindow", CharSet:=CharSet.Auto, SetLastError:=True)>
  Private Function GetWindow(hWnd As IntPtr, uCmd As Integer) As IntPtr
  End Function

  ''' <summary>
  ''' nMaxCount must not exceed the capacity of the StringBuilder. The return value is the number of
  ''' characters copied, with 0 on failure.
  ''' </summary>
  <DllImport("user32.dll", EntryPoint:="GetClassName", CharSet:=CharSet.Auto, SetLastError:=True)>
  Private Function GetClassName(hWnd As IntPtr, lpClassName As System.Text.StringBuilder, nMaxCount As Integer) As Integer
  End Function

  ''' <summary>
  ''' shcore.dll is only present on Windows 8.1 and later. On older systems this call throws
  ''' DllNotFoundException.
  ''' </summary>
  <DllImport("shcore.dll", EntryPoint:="GetDpiForMonitor")>
  Private Function GetDpiForMonitor(p0 As IntPtr, p1 As MonitorDpiType, ByRef p2 As UInteger, ByRef p3 As UInteger) As Integer
  End Function

  ''' <summary>
  ''' With MONITOR_DEFAULTTONEAREST the returned handle is never zero, even for a point off every
  ''' screen.
  ''' </summary>
  <DllImport("user32.dll", EntryPoint:="MonitorFromPoint")>
  Private Function MonitorFromPoint(p0 As NativePoint, p1 As Integer) As IntPtr
  End Function


#End Region

End Module
