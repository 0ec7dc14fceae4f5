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

    Public Sub New()
      Me.New(False, SystemColors.Highlight)
    End Sub

    ''' <summary>
    ''' bThinBorder draws a one-pixel border round the strip; clrSelection fills selected items.
    ''' </summary>
    Public Sub New(ByVal bThinBorder As Boolean, ByVal clrSelection As Color)
      m_bDrawThinBorder = bThinBorder
      m_tSelColor = clrSelection
    End Sub

    ''' <summary>
    ''' The colour of a selected or pressed item.
    ''' </summary>
    Public Property AccentColour As Color
      Get
        Return m_tSelColor
      End Get
      Set(value As Color)
        m_tSelColor = value
      End Set
    End Property

    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As ToolStripItemRenderEventArgs)
      If e.Item.Selected AndAlso e.Item.Enabled Then
        Using oBrush As New SolidBrush(Color.FromArgb(64, m_tSelColor))
          e.Graphics.FillRectangle(oBrush, New Rectangle(Point.Empty, e.Item.Size))
        End Using
      Else
        MyBase.OnRenderMenuItemBackground(e)
      End If
    End Sub

    Protected Overrides Sub OnRenderButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
      If (e.Item.Selected OrElse e.Item.Pressed) AndAlso e.Item.Enabled Then
        Using oBrush As New SolidBrush(Color.FromArgb(If(e.Item.Pressed, 96, 48), m_tSelColor))
          e.Graphics.FillRectangle(oBrush, New Rectangle(Point.Empty, e.Item.Size))
        End Using
      Else
        MyBase.OnRenderButtonBackground(e)
      End If
    End Sub

    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
      If Not m_bDrawThinBorder Then Exit Sub
      Using oPen As New Pen(m_tSelColor)
        e.Graphics.DrawRectangle(oPen, New Rectangle(0, 0, e.ToolStrip.Width - 1, e.ToolStrip.Height - 1))
      End Using
    End Sub
  End Class

  Friend Class ZoomRenderer
    Inherits System.Windows.Forms.ToolStripSystemRenderer

    Private m_iBrdX As Integer
    Private m_iBrdY As Integer
    Private m_iZoom As Integer = 100
    Private m_oPercentFont As Font

    ''' <summary>
    ''' The zoom of the page in percent, written on the strip's buttons that show an image and no
    ''' text while it differs from 100.
    ''' </summary>
    Public Property ZoomLevel As Integer
      Get
        Return m_iZoom
      End Get
      Set(value As Integer)
        m_iZoom = value
      End Set
    End Property

    Protected Overrides Sub OnRenderItemImage(ByVal e As ToolStripItemImageRenderEventArgs)
      MyBase.OnRenderItemImage(e)
      If m_iZoom = 100 OrElse Not String.IsNullOrEmpty(e.Item.Text) Then Exit Sub
      If m_oPercentFont Is Nothing Then m_oPercentFont = CreateFont(6.5F)
      TextRenderer.DrawText(e.Graphics, CStr(m_iZoom) & "%", m_oPercentFont, New Rectangle(Point.Empty, e.Item.Size), e.Item.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.Bottom)
    End Sub
  End Class

  Friend Class LabeledItem
    Private m_sText As String
    Private m_sID As String

    Public Sub New(ByVal sText As String, ByVal sID As String)
      m_sText = sText
      m_sID = sID
    End Sub

    ''' <summary>
    ''' The value the item stands for; a list shows its text.
    ''' </summary>
    Public ReadOnly Property Value As String
      Get
        Return m_sID
      End Get
    End Property

    Public Overrides Function ToString() As String
      Return m_sText
    End Function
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

    Public Sub New(ByVal eCode As ValidationCode, ByVal dCheckDate As Date)
      m_eResponseCode = eCode
      m_dRegistrationDate = dCheckDate
    End Sub

    Public ReadOnly Property ResponseCode As ValidationCode
      Get
        Return m_eResponseCode
      End Get
    End Property

    Public ReadOnly Property CheckDate As Date
      Get
        Return m_dRegistrationDate
      End Get
    End Property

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

    Public Sub New(ByVal eId As FontCatalog.FontFamilyName, ByVal eType As FontOrigin, ByVal sName As String, ByVal sFamily As String, ByVal sLink As String)
      _ID = eId : _Type = eType : _Name = sName : _Family = sFamily : _Link = sLink
    End Sub

    Public ReadOnly Property ID As FontCatalog.FontFamilyName
      Get
        Return _ID
      End Get
    End Property

    Public ReadOnly Property FontType As FontOrigin
      Get
        Return _Type
      End Get
    End Property

    Public ReadOnly Property Name As String
      Get
        Return _Name
      End Get
    End Property

    ''' <summary>
    ''' The CSS font-family list of the font.
    ''' </summary>
    Public ReadOnly Property FontFamily As String
      Get
        Return _Family
      End Get
    End Property

    ''' <summary>
    ''' The style sheet link of a Google font; empty for a web-safe font.
    ''' </summary>
    Public ReadOnly Property Link As String
      Get
        Return _Link
      End Get
    End Property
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
  Public Enum MessageSeverity As Integer 'MsgBoxStyle values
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
    QuestionOKCancel = Question Or OkCancel
    JaNein = OkCancel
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
  Friend m_oRegData As RegistrationData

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

#Region "Helpers of the main form"

  Private ReadOnly m_oTicks As Stopwatch = Stopwatch.StartNew()
  Private m_lstJournal As New List(Of String)

  ''' <summary>
  ''' While set, errors and notices are logged and not shown.
  ''' </summary>
  Public SilentMode As Boolean
  Public ProgramEnds As Boolean
  Public ErrorMessageBoxWasShown As Boolean
  Public UnhandledExceptionOccurred As Boolean
  Public OutputHalted As Boolean
  Public SuppressErrors As Boolean

  Public ReadOnly Property ProductName As String
    Get
      Return My.Application.Info.ProductName
    End Get
  End Property

  ''' <summary>
  ''' Milliseconds from a steady clock; the difference of two readings is the time between them.
  ''' </summary>
  Public Function GetTickCount() As ULong
    Return CULng(m_oTicks.ElapsedMilliseconds)
  End Function

  ''' <summary>
  ''' Writes the error, its text and further information to the log file and, when bShow is set
  ''' and the program is not silent, shows the text with the error's message. The log is started
  ''' again once it passes LOG_MAX_LEN.
  ''' </summary>
  Public Sub LogError(ByVal ex As Exception, Optional ByVal sText As String = "", Optional ByVal sAddInfo As String = "", Optional ByVal bShow As Boolean = False)
    Dim sLine As String = Now.ToString("s") & " " & sText & If(String.IsNullOrEmpty(sAddInfo), "", " (" & sAddInfo & ")") &
      If(ex Is Nothing, "", ": " & ex.GetType().Name & ": " & ex.Message & Environment.NewLine & ex.StackTrace)
    Try
      If m_sLogFile Is Nothing Then m_sLogFile = IO.Path.Combine(WorkFolder, "error.log")
      If IO.File.Exists(m_sLogFile) AndAlso New IO.FileInfo(m_sLogFile).Length > LOG_MAX_LEN Then IO.File.Delete(m_sLogFile)
      IO.File.AppendAllText(m_sLogFile, sLine & Environment.NewLine)
    Catch exLog As IO.IOException
      Trace.WriteLine(ERROR_LOG_TEMP & ": " & sLine)
    End Try
    If bShow AndAlso Not SilentMode AndAlso Not ProgramEnds Then
      MessageBox.Show(sText & If(ex Is Nothing, "", Environment.NewLine & ex.Message), ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
      ErrorMessageBoxWasShown = True
    End If
  End Sub

  ''' <summary>
  ''' A background job's failure: logs ex under sText and shows its message to the user over oOwner.
  ''' True when there was an error (ex is set), False when the job ended well.
  ''' </summary>
  Public Function ReportError(ByVal oOwner As IWin32Window, ByVal ex As Exception, ByVal sText As String) As Boolean
    If ex Is Nothing Then Return False
    LogError(ex, sText, "", False)
    ShowMessage(oOwner, ex.Message, MessageSeverity.Critical)
    Return True
  End Function

  ''' <summary>
  ''' Adds an entry to the journal of the user's actions (kept for the session and appended to
  ''' journal.log in the work folder).
  ''' </summary>
  Public Sub AddJournalEntry(ByVal eKind As CommandKind, ByVal sText As String)
    Dim sLine As String = Now.ToString("s") & vbTab & eKind.ToString() & vbTab & sText
    m_lstJournal.Add(sLine)
    Try
      IO.File.AppendAllText(IO.Path.Combine(WorkFolder, "journal.log"), sLine & Environment.NewLine)
    Catch ex As IO.IOException
      LogError(ex, "journal", sLine, False)
    End Try
  End Sub

  ''' <summary>
  ''' The journal entries of this session, oldest first.
  ''' </summary>
  Public ReadOnly Property JournalEntries As IList(Of String)
    Get
      Return m_lstJournal.AsReadOnly()
    End Get
  End Property

  ''' <summary>
  ''' Disposes an object if it can be disposed (a data set is cleared first, a COM object
  ''' released); Nothing and objects already disposed are let be.
  ''' </summary>
  Public Sub SafeDispose(ByVal oObject As Object)
    If oObject Is Nothing Then Exit Sub
    Try
      If TypeOf oObject Is DataSet Then DirectCast(oObject, DataSet).Clear()
      If Marshal.IsComObject(oObject) Then
        Marshal.ReleaseComObject(oObject)
      ElseIf TypeOf oObject Is IDisposable Then
        DirectCast(oObject, IDisposable).Dispose()
      End If
    Catch ex As ObjectDisposedException
    End Try
  End Sub

#Region "Settings"

  ''' <summary>
  ''' The registry key of the program's settings under HKEY_CURRENT_USER.
  ''' </summary>
  Public ReadOnly Property RegistrySection As String
    Get
      If m_sRegSection Is Nothing Then m_sRegSection = "Software\" & My.Application.Info.CompanyName & "\" & ProductName
      Return m_sRegSection
    End Get
  End Property

  ''' <summary>
  ''' The setting's value, of the default value's type; the default where the setting is missing
  ''' or does not convert.
  ''' </summary>
  Public Function GetSetting(ByVal sKey As String, ByVal oDefault As Object) As Object
    Using oKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegistrySection)
      Dim oValue As Object = If(oKey Is Nothing, Nothing, oKey.GetValue(sKey))
      If oValue Is Nothing Then Return oDefault
      If oDefault Is Nothing Then Return oValue
      Try
        Return System.Convert.ChangeType(oValue, oDefault.GetType(), CultureInfo.InvariantCulture)
      Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
        Return oDefault
      End Try
    End Using
  End Function

  ''' <summary>
  ''' Keeps the setting: integers as numbers, other values as text. Nothing removes it.
  ''' </summary>
  Public Sub SaveSetting(ByVal sKey As String, ByVal oValue As Object)
    Using oKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RegistrySection)
      If oValue Is Nothing Then
        oKey.DeleteValue(sKey, False)
      ElseIf TypeOf oValue Is Integer Then
        oKey.SetValue(sKey, oValue, Microsoft.Win32.RegistryValueKind.DWord)
      Else
        oKey.SetValue(sKey, System.Convert.ToString(oValue, CultureInfo.InvariantCulture))
      End If
    End Using
  End Sub

#End Region

#Region "Folders"

  Private Function EnsureFolder(ByVal sFolder As String) As String
    IO.Directory.CreateDirectory(sFolder)
    Return sFolder
  End Function

  ''' <summary>
  ''' The user's folder of the program (application data, company, product), made when missing.
  ''' The other folders of the user's data lie in it.
  ''' </summary>
  Public ReadOnly Property WorkFolder As String
    Get
      Return EnsureFolder(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                                          My.Application.Info.CompanyName.Replace("_", String.Empty), ProductName))
    End Get
  End Property

  Public ReadOnly Property DocumentsFolder As String
    Get
      Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    End Get
  End Property

  Public ReadOnly Property UserTemplatesFolder As String
    Get
      Return EnsureFolder(IO.Path.Combine(WorkFolder, "Templates"))
    End Get
  End Property

  Public ReadOnly Property TemplateResourcesPath As String
    Get
      Return EnsureFolder(IO.Path.Combine(WorkFolder, "TemplateResources"))
    End Get
  End Property

  Public ReadOnly Property BlockLibraryPath As String
    Get
      Return EnsureFolder(IO.Path.Combine(WorkFolder, "Blocks"))
    End Get
  End Property

  Public ReadOnly Property ImageLibraryPath As String
    Get
      Return EnsureFolder(IO.Path.Combine(WorkFolder, "Images"))
    End Get
  End Property

  Public ReadOnly Property ButtonLibraryPath As String
    Get
      Return EnsureFolder(IO.Path.Combine(WorkFolder, "Buttons"))
    End Get
  End Property

  Public ReadOnly Property SocialLibraryPath As String
    Get
      Return EnsureFolder(IO.Path.Combine(WorkFolder, "Social"))
    End Get
  End Property

  Public ReadOnly Property TextLibraryPath As String
    Get
      Return EnsureFolder(IO.Path.Combine(WorkFolder, "Texts"))
    End Get
  End Property

  Public ReadOnly Property LibraryFolder As String
    Get
      Return EnsureFolder(IO.Path.Combine(WorkFolder, "Library"))
    End Get
  End Property

  Public ReadOnly Property ThumbnailDirectory As String
    Get
      Return EnsureFolder(IO.Path.Combine(WorkFolder, "Thumbnails"))
    End Get
  End Property

  Public ReadOnly Property AssetCacheLocation As String
    Get
      Return EnsureFolder(IO.Path.Combine(WorkFolder, "Cache"))
    End Get
  End Property

  ''' <summary>
  ''' The folder of the automatic backups of the document in work.
  ''' </summary>
  Public ReadOnly Property AutoSaveFolder As String
    Get
      Return EnsureFolder(IO.Path.Combine(WorkFolder, "AutoSave"))
    End Get
  End Property

  ''' <summary>
  ''' The data shipped beside the program.
  ''' </summary>
  Public ReadOnly Property DataDirectory As String
    Get
      Return IO.Path.Combine(Application.StartupPath, "Data")
    End Get
  End Property

  Public ReadOnly Property UserTempPath As String
    Get
      Return EnsureFolder(IO.Path.Combine(IO.Path.GetTempPath(), ProductName))
    End Get
  End Property

  ''' <summary>
  ''' Files deleted when the program ends (DeleteTempFiles).
  ''' </summary>
  Public Sub RegisterTempFile(ByVal sFile As String)
    If m_lstTempFiles Is Nothing Then m_lstTempFiles = New List(Of String)
    If Not m_lstTempFiles.Contains(sFile) Then m_lstTempFiles.Add(sFile)
  End Sub

  Public Sub DeleteTempFiles()
    If m_lstTempFiles Is Nothing Then Exit Sub
    For Each sFile As String In m_lstTempFiles
      DeleteFile(sFile)
    Next
    m_lstTempFiles.Clear()
  End Sub

  ''' <summary>
  ''' Deletes the file if it is there; a file in use is logged and left.
  ''' </summary>
  Public Sub DeleteFile(ByVal sFile As String)
    Try
      If IO.File.Exists(sFile) Then IO.File.Delete(sFile)
    Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
      LogError(ex, "DeleteFile", sFile, False)
    End Try
  End Sub

#End Region

#Region "Urls"

  ''' <summary>
  ''' The base address of the product's web services: the setting BackendUrl, by default a
  ''' service on this machine.
  ''' </summary>
  Public ReadOnly Property BackendBaseUrl As String
    Get
      Dim sBase As String = CStr(GetSetting("BackendUrl", "http://127.0.0.1:8080/"))
      Return If(sBase.EndsWith("/"), sBase, sBase & "/")
    End Get
  End Property

  ''' <summary>
  ''' A service address: the base address, then the path without its leading slash.
  ''' </summary>
  Public Function GetBackendUrl(ByVal sPath As String) As String
    Return BackendBaseUrl & If(sPath, String.Empty).TrimStart("/"c)
  End Function

  ''' <summary>
  ''' The address of a kind of file of the service (crc, index, file), with the path after it.
  ''' </summary>
  Public Function GetBackendUrl(ByVal eKind As IdentifierKind, ByVal sPath As String) As String
    Return GetBackendUrl(eKind.ToString() & "/" & If(sPath, String.Empty).TrimStart("/"c))
  End Function

  ''' <summary>
  ''' Opens the address (or file) with the program the system has for it; a failure is logged.
  ''' </summary>
  Public Sub OpenUrl(ByVal sUrl As String)
    If String.IsNullOrEmpty(sUrl) Then Exit Sub
    Try
      Process.Start(New ProcessStartInfo(sUrl) With {.UseShellExecute = True})
    Catch ex As Exception When TypeOf ex Is ComponentModel.Win32Exception OrElse TypeOf ex Is IO.FileNotFoundException OrElse TypeOf ex Is InvalidOperationException
      LogError(ex, "OpenUrl", sUrl, False)
    End Try
  End Sub

  Public Sub OpenFile(ByVal sFile As String)
    OpenUrl(sFile)
  End Sub

