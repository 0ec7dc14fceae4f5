Option Strict On
Option Explicit On

Imports Rectangle = System.Drawing.Rectangle

''' <summary>
''' Dialog for editing a hyperlink of several kinds on text, an image or a button.
''' </summary>
Friend Class LinkEditorForm
    Inherits System.Windows.Forms.Form
#Region "DPI Variables"
    ''' <summary>Variable to save last DPI of screen</summary>
    Private m_snLastDpi As Single

#End Region 'DPI Variables

#Region "Monitor/tooltip variables and enums"
    '--Para control de tirar y redimensionar ventana
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    Private m_bLoaded As Boolean

#End Region 'Monitor/tooltip variables and enums

#Region "Private Variables"
    Private m_eLinkType As LinkContentType
    Private m_sText As String
    Private m_sLink As String
    Private m_sTitle As String
    Private m_sId As String
    Private m_bTargetBlank As Boolean
#End Region 'Private Variables

#Region "Row heights"
    Private m_iRowSingleHgt As Integer
    Private m_iRowDoubleHgt As Integer
#End Region 'Row heights

#Region "Private variables"
    ''' <summary>
    ''' One remembered entry per group of link kinds, kept apart so that input for one kind is held
    ''' separately from another.
    ''' </summary>
    Private m_sLastEnteredUrl As String
    Private m_sLastEnteredMail As String
    Private m_sLastEnteredPhone As String
    Private m_sLastEnteredSkype As String
    Private m_sLastEnteredWhatsapp As String
    Private m_sLastEnteredOther As String

    ''' <summary>Variable para guardar el ancho del texto de los protocolos 'iProtocoWidth%'</summary>
    Private m_iProtocoWidth As Integer

    ''' <summary>Timer used to activate locks on Skype Or Whatsapp action change</summary>
    Private WithEvents m_tmrTextChange As Timer

    ''' <summary>
    ''' None is zero, so an unset LinkKind value is None.
    ''' </summary>
    Private Enum LinkKind
        [None] = 0
        Http = 1
        Https = 2
        Email = 3
        Phone = 4
        Sms = 5
        Skype = 6
        Whatsapp = 7
        ViewOnCloud = 8
        Other = 9
    End Enum

    Friend Enum LinkContentType
        Text = 0
        Image = 1
        Button = 2
    End Enum

    ''' <summary>
    ''' Auto-property; it reads LinkKind.None until something assigns it.
    ''' </summary>
    Private Property SelectedLinkKind As LinkKind

#End Region 'Private variables


#Region "Public Properties"
    ''' <summary>Gets the object that contains the link values</summary>
    Public ReadOnly Property Data() As LinkData
        Get
            ' Builds a new LinkData on every read from the current text boxes, so it reflects
            ' edits up to that moment. The new-window flag comes from m_bTargetBlank, not directly
            ' from chkNewWindow.
            Return New LinkData(Me.txtText.Text, Me.LinkBox.Text, Me.txtTitle.Text, Me.txtMsgSubject.Text, Me.txtMsgBody.Text, Me.m_bTargetBlank)
        End Get
    End Property
#End Region 'Public Properties

End Class
