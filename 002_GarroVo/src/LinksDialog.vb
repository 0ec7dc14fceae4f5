Option Explicit On
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Drawing.Imaging

Partial Class LinksDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set while the borderless form is being dragged with the mouse; it pairs with the click
    ''' position stored below.
    ''' </summary>
    Private bDrag As Boolean
    ' Defines the X and Y when the mouse was clicked
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    ' End of variables for moving window around

    Private WithEvents m_oHtml As NewsletterEditor
    Private m_oExportHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Private m_snLastDpi As Single
    Private m_lstLinks As List(Of BrowserBlock)
    Private m_iTotProgress As Integer
    Private m_iCurrentProgress As Integer
    Private m_imgIconLinkImage As Image
    Private m_imgIconLinkButton As Image
    Private m_imgIconLinkSocial As Image
    Private m_imgIconLinkText As Image
    Private m_imgIconDeleteNormal As Image
    Private m_imgIconOpenNormal As Image
    Private m_imgIconDeleteHot As Image
    Private m_imgIconOpenHot As Image
    Private m_imgIconWarning As Image
    Private m_imgIconOk As Image
    Private m_iNewRow As Integer
    Private m_iRowHgtCtl As Integer
    Private m_iRow1Hgt As Integer
    Private m_iRow2Hgt As Integer
    Private m_oMrgThumb As Padding
    Private m_oMrgIcon As Padding
    Private m_oMrgDelete As Padding
    Private m_tColorWarning As Color
    Private m_tColorValid As Color
    Private m_sResumeNumber As String
    Private m_sResumeTitle As String
    Private m_sResumeSubtitle As String
    Private m_tResumeColor As Color
    Private m_bLinksModified As Boolean

    ''' <summary>
    ''' InitializeComponent must run first, because the designer-declared controls stay Nothing
    ''' until it creates them.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
    End Sub

End Class