#End Region

#Region "Messages"

  ''' <summary>
  ''' Shows the text in a message box of the style (buttons Or icon) over the owner. The callers hand
  ''' further parts (a title, the text of a check box, a flag it would set) in varying order: the
  ''' first text among them is the box's title (else the product's name); the box has no check
  ''' box, so the flags are left as they are. A silent program shows nothing and answers with the
  ''' box's first button.
  ''' </summary>
  Public Function ShowMessage(ByVal oOwner As IWin32Window, ByVal sText As String, Optional ByVal eStyle As MessageSeverity = MessageSeverity.OkOnly, Optional ByRef oPart1 As Object = Nothing, Optional ByRef oPart2 As Object = Nothing, Optional ByRef oPart3 As Object = Nothing, Optional ByRef oPart4 As Object = Nothing) As MsgBoxResult
    Dim eButtons As Integer = eStyle And 7
    If SilentMode Then
      Select Case eButtons
        Case MessageSeverity.YesNo, MessageSeverity.YesNoCancel : Return MsgBoxResult.Yes
        Case Else : Return MsgBoxResult.Ok
      End Select
    End If
    Dim eIcon As MessageBoxIcon = MessageBoxIcon.None
    Select Case eStyle And &H70
      Case MessageSeverity.Critical : eIcon = MessageBoxIcon.Error
      Case MessageSeverity.Question : eIcon = MessageBoxIcon.Question
      Case MessageSeverity.Exclamation : eIcon = MessageBoxIcon.Warning
      Case MessageSeverity.Information : eIcon = MessageBoxIcon.Information
    End Select
    Dim sTitle As String = New Object() {oPart1, oPart2, oPart3, oPart4}.OfType(Of String)().FirstOrDefault(Function(t) t.Length > 0)
    Dim eResult As DialogResult = MessageBox.Show(oOwner, sText, If(sTitle, ProductName), CType(eButtons, MessageBoxButtons), eIcon)
    Return CType(eResult, MsgBoxResult)
  End Function

  ''' <summary>
  ''' ShowMessage with a link: the parts are handed on as to ShowMessage (the first text is the
  ''' title), and the last text among them, the link, is shown under the message. The box has no
  ''' link to click, so a flag that would tell of a click is left as it is.
  ''' </summary>
  Public Function ShowMessageWithLink(ByVal oOwner As IWin32Window, ByVal sText As String, Optional ByVal eStyle As MessageSeverity = MessageSeverity.OkOnly, Optional ByRef oPart1 As Object = Nothing, Optional ByRef oPart2 As Object = Nothing, Optional ByRef oPart3 As Object = Nothing, Optional ByRef oPart4 As Object = Nothing) As MsgBoxResult
    Dim lstTexts As List(Of String) = New Object() {oPart1, oPart2, oPart3, oPart4}.OfType(Of String)().Where(Function(t) t.Length > 0).ToList()
    If lstTexts.Count > 1 Then sText &= vbNewLine & vbNewLine & lstTexts.Last()
    Return ShowMessage(oOwner, sText, eStyle, oPart1, oPart2, oPart3, oPart4)
  End Function

  ''' <summary>
  ''' True where the program can fetch its setup and run it: the setup is a Windows installer.
  ''' </summary>
  Public Function CanDownloadSetup() As Boolean
    Return Environment.OSVersion.Platform = PlatformID.Win32NT
  End Function

  ''' <summary>
  ''' The folder that a downloaded setup is unpacked into, made when missing.
  ''' </summary>
  Public ReadOnly Property SetupFolder As String
    Get
      Return EnsureFolder(IO.Path.Combine(UserTempPath, "setup"))
    End Get
  End Property

  ''' <summary>
  ''' The shell's folder of the path (a folder or a zip archive), whose items can be copied.
  ''' </summary>
  Public Function GetShellFolder(ByVal sPath As String) As Shell32.Folder
    Return New Shell32.Shell().NameSpace(sPath)
  End Function

  ''' <summary>
  ''' Starts the setup unpacked into SetupFolder with the system's installer; the error's text, or ""
  ''' when it started.
  ''' </summary>
  Public Function StartSetupInstaller() As String
    Try
      Process.Start(New ProcessStartInfo("msiexec.exe", "/i """ & IO.Path.Combine(SetupFolder, "GarroVo Setup.msi") & """") With {.UseShellExecute = True})
      Return String.Empty
    Catch ex As Exception When TypeOf ex Is ComponentModel.Win32Exception OrElse TypeOf ex Is IO.FileNotFoundException OrElse TypeOf ex Is InvalidOperationException
      Return ex.Message
    End Try
  End Function

#End Region

#Region "Dpi"

  ''' <summary>
  ''' The control whose screen gives the dpi.
  ''' </summary>
  Friend Class BrowserEventSink
    Public ReadOnly Control As Control
    Public Sub New(ByVal oControl As Control)
      Control = oControl
    End Sub
  End Class

  Public DpiSource As BrowserEventSink
  Public g_BrowserEventSink As BrowserEventSink

  ''' <summary>
  ''' The dpi of the screen that shows the source's control (or the primary screen).
  ''' </summary>
  Public Function GetDpi(Optional ByVal oSource As BrowserEventSink = Nothing) As Single
    Dim oControl As Control = If(oSource, DpiSource)?.Control
    Try
      If oControl IsNot Nothing AndAlso oControl.IsHandleCreated Then
        Using g As Graphics = oControl.CreateGraphics()
          Return g.DpiX
        End Using
      End If
      Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
        Return g.DpiX
      End Using
    Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is ExternalException
      Return DPI_DESIGN
    End Try
  End Function

  ''' <summary>
  ''' The current dpi, read once and again after RefreshDpiResources.
  ''' </summary>
  Public ReadOnly Property CurrentDpi As Single
    Get
      If m_snDpiCurrent <= 0 Then m_snDpiCurrent = GetDpi(DpiSource)
      Return m_snDpiCurrent
    End Get
  End Property

  ''' <summary>
  ''' The dpi that the add-ins' Icon16 takes (its snDpi) to scale their icons: 144 at 144 dpi.
  ''' </summary>
  Public ReadOnly Property IconScale As Single
    Get
      Return CurrentDpi
    End Get
  End Property

  ''' <summary>
  ''' A length given at 96 dpi in pixels of the current screen.
  ''' </summary>
  Public Function ScaleDpi(ByVal snValue As Single) As Single
    Return snValue * CurrentDpi / DPI_DESIGN
  End Function

  Public Sub RefreshDpiResources()
    m_snDpiCurrent = GetDpi(DpiSource)
    m_colFontSize = Nothing
  End Sub

  ''' <summary>
  ''' Scales the form from the dpi it was laid out for (snLastDpi, 96 when not yet set) to the dpi
  ''' of its screen, and sets snLastDpi to that. With bRedraw the form is drawn again.
  ''' </summary>
  Public Sub RescaleForm(ByVal oForm As Form, ByRef snLastDpi As Single, ByVal bRedraw As Boolean)
    Dim snNew As Single = GetDpi(New BrowserEventSink(oForm))
    If snLastDpi <= 0 Then snLastDpi = DPI_DESIGN
    If snNew <> snLastDpi Then oForm.Scale(New SizeF(snNew / snLastDpi, snNew / snLastDpi))
    snLastDpi = snNew
    m_snDpiCurrent = snNew
    If bRedraw Then oForm.Invalidate(True)
  End Sub

  ''' <summary>
  ''' One row per screen: its bounds in logical pixels.
  ''' </summary>
  Public ReadOnly Property ScreenInfo As DataSet
    Get
      Dim oDs As New DataSet()
      Dim oTable As DataTable = oDs.Tables.Add("Screens")
      oTable.Columns.Add("LogicalScreenResolutionWidth", GetType(Integer))
      oTable.Columns.Add("LogicalScreenResolutionHeight", GetType(Integer))
      For Each oScreen As Screen In Screen.AllScreens
        oTable.Rows.Add(oScreen.Bounds.Width, oScreen.Bounds.Height)
      Next
      Return oDs
    End Get
  End Property

#End Region

#Region "Images and fonts"

  ''' <summary>
  ''' An image from a source (an Image, an Icon or the bytes of a picture or an SVG file): an SVG is drawn
  ''' at the size (its own, scaled to the screen, when empty), with its filled and stroked parts in
  ''' the colour when one is given and an outline of that width when above 0; a picture is scaled
  ''' to the screen when bScaleToDpi is set. The rotation is applied last. Other sources give
  ''' Nothing.
  ''' </summary>
  Public Function RenderMenuIcon(ByVal oSource As Object, Optional ByVal eRotateFlip As RotateFlipType = RotateFlipType.RotateNoneFlipNone, Optional ByVal oSize As Size = Nothing, Optional ByVal clrColor As Color = Nothing, Optional ByVal bScaleToDpi As Boolean = True, Optional ByVal snOutline As Single = 0) As Image
    Dim oResult As Image = Nothing
    Dim abData() As Byte = TryCast(oSource, Byte())
    If abData IsNot Nothing AndAlso IsSvgData(abData) Then
      Using oStream As New MemoryStream(abData)
        Dim oSvg As SvgDocument = SvgDocument.Open(Of SvgDocument)(oStream)
        If Not clrColor.IsEmpty OrElse snOutline > 0 Then RecolorSvg(oSvg, clrColor, snOutline)
        Dim oTarget As Size = oSize
        If oTarget.IsEmpty Then
          oTarget = New Size(CInt(oSvg.Width.Value), CInt(oSvg.Height.Value))
          If bScaleToDpi Then oTarget = New Size(CInt(ScaleDpi(oTarget.Width)), CInt(ScaleDpi(oTarget.Height)))
        End If
        oResult = oSvg.Draw(Math.Max(1, oTarget.Width), Math.Max(1, oTarget.Height))
      End Using
    Else
      Dim oImage As Image = If(TryCast(oSource, Image), DpiScaler.ImageFromBytes(abData))
      If oImage Is Nothing AndAlso TypeOf oSource Is Icon Then oImage = DirectCast(oSource, Icon).ToBitmap()
      If oImage Is Nothing Then Return Nothing
      If Not oSize.IsEmpty Then
        oResult = New Bitmap(oImage, oSize)
      ElseIf bScaleToDpi AndAlso CurrentDpi <> DPI_DESIGN Then
        oResult = DpiScaler.ScaleImage(oImage)
      Else
        oResult = New Bitmap(oImage)
      End If
    End If
    If eRotateFlip <> RotateFlipType.RotateNoneFlipNone Then oResult.RotateFlip(eRotateFlip)
    Return oResult
  End Function

  ''' <summary>
  ''' True for the bytes of an SVG file: text whose first 256 bytes hold an svg element.
  ''' </summary>
  Public Function IsSvgData(ByVal abData() As Byte) As Boolean
    If abData Is Nothing OrElse abData.Length < 5 Then Return False
    Dim sHead As String = Encoding.UTF8.GetString(abData, 0, Math.Min(256, abData.Length))
    Return sHead.TrimStart().StartsWith("<") AndAlso sHead.IndexOf("<svg", StringComparison.OrdinalIgnoreCase) >= 0
  End Function

  Private Sub RecolorSvg(ByVal oElement As SvgElement, ByVal clrColor As Color, ByVal snOutline As Single)
    For Each oChild As SvgElement In oElement.Children
      If Not clrColor.IsEmpty Then
        If oChild.Fill IsNot Nothing AndAlso oChild.Fill IsNot SvgPaintServer.None Then oChild.Fill = New SvgColourServer(clrColor)
        If oChild.Stroke IsNot Nothing AndAlso oChild.Stroke IsNot SvgPaintServer.None Then oChild.Stroke = New SvgColourServer(clrColor)
      End If
      If snOutline > 0 Then
        oChild.StrokeWidth = New SvgUnit(snOutline)
        If oChild.Stroke Is Nothing OrElse oChild.Stroke Is SvgPaintServer.None Then oChild.Stroke = New SvgColourServer(If(clrColor.IsEmpty, Color.Black, clrColor))
      End If
      RecolorSvg(oChild, clrColor, snOutline)
    Next
  End Sub

  ''' <summary>
  ''' The interface font (the system's message font) at the size in points.
  ''' </summary>
  Public Function CreateFont(ByVal snSize As Single, Optional ByVal eStyle As FontStyle = FontStyle.Regular) As Font
    Return New Font(SystemFonts.MessageBoxFont.FontFamily, snSize, eStyle)
  End Function

  Public Function MeasureText(ByVal hWnd As IntPtr, ByVal sText As String, ByVal oFont As Font) As SizeF
    Return TextRenderer.MeasureText(sText, oFont)
  End Function

  Public Function MeasureText(ByVal g As Graphics, ByVal sText As String, ByVal oFont As Font) As SizeF
    Return g.MeasureString(sText, oFont)
  End Function

  Public Function CreatePen(ByVal clr As Color) As Pen
    Return New Pen(clr, ScaleDpi(1))
  End Function

  ''' <summary>
  ''' A pen of the colour drawn with a fade from the colour to its half-transparent tone.
  ''' </summary>
  Public Function GradientPen(ByVal clr As Color) As Pen
    Dim oBrush As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, 100, 1), clr, Color.FromArgb(128, clr), Drawing2D.LinearGradientMode.Horizontal)
    Return New Pen(oBrush, ScaleDpi(1))
  End Function

#End Region

#Region "Colours"

  Public ReadOnly AccentColor As Color = Color.FromArgb(0, 120, 215)
  Public ReadOnly SecondaryAccentColor As Color = Color.FromArgb(247, 178, 30)
  Public ReadOnly HighlightColor As Color = Color.FromArgb(244, 114, 0)
  Public ReadOnly HighlightFadeColor As Color = Color.FromArgb(255, 200, 150)
  Public ReadOnly HoverColor As Color = Color.FromArgb(229, 241, 251)
  Public ReadOnly MenuBackColor As Color = Color.FromArgb(51, 51, 51)
  Public ReadOnly clrMelroliaMenuBack As Color = MenuBackColor
  Public ReadOnly STYLEMENU_BACKGROUNDCOLOUR As Color = Color.FromArgb(245, 245, 245)
  Public ReadOnly TOOL_INTERFACE_COLOUR As Color = Color.FromArgb(240, 240, 240)
  Public ReadOnly SPECIAL_GREY As Color = Color.FromArgb(153, 153, 153)
  Public ReadOnly SPECIAL_TEMPLATETOOL_BUTTON_COLOUR As Color = Color.FromArgb(66, 87, 106)
  Public ReadOnly colDarkerGrayBackground As Color = Color.FromArgb(230, 230, 230)
  Public ReadOnly BackColorLightGray As Color = Color.FromArgb(245, 245, 245)
  Public ReadOnly BackColor4d2Side As Color = Color.FromArgb(250, 250, 250)
  Public ReadOnly BackColorTBSplit As Color = Color.FromArgb(235, 235, 235)
  Public ReadOnly BackColorTBSplitBorder As Color = Color.FromArgb(204, 204, 204)
  Public ReadOnly BackgroundColor As Color = Color.White
  Public ReadOnly EditorBorderColor As Color = Color.FromArgb(204, 204, 204)
  Public ReadOnly NoSelectionColor As Color = Color.Transparent
  Public ReadOnly ProgressBarColor As Color = AccentColor
  Public ReadOnly ProgressTrackColor As Color = Color.FromArgb(204, 204, 204)
  Public ReadOnly ScrollMarkerColor As Color = Color.FromArgb(131, 131, 131)
  Public ReadOnly ActiveButtonColor As Color = AccentColor
  Public ReadOnly InactiveButtonColor As Color = Color.FromArgb(204, 204, 204)
  Public ReadOnly InactiveIconColor As Color = Color.FromArgb(153, 153, 153)
  Public ReadOnly DisabledIconColor As Color = Color.FromArgb(204, 204, 204)
  Public ReadOnly GlobalDarkPanelBackColor As Color = Color.FromArgb(63, 63, 63)
  Public ReadOnly MidDarkControlBackColor As Color = Color.FromArgb(83, 83, 83)
  Public ReadOnly LabelGrayLightLines As Color = Color.FromArgb(116, 116, 116)
  Public ReadOnly ToolTipDarkBack As Color = Color.FromArgb(51, 51, 51)
  Public ReadOnly ToolTipDarkBorder As Color = Color.FromArgb(102, 102, 102)
  Public ReadOnly ToolTip3dTopDark As Color = Color.FromArgb(80, 80, 80)
  Public ReadOnly ToolTip3dBottomLight As Color = Color.FromArgb(230, 230, 230)
  Public ReadOnly ToolTip3dFgDisabled As Color = Color.FromArgb(153, 153, 153)
  Public ReadOnly WIN10_RED As Color = Color.FromArgb(232, 17, 35)
  Public ReadOnly TemplateButtonBack As Color = Color.FromArgb(245, 245, 245)
  Public ReadOnly TemplateButtonColBack As Color = Color.FromArgb(235, 235, 235)
  Public ReadOnly TemplateButtonIndicatorBack As Color = AccentColor
  Public ReadOnly iaLightGrayWinXP As Color = Color.FromArgb(236, 233, 216)
  Public ReadOnly icWinXPBlue As Color = Color.FromArgb(49, 106, 197)
  Public ReadOnly icHotWinXPBlue As Color = Color.FromArgb(182, 189, 210)
  Public ReadOnly MenuHighlightColor As Color = HighlightColor
  Public ReadOnly DarkTextColor As Color = Color.FromArgb(51, 51, 51)
  Public ReadOnly LightGrayColor As Color = Color.FromArgb(204, 204, 204)
  Public ReadOnly HoverBackColor As Color = Color.FromArgb(245, 245, 245)
  Public glb_NormalColor As Color = Color.Transparent
  Public glb_HoverColor As Color = HoverColor
  Public glb_ColorBase As Integer
  Public glb_ColorBase2 As Integer
  Public glb_ColorFade1 As Integer
  Public glb_ColorFade2 As Integer

#End Region

#Region "Licence"

  ''' <summary>
  ''' A checked licence: its branding type, the e-mail address and the code it was issued for.
  ''' </summary>
  Friend Class LicenseInfo
    Private ReadOnly m_sBranding As String
    Private ReadOnly m_sEmail As String
    Private ReadOnly m_sCode As String

    Public Sub New(ByVal sBranding As String, ByVal sEmail As String, ByVal sCode As String)
      m_sBranding = sBranding
      m_sEmail = sEmail
      m_sCode = sCode
    End Sub

    ''' <summary>
    ''' The branding type of the licence.
    ''' </summary>
    Public ReadOnly Property lhk As String
      Get
        Return m_sBranding
      End Get
    End Property

    Public ReadOnly Property Email As String
      Get
        Return m_sEmail
      End Get
    End Property

    Public ReadOnly Property Code As String
      Get
        Return m_sCode
      End Get
    End Property

    ''' <summary>
    ''' The licence server's message to the user that came with the licence; empty when none.
    ''' </summary>
    Public Property Message As String = String.Empty
  End Class

  ''' <summary>
  ''' The registration state: Demo until a licence is validated, which no code of this build can
  ''' do (its licence server is a stand-in that refuses).
  ''' </summary>
  Public ReadOnly Property RegistrationState As MelroliaRegistrationStateEnum
    Get
      Return m_eRegState
    End Get
  End Property

  Public ReadOnly Property IsLicensed As Boolean
    Get
      Return m_eRegState >= MelroliaRegistrationStateEnum.Basic
    End Get
  End Property

  Public ReadOnly Property IsFreeEdition As Boolean
    Get
      Return Not IsLicensed
    End Get
  End Property

  ''' <summary>
  ''' The licence server's answer to a request. The server is not reachable from this build: its
  ''' stand-in refuses every request.
  ''' </summary>
  Private Function AskLicenseServer(ByVal eAction As LicenseAction, ByVal sCode As String, ByRef sError As String) As ValidationResponse.ValidationCode
    sError = "The licence server refused the request (" & eAction.ToString() & ")."
    Return ValidationResponse.ValidationCode.Invalid
  End Function

  ''' <summary>
  ''' Registers a code with the licence server. sError holds the server's refusal.
  ''' </summary>
  Public Function RequestRegistration(ByVal sSerial As String, ByVal sUserKey As String, ByRef sError As String) As ValidationResponse
    Return New ValidationResponse(AskLicenseServer(LicenseAction.Activation, sSerial, sError), Date.Now)
  End Function

  ''' <summary>
  ''' Asks the licence server for a code's subscription; its refusal is put in sError.
  ''' </summary>
  Public Function LookupSubscription(ByVal sCode As String, ByRef dExpiry As Date, ByRef sError As String) As CodeStatus
    If AskLicenseServer(LicenseAction.Check, sCode, sError) = ValidationResponse.ValidationCode.Valid Then Return CodeStatus.Valid
    Return CodeStatus.Invalid
  End Function

  ''' <summary>
  ''' The licence code kept for the product code; "" when none is kept.
  ''' </summary>
  Public Sub ReadLicenseCode(ByVal sProductCode As String, ByRef sLicenseCode As String)
    sLicenseCode = CStr(GetSetting("LicenseCode_" & sProductCode, String.Empty))
  End Sub

  ''' <summary>
  ''' Checks a licence line with the licence server; gives Nothing with the refusal in sResult.
  ''' </summary>
  Public Function hol(ByVal sLine As String, ByVal eAction As LicenseAction, ByRef sResult As String, ByVal sHash As String, ByVal sEmail As String) As LicenseInfo
    AskLicenseServer(eAction, sLine, sResult)
    Return Nothing
  End Function

  ''' <summary>
  ''' The state a code gives for this version. No code is validated in this build: a code gives
  ''' Demo, an empty one Unset.
  ''' </summary>
  Public Function hoh(ByVal sCode As String, ByVal sVersion As String) As MelroliaRegistrationStateEnum
    If String.IsNullOrEmpty(sCode) Then Return MelroliaRegistrationStateEnum.Unset
    Return MelroliaRegistrationStateEnum.Demo
  End Function

  ''' <summary>
  ''' True while an expiry date (yyyyMMdd, as the licence keeps it) lies today or later; text that is no such date is expired.
  ''' </summary>
  Public Function hot(ByVal sExpirationDate As String) As Boolean
    Dim dExpiry As Date
    If Not Date.TryParseExact(sExpirationDate, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, dExpiry) Then Return False
    Return dExpiry.Date >= Date.Today
  End Function

  ''' <summary>
  ''' Sets the registration state from the licence code kept for the program.
  ''' </summary>
  Public Sub ApplyRegistration()
    Dim sCode As String = String.Empty
    ReadLicenseCode(ProductName, sCode)
    m_eRegState = hoh(sCode, My.Application.Info.Version.ToString())
    If m_eRegState = MelroliaRegistrationStateEnum.Unset Then m_eRegState = MelroliaRegistrationStateEnum.Demo
  End Sub

