Imports MsPlugin
Imports MsPlugin.clsMsPlugin
Imports Newtonsoft.Json
Imports HtmlAgilityPack
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography

Partial Friend Class TemplateSelectionForm
    Inherits Form

    ''' <summary>
    ''' None is zero, so Result reports None until a choice is stored in m_eResult.
    ''' </summary>
    Public Enum TemplateChoice As Integer
        None = 0
        Blank = 1
        [Default] = 2
        Plugin = 3
        Template = 4
    End Enum

    ''' <summary>
    ''' Thumbs is zero, so m_eViewMode holds Thumbs until it is assigned.
    ''' </summary>
    Private Enum ViewMode As Integer
        Thumbs = 0
        Preview = 1
    End Enum

    Public ReadOnly Property Result As TemplateChoice
        Get
            Return m_eResult
        End Get
    End Property

    Public ReadOnly Property PluginSelection As IMelroliaExportPlugin.MelroliaPluginEnum
        Get
            Return m_ePluginSelection
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing until m_sGuid is assigned.
    ''' </summary>
    Public ReadOnly Property Guid As String
        Get
            Return m_sGuid
        End Get
    End Property

#Region " DATA-SERVICE LEVEL "


    ''' <summary>
    ''' Passing IntPtr.Zero unlocks, and only one window can be locked at a time, so every lock
    ''' needs a matching unlock.
    ''' </summary>
    Private Declare Function LockWindowUpdate Lib "user32.dll" (p0 As IntPtr) As Integer

    Private m_snLastDpi As Single

    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    Private m_oExportHost As IMelroliaExportPluginHost

    Private m_oHtml As NewsletterEditor

    Private m_bBackgroundWorkerStillRunning As Boolean

    Private m_eRegState As AppUtilities.MelroliaRegistrationStateEnum

    Private m_bShown As Boolean
    Private m_bGeometricsSet As Boolean

    Private m_bClosing As Boolean


    Private m_eResult As TemplateChoice
    Private m_ePluginSelection As IMelroliaExportPlugin.MelroliaPluginEnum

    Private m_sGuid As String

    Private Const COLNUM As Integer = 4

    Private Const FADEOUTSTART As Single = 0.7

    Private WithEvents m_tmrPaint As Timer

    Private m_imgThumbsBmp As Bitmap
    Private m_oSelCol As Color

    Private m_eViewMode As ViewMode

    Private m_iPreviewScrollValue As Integer

    Private m_imgPreview As Image   'The image npw in viz with the large preview
    Private m_colPreviewBackcolor As Color
    Private m_bLargePreviewIsNew As Boolean
    Private m_eLargePreviewVersion As AppUtilities.MelroliaRegistrationStateEnum

    Private m_sPreviewGuid As String

    Private m_tSzLargeIcons As Size
    Private m_imgLargeLeftOn As Bitmap
    Private m_imgLargeRightOn As Bitmap
    Private m_imgLargeSelectOn As Bitmap
    Private m_imgLargeCloseOn As Bitmap
    Private m_imgLargeLeftOff As Bitmap
    Private m_imgLargeRightOff As Bitmap
    Private m_imgLargeSelectOff As Bitmap
    Private m_imgLargeCloseOff As Bitmap

    Private m_dctIcons As Dictionary(Of String, Bitmap)

    Private m_tPtLastPos As Point

    Private m_oPreviewBmp As Bitmap
    Private m_oLargeIconNew As Bitmap
    Private m_oLargeIconPro As Bitmap

    ''' <summary>
    ''' One notch of a standard mouse wheel; wheel deltas come in multiples of this, so 240 is two
    ''' notches.
    ''' </summary>
    Private Const WHEEL_DELTA As Integer = 120

    Private m_bIsSyncyng As Boolean
    Private m_iTotProgress As Integer
    Private m_iCurrentProgress As Integer

    Private m_dExpirationDate As DateTime
    Private m_eSubscriptionState As AppUtilities.CodeStatus
    Private m_bSubscriptionCheckOk As Boolean

    Private m_iClientWidth As Integer

    ''' <summary>
    ''' A value type, so an element read out of a list or array is a copy, and changes must be
    ''' written back to the stored element.
    ''' </summary>
    Private Structure FileHash
        Public FileName As String
        Public Hash As String
    End Structure

#End Region

End Class
