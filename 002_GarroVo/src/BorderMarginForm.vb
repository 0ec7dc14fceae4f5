Option Strict On
Option Explicit On

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Web
Imports System.Threading.Thread

''' <summary>
''' Dialog for border and margin settings with a preview. The chosen settings are read back through
''' PreviewStyle.
''' </summary>
Friend Class BorderMarginForm
    Inherits System.Windows.Forms.Form

#Region "DPI Variables"
    ''' <summary>Variable to save last DPI of screen</summary>
    Private m_snLastDpi As Single

#End Region 'DPI Variables

#Region "Monitor/tooltip variables and enums"
    '--Para control de tirar y redimensionar ventana
    Private bDrag As Boolean
    ''' <summary>
    ''' Mouse position kept while the window is being dragged.
    ''' </summary>
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
#End Region 'Monitor/tooltip variables and enums

#Region "Private Variables"
    Private m_bLoaded As Boolean
    Private m_oImgStyle As BorderSettings2

    'Tooltips
    Private ttpBorders As ToolTip

    'String to set the border warning
    Private m_sBorderWarning As String
#End Region 'Private Variables

#Region "Public Properties"
    ''' <summary>Gets the object that contains the selected style</summary>
    Public ReadOnly Property PreviewStyle() As BorderSettings2
        Get
            Return Me.m_oImgStyle
        End Get
    End Property

#End Region 'Public Properties

#Region "Event Handlers"
#Region "Resources"
    ''' <summary>
    ''' Selected shade for the preview background, chosen from the three rectangles below.
    ''' </summary>
    Private m_ePreviewPanelbackground As AppUtilities.ThemeShade

    ''' <summary>
    ''' One rectangle per shade: dark, normal and lite.
    ''' </summary>
    Private m_tRcPanelBackgroundDark As Rectangle
    Private m_tRcPanelBackgroundNorm As Rectangle
    Private m_tRcPanelBackgroundLite As Rectangle
#End Region 'Resources
#End Region 'Event Handlers

End Class