#End Region

#End Region

#Region "Further helpers of the main form"

  ''' <summary>
  ''' Switches of the program's modes, set by its start and its settings.
  ''' </summary>
  Public AdvancedMode As Boolean
  Public DeveloperMode As Boolean
  Public IsFactoryMode As Boolean
  Public CompactMode As Boolean
  Public NeverShowAgain As Boolean
  Public glb_bLicenceRefNoMsg As Boolean
  Public glb_UseStartupPath As Boolean

  Public ReadOnly Property IsDebugMode As Boolean
    Get
      Return Debugger.IsAttached
    End Get
  End Property

  ''' <summary>
  ''' The logo and page measures of the newsletter in work, in pixels, and the split mode.
  ''' </summary>
  Public LogoWidth As Integer
  Public LogoHeight As Integer
  Public LogoHeightMax As Integer
  Public LogoStepsMobile As Integer
  Public LogoMode As Integer
  Public PageWidth As Integer
  Public DefaultSplit As Integer

  ''' <summary>
  ''' The start of the ids of the page's social-media elements.
  ''' </summary>
  Public Const k_strElementIDPrefixSocial As String = "social"

  ''' <summary>
  ''' Texts of the string table that is not part of this build: nothing is decoded, so they are
  ''' empty.
  ''' </summary>
  Public ReadOnly SupportContact As String = String.Empty
  Public ReadOnly USERINSTRUCT_STYLESAVE As String = String.Empty
  Public ReadOnly AllFontsCaption As String = String.Empty
  Public ReadOnly FontsUsedInFileCaption As String = String.Empty
  Public ReadOnly gsEmailMeLog As String = String.Empty

  ''' <summary>
  ''' An address kept as encoded bytes. The encoding is not part of this build: nothing is decoded
  ''' and the result is empty.
  ''' </summary>
  Public Function DecodeUrl(ByVal abEncoded() As Byte) As String
    Return String.Empty
  End Function

  ''' <summary>
  ''' The proxy of the program's web requests: the system's.
  ''' </summary>
  Public ReadOnly Property DefaultProxy As Net.IWebProxy
    Get
      Return Net.WebRequest.DefaultWebProxy
    End Get
  End Property

  ''' <summary>
  ''' Shows a notice (information) to the user.
  ''' </summary>
  Public Sub ShowNotification(ByVal sText As String)
    ShowMessage(Nothing, sText, MessageSeverity.Information)
  End Sub

  ''' <summary>
  ''' A path for a temporary file of that name, in the program's temporary folder; the file is
  ''' deleted when the program ends.
  ''' </summary>
  Public Function GetTempFilePath(ByVal sName As String) As String
    Dim sFile As String = IO.Path.Combine(UserTempPath, If(String.IsNullOrEmpty(sName), IO.Path.GetRandomFileName(), sName))
    RegisterTempFile(sFile)
    Return sFile
  End Function

  ''' <summary>
  ''' True when both arrays hold the same bytes (two Nothing are equal).
  ''' </summary>
  Public Function BytesEqual(ByVal ab1() As Byte, ByVal ab2() As Byte) As Boolean
    If ab1 Is Nothing OrElse ab2 Is Nothing Then Return ab1 Is ab2
    Return ab1.SequenceEqual(ab2)
  End Function

  ''' <summary>
  ''' True for a whole number.
  ''' </summary>
  Public Function IsValidNumber(ByVal sText As String) As Boolean
    Dim iValue As Integer
    Return Integer.TryParse(sText, NumberStyles.Integer, CultureInfo.InvariantCulture, iValue)
  End Function

  ''' <summary>
  ''' The image saved in the format its extension names (png, gif, bmp, else JPEG) as base64.
  ''' </summary>
  Public Function ImageToBase64(ByVal oImage As Image, ByVal sExtension As String, ByVal bDataUrl As Boolean) As String
    Dim sExt As String = If(sExtension, String.Empty).TrimStart("."c).ToLowerInvariant()
    Dim oFormat As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Jpeg
    Select Case sExt
      Case "png" : oFormat = System.Drawing.Imaging.ImageFormat.Png
      Case "gif" : oFormat = System.Drawing.Imaging.ImageFormat.Gif
      Case "bmp" : oFormat = System.Drawing.Imaging.ImageFormat.Bmp
      Case Else : sExt = "jpeg"
    End Select
    Using oStream As New MemoryStream()
      oImage.Save(oStream, oFormat)
      Dim sBase64 As String = System.Convert.ToBase64String(oStream.ToArray())
      Return If(bDataUrl, "data:image/" & sExt & ";base64," & sBase64, sBase64)
    End Using
  End Function

  ''' <summary>
  ''' The bytes of base64 text (a data URL's text after its comma) as a stream or an image.
  ''' </summary>
  Public Function ConvertBase64ToStream(ByVal sBase64 As String) As MemoryStream
    Dim iComma As Integer = sBase64.IndexOf(","c)
    If sBase64.StartsWith("data:", StringComparison.OrdinalIgnoreCase) AndAlso iComma > 0 Then sBase64 = sBase64.Substring(iComma + 1)
    Return New MemoryStream(System.Convert.FromBase64String(sBase64))
  End Function

  Public Function ConvertBase64ToImage(ByVal sBase64 As String) As Image
    Return Image.FromStream(ConvertBase64ToStream(sBase64))
  End Function

#End Region

#Region "Images, tooltips and files of the main form"

  Public CanShowSource As Boolean
  Public gbBordersShow As Boolean
  Public LastLibraryImageId As Integer
  Public LastLibraryImageName As String = String.Empty

  ''' <summary>
  ''' The installed fonts as the font list shows them (filled by the font worker).
  ''' </summary>
  Public Property FontList As FontListItem()
    Get
      Return m_aoFontList
    End Get
    Set(value As FontListItem())
      m_aoFontList = value
    End Set
  End Property

  ''' <summary>
  ''' The source image drawn into the size (the source's own when empty) in the colour, as
  ''' RenderMenuIcon draws it, not scaled to the screen.
  ''' </summary>
  Public Function ResizeImage(ByVal oSource As Object, ByVal oSize As Size, ByVal clrColor As Color, ByVal sName As String) As Image
    Return RenderMenuIcon(oSource, RotateFlipType.RotateNoneFlipNone, oSize, clrColor, False, 0)
  End Function

  ''' <summary>
  ''' A swatch of the colour of the size, framed in the border colour with the border's width.
  ''' </summary>
  Public Function CreateColorSwatchImage(ByVal clrFill As Color, ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal clrBorder As Color, ByVal iBorder As Integer) As Image
    Dim oBmp As New Bitmap(Math.Max(1, iWidth), Math.Max(1, iHeight))
    Using g As Graphics = Graphics.FromImage(oBmp)
      g.Clear(clrBorder)
      Using oBrush As New SolidBrush(clrFill)
        g.FillRectangle(oBrush, iBorder, iBorder, iWidth - 2 * iBorder, iHeight - 2 * iBorder)
      End Using
    End Using
    Return oBmp
  End Function

  ''' <summary>
  ''' A picture of the control that owns the window handle, as it is drawn now; Nothing for a
  ''' handle that is no control of this program.
  ''' </summary>
  Public Function CaptureControl(ByVal hWnd As IntPtr) As Image
    Dim oControl As Control = Control.FromHandle(hWnd)
    If oControl Is Nothing OrElse oControl.Width <= 0 OrElse oControl.Height <= 0 Then Return Nothing
    Dim oBmp As New Bitmap(oControl.Width, oControl.Height)
    oControl.DrawToBitmap(oBmp, New Rectangle(Point.Empty, oControl.Size))
    Return oBmp
  End Function

  ''' <summary>
  ''' The innermost first child window of the window (the browser's document window).
  ''' </summary>
  Public Function GetInnermostChildWindow(ByVal hWnd As IntPtr) As IntPtr
    Dim hChild As IntPtr = GetWindow(hWnd, GW_CHILD)
    Do While hChild <> IntPtr.Zero
      hWnd = hChild
      hChild = GetWindow(hWnd, GW_CHILD)
    Loop
    Return hWnd
  End Function

  ''' <summary>
  ''' Makes the folder anew, empty.
  ''' </summary>
  Public Sub RecreateFolder(ByVal sFolder As String)
    If IO.Directory.Exists(sFolder) Then IO.Directory.Delete(sFolder, True)
    IO.Directory.CreateDirectory(sFolder)
  End Sub

  ''' <summary>
  ''' The SHA-1 of the file, as 40 lower-case hex digits; "" for a missing file.
  ''' </summary>
  Public Function GetCatalogueSHA(ByVal sFile As String) As String
    If Not IO.File.Exists(sFile) Then Return String.Empty
    Using oSha As SHA1 = SHA1.Create(), oStream As IO.FileStream = IO.File.OpenRead(sFile)
      Return BitConverter.ToString(oSha.ComputeHash(oStream)).Replace("-", String.Empty).ToLowerInvariant()
    End Using
  End Function

  ''' <summary>
  ''' A text of the string table that is not part of this build: nothing is decoded, so it is
  ''' empty.
  ''' </summary>
  Public Function GetPromoMessage(ByVal bRenewal As Boolean) As String
    Return String.Empty
  End Function

  ''' <summary>
  ''' The program the system opens files of the extension with (its name and path), read from the
  ''' registry's file classes; empty fields where the system names none.
  ''' </summary>
  Public Function GetApplicationInfo(ByVal sExtension As String) As FileTypeInfo
    Dim tInfo As New FileTypeInfo With {.Extension = sExtension, .FriendlyName = String.Empty, .Executable = String.Empty}
    Using oExt As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(sExtension)
      Dim sProgId As String = If(oExt Is Nothing, Nothing, TryCast(oExt.GetValue(String.Empty), String))
      If String.IsNullOrEmpty(sProgId) Then Return tInfo
      Using oClass As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(sProgId)
        If oClass Is Nothing Then Return tInfo
        tInfo.FriendlyName = If(TryCast(oClass.GetValue(String.Empty), String), String.Empty)
        Using oCommand As Microsoft.Win32.RegistryKey = oClass.OpenSubKey("shell\open\command")
          Dim sCommand As String = If(oCommand Is Nothing, String.Empty, If(TryCast(oCommand.GetValue(String.Empty), String), String.Empty))
          tInfo.Executable = If(sCommand.StartsWith(""""), sCommand.Split(""""c)(1), sCommand.Split(" "c)(0))
        End Using
      End Using
    End Using
    Return tInfo
  End Function

  ''' <summary>
  ''' Draws a tooltip's text centred on the dark tooltip colour.
  ''' </summary>
  Public Sub DrawSimpleTooltip(ByVal g As Graphics, ByVal sText As String, ByVal oFont As Font, ByVal rcBounds As Rectangle)
    Using oBrush As New SolidBrush(ToolTipDarkBack)
      g.FillRectangle(oBrush, rcBounds)
    End Using
    Using oFormat As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
      DpiScaler.DrawText(g, sText, oFont, Color.White, rcBounds, oFormat)
    End Using
  End Sub

  ''' <summary>
  ''' Draws a tooltip on the dark colour: with its owner, the owner's icon and bold title above
  ''' the text; without one, the text centred.
  ''' </summary>
  Public Sub DrawDefaultTooltip(ByVal e As DrawToolTipEventArgs, ByVal oFont As Font, Optional ByVal oOwner As ToolTip = Nothing)
    If oOwner Is Nothing Then
      DrawSimpleTooltip(e.Graphics, e.ToolTipText, oFont, e.Bounds)
      Exit Sub
    End If
    Using oBrush As New SolidBrush(ToolTipDarkBack)
      e.Graphics.FillRectangle(oBrush, e.Bounds)
    End Using
    Dim iMargin As Integer = CInt(ScaleDpi(4))
    Dim iIcon As Integer = CInt(ScaleDpi(16))
    Dim oIcon As Icon = Nothing
    Select Case oOwner.ToolTipIcon
      Case ToolTipIcon.Error : oIcon = SystemIcons.Error
      Case ToolTipIcon.Info : oIcon = SystemIcons.Information
      Case ToolTipIcon.Warning : oIcon = SystemIcons.Warning
    End Select
    Dim iLeft As Integer = iMargin
    If oIcon IsNot Nothing Then
      e.Graphics.DrawIcon(oIcon, New Rectangle(iMargin, iMargin, iIcon, iIcon))
      iLeft += iIcon + iMargin
    End If
    Dim iTop As Integer = iMargin
    Using oFormat As New StringFormat()
      If Not String.IsNullOrEmpty(oOwner.ToolTipTitle) Then
        Using oTitleFont As New Font(oFont.FontFamily, oFont.Size + 2, FontStyle.Bold)
          DpiScaler.DrawText(e.Graphics, oOwner.ToolTipTitle, oTitleFont, Color.White, New Rectangle(iLeft, iTop, e.Bounds.Width - iLeft, e.Bounds.Height - iTop), oFormat)
          iTop += TextRenderer.MeasureText(oOwner.ToolTipTitle, oTitleFont).Height
        End Using
      End If
      DpiScaler.DrawText(e.Graphics, e.ToolTipText, oFont, Color.White, New Rectangle(iLeft, iTop, e.Bounds.Width - iLeft, e.Bounds.Height - iTop), oFormat)
    End Using
  End Sub

  ''' <summary>
  ''' Sizes a tooltip to its text with room around it, and to its bold title when that is shown.
  ''' </summary>
  Public Sub ShowDefaultTooltip(ByVal oToolTip As ToolTip, ByVal e As PopupEventArgs, ByVal oFont As Font, ByVal bShowTitle As Boolean)
    Dim oSize As Size = TextRenderer.MeasureText(oToolTip.GetToolTip(e.AssociatedControl), oFont)
    If bShowTitle Then
      Using oTitleFont As New Font(oFont.FontFamily, oFont.Size + 2, FontStyle.Bold)
        Dim oTitle As Size = TextRenderer.MeasureText(oToolTip.ToolTipTitle, oTitleFont)
        oSize = New Size(Math.Max(oSize.Width, oTitle.Width), oSize.Height + oTitle.Height)
      End Using
      oSize += New Size(CInt(ScaleDpi(20)), CInt(ScaleDpi(8)))
    End If
    e.ToolTipSize = oSize + New Size(CInt(ScaleDpi(8)), CInt(ScaleDpi(4)))
  End Sub

#End Region

#Region "Libraries and dialogs of the main form"

  ''' <summary>
  ''' The folder of a library by the name of its kind (Text, Image, Button, Social; any other
  ''' kind is a block library).
  ''' </summary>
  Public Function GetLibraryPath(ByVal eKind As [Enum]) As String
    Select Case eKind.ToString()
      Case "Text" : Return TextLibraryPath
      Case "Image" : Return ImageLibraryPath
      Case "Button" : Return ButtonLibraryPath
      Case "Social" : Return SocialLibraryPath
      Case Else : Return BlockLibraryPath
    End Select
  End Function

  ''' <summary>
  ''' Writes a library's data, with its schema, to library.xml in the library's folder.
  ''' </summary>
  Public Sub SaveLibraryData(ByVal oData As DataSet, ByVal eKind As [Enum])
    If oData Is Nothing Then Exit Sub
    oData.WriteXml(IO.Path.Combine(GetLibraryPath(eKind), "library.xml"), XmlWriteMode.WriteSchema)
  End Sub

  ''' <summary>
  ''' Reads the libraries (blocks, texts, images, buttons, socials and the templates) from the
  ''' library.xml in each one's folder, as SaveLibraryData writes it; one not yet saved starts empty.
  ''' </summary>
  Public Sub LoadLibraries()
    glb_BlockData = ReadLibraryData(BlockLibraryPath)
    glb_TextData = ReadLibraryData(TextLibraryPath)
    glb_ImageData = ReadLibraryData(ImageLibraryPath)
    glb_ButtonData = ReadLibraryData(ButtonLibraryPath)
    glb_SocialData = ReadLibraryData(SocialLibraryPath)
    glb_TemplateLibrary = ReadLibraryData(TemplateResourcesPath)
  End Sub

  Private Function ReadLibraryData(ByVal sFolder As String) As DataSet
    Dim oData As New DataSet
    Dim sFile As String = IO.Path.Combine(sFolder, "library.xml")
    If IO.File.Exists(sFile) Then oData.ReadXml(sFile, XmlReadMode.ReadSchema)
    If oData.Tables.Count = 0 Then oData.Tables.Add()
    Return oData
  End Function

  ''' <summary>
  ''' Writes the block library's data to library.xml in the block folder.
  ''' </summary>
  Public Sub SaveBlockData()
    If glb_BlockData Is Nothing Then Exit Sub
    glb_BlockData.WriteXml(IO.Path.Combine(BlockLibraryPath, "library.xml"), XmlWriteMode.WriteSchema)
  End Sub

  ''' <summary>
  ''' Lets the program handle the window messages waiting (a repaint) before it goes on.
  ''' </summary>
  Public Sub ProcessMessages()
    Application.DoEvents()
  End Sub

  ''' <summary>
  ''' The dialogs' "one value for all sides": the sides take the value of the first (top) box.
  ''' </summary>
  Public Sub CopyValue(ByVal oFrom As NumericUpDown, ByVal ParamArray aoTo As NumericUpDown())
    For Each oTo As NumericUpDown In aoTo
      oTo.Value = oFrom.Value
    Next
  End Sub

  Public Sub ShowOptionsDialog(ByVal oOwner As IWin32Window)
    Using oDialog As New PreferencesForm()
      oDialog.ShowDialog(oOwner)
    End Using
  End Sub

  ''' <summary>
  ''' Shows the image picker (files, the library, stock photo services) over the owner. The one
  ''' picker is kept, with its searches, from one call to the next. bAllowCrop offers its crop
  ''' box; bCrop tells whether the user asked for the crop dialog. The caller reads the choice
  ''' from the picker.
  ''' </summary>
  Public Function ShowImageSourceDialog(ByVal oOwner As IWin32Window, ByVal bAllowCrop As Boolean, ByRef bCrop As Boolean) As StockImagePickerForm
    If m_frmImageSearch Is Nothing OrElse m_frmImageSearch.IsDisposed Then m_frmImageSearch = New StockImagePickerForm()
    m_frmImageSearch.chkCrop.Visible = bAllowCrop
    m_frmImageSearch.ShowDialog(oOwner)
    bCrop = bAllowCrop AndAlso m_frmImageSearch.DialogResult = DialogResult.OK AndAlso m_frmImageSearch.chkCrop.Checked
    Return m_frmImageSearch
  End Function

  ''' <summary>
  ''' Shows the crop dialog (eMode) over the image chosen in the image source dialog: the file
  ''' sPath (eSource File) or the library image iId; tInitRect is the part chosen before. bCropped
  ''' tells whether the user confirmed the crop; the caller reads the dialog and disposes it.
  ''' Nothing when the image cannot be loaded.
  ''' </summary>
  Public Function ShowCropDialog(ByVal oOwner As IWin32Window, ByVal eSource As ElementContent.SourceKind, ByVal sPath As String, ByVal iId As Integer, ByVal tInitRect As Rectangle, ByVal eMode As ElementContent.CropMode, ByRef bCropped As Boolean) As frmImageCrop
    Dim oImage As Image = If(eSource = ElementContent.SourceKind.File, LoadImageFile(oOwner, sPath, False, False, True), LoadLibraryImage(iId))
    If oImage Is Nothing Then Return Nothing
    Dim oDialog As New frmImageCrop(oImage, eMode, tInitRect)
    bCropped = oDialog.ShowDialog(oOwner) = DialogResult.OK
    Return oDialog
  End Function

  ''' <summary>
  ''' The image files the user picks, starting in the folder (the last one used when empty); an
  ''' empty list when the user cancels.
  ''' </summary>
  Public Function SelectImageFiles(ByVal oOwner As IWin32Window, ByVal sFolder As String, ByVal bMultiSelect As Boolean) As List(Of String)
    Using oDialog As New OpenFileDialog()
      oDialog.Filter = "Images|*.png;*.jpg;*.jpeg;*.gif;*.bmp|*.*|*.*"
      oDialog.Multiselect = bMultiSelect
      If Not String.IsNullOrEmpty(sFolder) Then oDialog.InitialDirectory = sFolder
      If oDialog.ShowDialog(oOwner) <> DialogResult.OK Then Return New List(Of String)
      Return oDialog.FileNames.ToList()
    End Using
  End Function

  ''' <summary>
  ''' Asks whether content that failed the form check (its status) is to be exported all the same.
  ''' </summary>
  Public Function ConfirmFormlessContent(ByVal eStatus As [Enum], ByVal ePluginId As [Enum], ByVal oOwner As IWin32Window) As MsgBoxResult
    Return ShowMessage(oOwner, eStatus.ToString(), MessageSeverity.OkCancel Or MessageSeverity.Exclamation, ePluginId.ToString())
  End Function

  ''' <summary>
  ''' Shows the message of a state descriptor (an object with a Message), if it has one.
  ''' </summary>
  Public Sub ProcessStateDescriptor(ByVal oOwner As IWin32Window, ByVal oDescriptor As Object)
    Dim sMessage As String = If(oDescriptor Is Nothing, String.Empty, CStr(oDescriptor.Message))
    If sMessage <> String.Empty Then ShowMessage(oOwner, sMessage, MessageSeverity.Information)
  End Sub

#End Region

#Region "Image library"

  ''' <summary>
  ''' The picture of an image-library row, read from the file in the row's folder of the image
  ''' library (the columns and the file name are the ones the main form uses); Nothing when the
  ''' file is missing. The file is not kept open.
  ''' </summary>
  Public Function LoadImageFromFile(ByVal oRow As DataRow) As Image
    Dim sFile As String = IO.Path.Combine(ImageLibraryPath, CStr(oRow(StringTable.GetString("", 60941))), StringTable.GetString("", 57835))
    If Not IO.File.Exists(sFile) Then Return Nothing
    Return DpiScaler.ImageFromBytes(IO.File.ReadAllBytes(sFile))
  End Function

  Private Function FindLibraryImage(ByVal iId As Integer) As DataRow
    If glb_ImageData Is Nothing Then Return Nothing
    Dim aoRows() As DataRow = glb_ImageData.Tables(0).Select(StringTable.GetString("", 62559) & iId)
    Return If(aoRows.Length = 1, aoRows(0), Nothing)
  End Function

  ''' <summary>
  ''' The picture of the image library's entry with the id; Nothing when there is none.
  ''' </summary>
  Public Function LoadLibraryImage(ByVal iId As Integer) As Image
    Dim oRow As DataRow = FindLibraryImage(iId)
    Return If(oRow Is Nothing, Nothing, LoadImageFromFile(oRow))
  End Function

  ''' <summary>
  ''' The file name the image library's entry was imported from; "" when there is no entry.
  ''' </summary>
  Public Function GetLibraryImageName(ByVal iId As Integer) As String
    Dim oRow As DataRow = FindLibraryImage(iId)
    Return If(oRow Is Nothing, String.Empty, CStr(oRow(StringTable.GetString("", 58765))))
  End Function

#End Region

#Region "Members the main form calls"

  ''' <summary>
  ''' The colour of the text of a preview switch that is not chosen.
  ''' </summary>
  Public ReadOnly InactiveSwitchTextColor As Color = InactiveIconColor

  ''' <summary>
  ''' An icon drawn from a source as RenderMenuIcon draws it.
  ''' </summary>
  Public Function RenderIcon(ByVal oSource As Object, Optional ByVal eRotateFlip As RotateFlipType = RotateFlipType.RotateNoneFlipNone, Optional ByVal oSize As Size = Nothing, Optional ByVal clrColor As Color = Nothing, Optional ByVal bScaleToDpi As Boolean = True, Optional ByVal snOutline As Single = 0) As Image
    Return RenderMenuIcon(oSource, eRotateFlip, oSize, clrColor, bScaleToDpi, snOutline)
  End Function

  ''' <summary>
  ''' The icon of a source (as RenderMenuIcon draws it, at the size) in one colour, as a disabled
  ''' button shows it: every pixel takes the colour and keeps its transparency. sName names the
  ''' icon, as for ResizeImage.
  ''' </summary>
  Public Function RenderGrayIcon(ByVal oSource As Object, ByVal oSize As Size, ByVal clrColor As Color, ByVal sName As String) As Image
    Using oImage As Image = RenderMenuIcon(oSource, RotateFlipType.RotateNoneFlipNone, oSize, Nothing, True, 0)
      If oImage Is Nothing Then Return Nothing
      Dim oResult As New Bitmap(oImage.Width, oImage.Height)
      Dim oMatrix As New ColorMatrix(New Single()() {
        New Single() {0, 0, 0, 0, 0}, New Single() {0, 0, 0, 0, 0}, New Single() {0, 0, 0, 0, 0}, New Single() {0, 0, 0, 1, 0},
        New Single() {clrColor.R / 255.0F, clrColor.G / 255.0F, clrColor.B / 255.0F, 0, 1}})
      Using g As Graphics = Graphics.FromImage(oResult), oAttributes As New ImageAttributes()
        oAttributes.SetColorMatrix(oMatrix)
        g.DrawImage(oImage, New Rectangle(0, 0, oImage.Width, oImage.Height), 0, 0, oImage.Width, oImage.Height, GraphicsUnit.Pixel, oAttributes)
      End Using
      Return oResult
    End Using
  End Function

  Private ReadOnly m_oStartCounter As Stopwatch = Stopwatch.StartNew()

  ''' <summary>
  ''' Stops the counter that runs from the program's start and writes the time the start took to
  ''' the journal; later calls do nothing.
  ''' </summary>
  Public Sub StopFrequencyCounter()
    If Not m_oStartCounter.IsRunning Then Exit Sub
    m_oStartCounter.Stop()
    AddJournalEntry(CommandKind.Run, "start " & m_oStartCounter.ElapsedMilliseconds & " ms")
  End Sub

  ''' <summary>
  ''' Fills glb_sdcHtmlFonts, the fonts that the font list offers, from FontCatalog.FontFamilyName:
  ''' the web-safe fonts up to Lucida Console, then the Google fonts (EB Garamond on), each with
  ''' its CSS font-family list and, for a Google font, its style sheet link.
  ''' </summary>
  Public Sub SetStyleTypes()
    Dim asFont() As String = {"Arial|sans-serif", "Times New Roman|serif", "Courier New|monospace", "Georgia|serif", "Verdana|sans-serif", "Geneva|sans-serif",
      "Palatino Linotype|serif", "Arial Black|sans-serif", "Impact|sans-serif", "Lucida Sans Unicode|sans-serif", "Tahoma|sans-serif", "Trebuchet MS|sans-serif",
      "Lucida Console|monospace", "EB Garamond|serif", "Merriweather|serif", "Lora|serif", "Libre Baskerville|serif", "Roboto|sans-serif", "Open Sans|sans-serif",
      "Noto Sans|sans-serif", "Lato|sans-serif", "Montserrat|sans-serif", "Lobster|cursive", "Permanent Marker|cursive", "Sofia|cursive", "Grand Hotel|cursive",
      "Sevillana|cursive", "Titillium Web|sans-serif"}
    glb_sdcHtmlFonts = New SortedDictionary(Of String, FontInfo)(StringComparer.OrdinalIgnoreCase)
    For Each eFont As FontCatalog.FontFamilyName In [Enum].GetValues(GetType(FontCatalog.FontFamilyName))
      Dim asPart() As String = asFont(CInt(eFont)).Split("|"c)
      Dim bGoogle As Boolean = eFont >= FontCatalog.FontFamilyName.EBGaramond
      glb_sdcHtmlFonts(asPart(0)) = New FontInfo(eFont, If(bGoogle, FontOrigin.GoogleFont, FontOrigin.WebSafeFont), asPart(0), "'" & asPart(0) & "', " & asPart(1),
                                                 If(bGoogle, "https://fonts.googleapis.com/css?family=" & asPart(0).Replace(" ", "+"), String.Empty))
    Next
  End Sub

  ''' <summary>
  ''' Saves the libraries (blocks, texts, images, buttons, social icons) when the user's Windows
  ''' session ends, so that nothing added to them is lost; set up once.
  ''' </summary>
  Public Sub SetupSessionBackupHandlerSystem()
    RemoveHandler Microsoft.Win32.SystemEvents.SessionEnding, AddressOf OnSessionEnding
    AddHandler Microsoft.Win32.SystemEvents.SessionEnding, AddressOf OnSessionEnding
  End Sub

  Private Sub OnSessionEnding(ByVal sender As Object, ByVal e As Microsoft.Win32.SessionEndingEventArgs)
    Try
      SaveBlockData()
      SaveLibraryData(glb_TextData, LibraryOperation.Text)
      SaveLibraryData(glb_ImageData, LibraryOperation.Image)
      SaveLibraryData(glb_ButtonData, LibraryOperation.Button)
      SaveLibraryData(glb_SocialData, LibraryOperation.Social)
    Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
      LogError(ex, "session backup", String.Empty, False)
    End Try
  End Sub

  ''' <summary>
  ''' The picture of a library tooltip: its own image, else the picture file it names (kept in it
  ''' once read); Nothing when it has neither.
  ''' </summary>
  Private Function LibraryTooltipImage(ByVal oData As LibraryTooltipData) As Image
    If oData.TooltipImage Is Nothing AndAlso Not String.IsNullOrEmpty(oData.TooltipFile) AndAlso IO.File.Exists(oData.TooltipFile) Then
      oData.TooltipImage = DpiScaler.ImageFromBytes(IO.File.ReadAllBytes(oData.TooltipFile))
    End If
    Return oData.TooltipImage
  End Function

  Private Function LibraryTooltipText(ByVal oData As LibraryTooltipData) As String
    Return String.Join(Environment.NewLine, New String() {oData.Category, oData.Description}.Where(Function(t) Not String.IsNullOrEmpty(t)))
  End Function

  ''' <summary>
  ''' Sizes the large tooltip of a library item: its picture over its category and description.
  ''' </summary>
  Public Sub ShowLibraryTooltip(ByVal sender As Object, ByVal e As PopupEventArgs, ByVal oData As LibraryTooltipData)
    Dim iMargin As Integer = CInt(ScaleDpi(6))
    Dim oImage As Image = LibraryTooltipImage(oData)
    Dim oText As Size = TextRenderer.MeasureText(LibraryTooltipText(oData), SystemFonts.StatusFont)
    Dim oPicture As Size = If(oImage Is Nothing, Size.Empty, oImage.Size)
    e.ToolTipSize = New Size(Math.Max(oPicture.Width, oText.Width) + 2 * iMargin, oPicture.Height + oText.Height + 3 * iMargin)
  End Sub

  ''' <summary>
  ''' Draws the large tooltip of a library item as ShowLibraryTooltip sized it.
  ''' </summary>
  Public Sub DrawLibraryTooltip(ByVal sender As Object, ByVal e As DrawToolTipEventArgs, ByVal oData As LibraryTooltipData)
    Dim iMargin As Integer = CInt(ScaleDpi(6))
    Dim oImage As Image = LibraryTooltipImage(oData)
    Using oBrush As New SolidBrush(ToolTipDarkBack), oPen As New Pen(ToolTipDarkBorder)
      e.Graphics.FillRectangle(oBrush, e.Bounds)
      e.Graphics.DrawRectangle(oPen, New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width - 1, e.Bounds.Height - 1))
    End Using
    Dim iTop As Integer = e.Bounds.Top + iMargin
    If oImage IsNot Nothing Then
      e.Graphics.DrawImage(oImage, New Rectangle(e.Bounds.Left + iMargin, iTop, oImage.Width, oImage.Height))
      iTop += oImage.Height + iMargin
    End If
    TextRenderer.DrawText(e.Graphics, LibraryTooltipText(oData), SystemFonts.StatusFont, New Point(e.Bounds.Left + iMargin, iTop), Color.White)
  End Sub

  ''' <summary>
  ''' The palettes (one row a palette) and the id of the palette in use.
  ''' </summary>
  Public ReadOnly Property Palettes As DataSet
    Get
      Return _glb_Palettes
    End Get
  End Property

  Public ReadOnly Property CurrentPaletteId As Integer
    Get
      Return _glb_PaletteCurrentID
    End Get
  End Property

  ''' <summary>
  ''' True when two snapshots (of the composits) hold the same bytes: a change that left them as
  ''' they were keeps none for its undo.
  ''' </summary>
  Public Function SnapshotsEqual(ByVal ab1() As Byte, ByVal ab2() As Byte) As Boolean
    Return BytesEqual(ab1, ab2)
  End Function

  ''' <summary>
  ''' The picture of a file, not kept open unless bKeepOpen (an animation needs its stream);
  ''' bNormalize gives it at least 96 dpi. Nothing when the file is no picture that can be read:
  ''' with bShowError the reason is shown over the owner, else it is only logged.
  ''' </summary>
  Public Function LoadImageFile(ByVal oOwner As IWin32Window, ByVal sFile As String, ByVal bShowError As Boolean, ByVal bKeepOpen As Boolean, ByVal bNormalize As Boolean) As Image
    Dim oImage As Image = Nothing
    Try
      oImage = DpiScaler.ImageFromBytes(IO.File.ReadAllBytes(sFile), Not bKeepOpen)
    Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is NotSupportedException
      LogError(ex, "LoadImageFile", sFile, False)
      If bShowError Then ShowMessage(oOwner, ex.Message, MessageSeverity.Exclamation)
      Return Nothing
    End Try
    If oImage Is Nothing Then
      If bShowError Then ShowMessage(oOwner, sFile, MessageSeverity.Exclamation)
      Return Nothing
    End If
    If bNormalize Then DpiScaler.NormalizeResolution(oImage)
    Return oImage
  End Function

  Private Const LIBRARY_THUMB_SIZE As Integer = 256

  ''' <summary>
  ''' Gives each entry of an image library (oData, of the kind eKind) the picture that the library
  ''' list shows, thumb.jpg in the entry's folder, where the folder has neither it nor a
  ''' preview.jpg: the entry's picture made at most 256 pixels wide and high.
  ''' </summary>
  Public Sub FillImageList(ByVal oData As DataSet, ByVal eKind As [Enum])
    If oData Is Nothing OrElse oData.Tables.Count = 0 OrElse Not oData.Tables(0).Columns.Contains("id_folder_name") Then Exit Sub
    For Each oRow As DataRow In oData.Tables(0).Rows
      Dim sFolder As String = IO.Path.Combine(GetLibraryPath(eKind), CStr(oRow("id_folder_name")))
      If Not IO.Directory.Exists(sFolder) OrElse IO.File.Exists(IO.Path.Combine(sFolder, "preview.jpg")) OrElse IO.File.Exists(IO.Path.Combine(sFolder, "thumb.jpg")) Then Continue For
      Using oPicture As Image = LoadImageFromFile(oRow)
        If oPicture Is Nothing Then Continue For
        Dim snScale As Single = Math.Min(1.0F, LIBRARY_THUMB_SIZE / CSng(Math.Max(oPicture.Width, oPicture.Height)))
        Using oThumb As New Bitmap(oPicture, Math.Max(1, CInt(oPicture.Width * snScale)), Math.Max(1, CInt(oPicture.Height * snScale)))
          oThumb.Save(IO.Path.Combine(sFolder, "thumb.jpg"), Drawing.Imaging.ImageFormat.Jpeg)
        End Using
      End Using
    Next
  End Sub

  ''' <summary>
  ''' The licence's figures, one row: FreeDaysLeft, the days from today to the expiry of the
  ''' registration kept for the program (0 where none is kept or it has expired).
  ''' </summary>
  Public ReadOnly Property MyDs As DataSet
    Get
      Dim oDs As New DataSet()
      Dim oTable As DataTable = oDs.Tables.Add("License")
      oTable.Columns.Add("FreeDaysLeft", GetType(Integer))
      Dim dExpiry As Date
      Dim iDays As Integer = 0
      If m_oRegData IsNot Nothing AndAlso Date.TryParseExact(m_oRegData.ExpirationDate, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, dExpiry) Then
        iDays = Math.Max(0, CInt((dExpiry.Date - Date.Today).TotalDays))
      End If
      oTable.Rows.Add(iDays)
      Return oDs
    End Get
  End Property

#End Region

#Region "Font choices"

  ''' <summary>
  ''' The font of a choice of the font list: a choice's number is the font's ID in
  ''' glb_sdcHtmlFonts (a font menu item's Tag is 1200 and that ID). Nothing when no font has it.
  ''' </summary>
  Public Function GetChoice(ByVal eKind As Choices.ChoiceKind) As FontInfo
    If glb_sdcHtmlFonts Is Nothing Then Return Nothing
    Return glb_sdcHtmlFonts.Values.FirstOrDefault(Function(f) CInt(f.ID) = CInt(eKind))
  End Function

#End Region

End Module
