''' <summary>
''' Keeps the state of a modal dialog for inserting an image element, with fields for the chosen
''' file or library picture, border style, preview colour and video thumbnail. Callers use it
''' through IModalDialog, whose ShowDialog and Dispose here only hand off to the base class.
''' </summary>
Friend Class ImageInsertForm
    Implements IModalDialog

    Private m_tPreviewBackcolor As Color
    Private m_sInitExt As String
    Private m_oComposits As ElementRegistry
    Private m_oElm As HtmlElement
    Private m_oSrcHtmlImg As ElementContent
    Private m_oImgStyle As BorderSettings2
    Private m_sCompositGuid As String
    Private m_sFileGuid As String
    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_bLoaded As Boolean
    Private m_bTitleChanged As Boolean
    Private m_bAltChanged As Boolean
    Private m_eImageSource As ElementContent.VideoSourceKind
    Private m_sSourceFile As String
    Private m_iSelectedImageLibraryId As Integer
    Private m_sSelectedImageLibraryCat As String
    Private ttpBorders As ToolTip
    Private m_sBorderWarning As String
    Private m_bRoundnessUpdating As Boolean
    Private m_imgSource As Image
    Private m_imgVideoThumb As Image
    ''' <summary>
    ''' Declared WithEvents so its events can be bound with Handles clauses.
    ''' </summary>
    Private WithEvents m_oTmrTextUpdate As System.Windows.Forms.Timer
    Private m_bAutoSetIcon As Boolean
    Private m_sResultingImageError As String

    Public Overloads Function ShowDialog(ByVal Owner As Form) As DialogResult Implements IModalDialog.ShowDialog
        Return MyBase.ShowDialog(Owner)
    End Function

    ''' <summary>
    ''' Shadows hides the base Dispose so the interface gets a member of its own, which only calls
    ''' the base one.
    ''' </summary>
    Public Shadows Sub Dispose() Implements IModalDialog.Dispose
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Holds one video lookup result as read-only values: the site, its id, title, thumbnail and
    ''' the input URL.
    ''' </summary>
    Private Class VideoSearchResult
        Private m_sVideoId As String
        Private m_eVideoSite As VideoSite
        Private m_imgImage As Image
        Private m_sTitle As String
        Private m_sInputURL As String

        Public ReadOnly Property Site As VideoSite
        Public ReadOnly Property VideoId As String
        Public ReadOnly Property Thumbnail As Image
        Public ReadOnly Property Title As String
        Public ReadOnly Property InputUrl As String

        Public Enum VideoSite
            YouTube = 0
            Vimeo = 1
        End Enum
    End Class
End Class
