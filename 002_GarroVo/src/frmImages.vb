Partial Class frmImages
    Implements IModalDialog

#Region "Declarations"

    Private m_bEscWasPressed As Boolean

#End Region

#Region "mouse management vars"

    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    Private m_iInitWdt As Integer
    Private m_snInitPercWdt As Single

#End Region

#Region "Composit related"

    Private m_bViewComposit As Boolean
    Private m_sCompositGuid As String
    Private m_abInitComposit() As Byte
    Private m_tRcSelecitonBeforeComposit As Rectangle
    Private m_snLastDpi As Single
    ''' <summary>
    ''' Declared WithEvents, so Handles clauses follow the field. Assigning a new Timer moves the
    ''' handlers to it, and assigning Nothing unhooks them.
    ''' </summary>
    Private WithEvents m_oTmrDestResize As Timer

#End Region

#Region "Declarations"

    Private m_bLoaded As Boolean


    Private m_tPreviewBackcolor As Color
    Private m_oComposits As ElementRegistry
    Private m_oElm As HtmlElement
    Private m_bEditAsComposit As Boolean
    Private m_sFileGuid As String

    #Region "Properties to update template"

        Private m_imgSimpleEditSourceImage As Image
        Private m_imgSimpleEditSourceImagePreview As Image
        Private m_oImgStyle As BorderSettings2
        Private m_oSrcHtmlImg As ElementContent
        Private m_oDstImage As Image

        ''' <summary>
        ''' Gets or sets file name in which image is saved
        ''' </summary>
        Private m_sBlockSourceImage As String
        Private m_sInitExt As String


        Private m_iSimpleEditZoom As Integer

        Private m_bRoundnessUpdating As Boolean

    #End Region

    ''' <summary>
    ''' Declared WithEvents like m_oTmrDestResize: replacing or clearing the field changes which
    ''' Timer the handlers listen to.
    ''' </summary>
    Private WithEvents m_oTmrSizeChange As Timer
    Private m_bSizeProportionalChanging As Boolean
    Private m_snProportionalChangeRatio As Single

#End Region

    Private m_iSelectedImageLibraryId As Integer
    Private m_sSelectedImageLibraryCat As String

#Region "Crop / resize"
    Private m_tSelRect As Rectangle
    Private m_tCroppedSel As Rectangle
    Private m_tPtSelMoveInit As Point
    Private m_bIsMoving As Boolean
    Private m_eSizing As SelectionAnchor
    Private m_tAnhorSize As Size
    Private m_atAnchors() As Rectangle
    Private m_bIsDrawing As Boolean
    Private m_tRcSelRectInit As Rectangle
    Private m_bImageLoaded As Boolean
    Private m_bImageWasConverted As Boolean
    Private m_tPtSourceOffset As Point
    Private m_sResultingImageError As String
#End Region

    ''' <summary>
    ''' Dim at class level makes these fields Private, the same as the fields declared with Private.
    ''' </summary>
    Dim m_bGripDrag As Boolean
    Dim m_tInitGripPoint As Point
    Dim m_iSizeGrip As Integer

    ''' <summary>
    ''' Tooltip for borders warning
    ''' </summary>
    Private ttpBorders As ToolTip

    Private m_sBorderWarning As String

#Region "Tools management"

    Private Enum PromptAnswer
        Yes
        No
        Abort
    End Enum

    ''' <summary>
    ''' BackgroundOptionImage is 0, so an unset ToolbarCommand reads as BackgroundOptionImage rather
    ''' than as "no command".
    ''' </summary>
    Private Enum ToolbarCommand
        BackgroundOptionImage
        BackgroundOptionColor
        BackgroundColor
        ''' <summary>
        ''' Members after this one count up from 300 (PictureCrop is 301, and so on), while the
        ''' background commands stay at 0 to 2. Adding a member in the middle renumbers every member
        ''' after it, so any value kept as a number would change meaning.
        ''' </summary>
        PictureZoom = 300
        PictureCrop
        PictureEdit
        PictureBringToTop
        PictureSendToBack
        PictureReset
        PictureDelete
        PictureTransparency
        PictureCopy
        PicturePaste
        TextBold
        TextItalic
        TextUnderline
        TextStrikethrough
        TextBackcolor
        TextFontBackCol
        TextFontTextCol
        TextAlignLeft
        TextAlignCenter
        TextAlignRight
        TextBullets
        TextNumbers
        TextBringToTop
        TextSendToBack
        TextCopy
        TextPaste
        TextDelete
        TextShadow
        TextOutline
        Border
        LockMove
    End Enum

    ''' <summary>
    ''' Gets the dropdown backcolor
    ''' </summary>
    Private WithEvents m_oDropDownBackcolor As BrowserEvents
    Private WithEvents m_oDropDownRtfBackcolor As BrowserEvents
    Private WithEvents m_oDropDownRtfTextColor As BrowserEvents
    Private WithEvents m_oDropDownRtfTextBackColor As BrowserEvents

    ''' <summary>
    ''' Enumerates toolbar view mode
    ''' </summary>
    Private m_eToolbarViewMode As ToolbarViewMode
    ''' <summary>
    ''' Enumerates toolbar views
    ''' </summary>
    Private Enum ToolbarViewMode
        ''' <summary>
        ''' None is 0, so m_eToolbarViewMode reads as None until it is first assigned.
        ''' </summary>
        None
        Background
        Image
        Text
    End Enum

    Private m_bControlSyncing As Boolean

    ''' <summary>
    ''' Posponed font size updating necessary for UI awareness on changed font size
    ''' </summary>
    Private m_bFontSizeUpdating As Boolean

    ''' <summary>
    ''' Last showing color picket
    ''' </summary>
    Private m_oShownColorDropDown As BrowserEvents

    Private m_bToolbarColorDropppingDown As Boolean

    Private m_bToolbarDropDownHasValues As Boolean

    Private m_iToolbarOpacity As Integer
    Private m_eToolbarBorderStyle As BorderSettings.BorderLineStyle
    Private m_iToolbarBorderColor As Integer
    Private m_snToolbarBorderSize As Single
    Private m_iToolbarOutlineColor As Integer
    Private m_snToolbarOutlineSize As Single

    Private m_iToolbarTextShadowColor As Integer
    Private m_snToolbarTextShadowDistance As Single
    Private m_snToolbarTextShadowSize As Single
    Private m_snToolbarTextShadowAngle As Single
    ''' <summary>
    ''' Stored as a Byte, so it only holds 0 to 255. Converting a negative or larger value into it
    ''' throws OverflowException.
    ''' </summary>
    Private m_btToolbarTextShadowOpacity As Byte
    Private m_snToolbarTextShadowBlur As Single

    Private m_bToolbarColorSelected As Boolean

#End Region

#Region "Composit management"

    Dim m_eMouseOperation As DragTarget

    Private m_tMouseDown As Point
    Private m_tRcCompositBackMove As Rectangle

    ''' <summary>
    ''' Contains collection of zoom cursor in Ctrl+Plus mode
    ''' </summary>
    Dim m_oCollCursors As Collection

    ''' <summary>
    ''' True if dblClick is happening (true after first click and resets on second)
    ''' </summary>
    Dim m_bDblClick As Boolean


    ''' <summary>
    ''' True if mouse down event must be delayed render
    ''' </summary>
    Private m_bMouseDownDelayedRender As Boolean

    Private m_oImgColorPicker As Image

    ''' <summary>
    ''' Holds a copy of the last copied element
    ''' </summary>
    ''' <remarks>Only one kind of element (text/image) can be contained at a time</remarks>
    Dim m_oCopiedElement As CanvasItem

    Dim m_bCompositIsDirty As Boolean


#Region "Text composit management helpers"

    Const COMPOSIT_TEXT_BORDER As Integer = 16

#End Region

#End Region

#Region "Composit text edit"

    ''' <summary>
    ''' Enter in text edit
    ''' </summary>
    Private m_sRtfTextBeforeEdit As String
    Private m_snToolbarTextSize As Single

#End Region

    Private WithEvents m_oComposit As ElementCollection

#Region "Zoom management"
    ''' <summary>
    ''' Toolbar styling for reset composit objects zoom
    ''' </summary>
    Dim m_oLastStylePanel As TableLayoutPanel

    ''' <summary>
    ''' Composit zoom perc
    ''' </summary>
    Private m_iZoomComposit As Integer

#End Region

    ''' <summary>
    ''' Quantizes dialer angle
    ''' </summary>
    Const QUANTIZE_ANGLE As Single = 6

    ''' <summary>
    ''' True if current operation is image resize only
    ''' </summary>
    Private m_bCompositResizeOnly As Boolean

    ''' <summary>
    ''' Picturebox with border hover effect
    ''' </summary>
    Private m_oCompositTextStyelMouseOverPictureBox As PictureBox

    Private WithEvents m_oTtpCompositStyleText As ToolTip
    Private WithEvents m_oTmrKmeans As Timer

    Public Overloads Function ShowDialog(ByVal Owner As Form) As DialogResult Implements IModalDialog.ShowDialog
        Return MyBase.ShowDialog(Owner)
    End Function

    Public Shadows Sub Dispose() Implements IModalDialog.Dispose
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' LockWindowUpdate is the Win32 call that stops one window from repainting until it is called
    ''' again with IntPtr.Zero. Only one window in the system can be locked at a time, so every lock
    ''' must be released, or that window stays frozen.
    ''' </summary>
    Private Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hWndLock As IntPtr) As Integer

#Region "Opening and result"

    ''' <summary>The image as OK left it; Nothing after Cancel.</summary>
    Private m_oResult As ElementContent
    ''' <summary>What went wrong while the image was written back; empty when nothing did.</summary>
    Private m_sError As String = String.Empty

    ''' <summary>
    ''' Edits the image oImage of the page element oElm: its link, title and new-window flag, with the
    ''' image style oImgStyle; tPreviewBackcolor is the colour behind it, oComposits the document's
    ''' composits and sFileGuid the document's guid (the folder of its images).
    ''' </summary>
    Public Sub New(ByVal oElm As HtmlElement, ByVal oImage As ElementContent, ByVal oImgStyle As BorderSettings2, ByVal tPreviewBackcolor As Color, ByVal oComposits As ElementRegistry, ByVal sFileGuid As String)
        Me.New(oElm, oImage, oImgStyle, tPreviewBackcolor, oComposits, False, sFileGuid)
    End Sub

    ''' <summary>As above; bEditAsComposit opens the image as a composit (image with layers).</summary>
    Public Sub New(ByVal oElm As HtmlElement, ByVal oImage As ElementContent, ByVal oImgStyle As BorderSettings2, ByVal tPreviewBackcolor As Color, ByVal oComposits As ElementRegistry, ByVal bEditAsComposit As Boolean, ByVal sFileGuid As String)
        InitializeComponent()
        m_oElm = oElm
        m_oSrcHtmlImg = oImage
        m_oImgStyle = oImgStyle
        m_tPreviewBackcolor = tPreviewBackcolor
        m_oComposits = oComposits
        m_bEditAsComposit = bEditAsComposit
        m_sFileGuid = sFileGuid
    End Sub

    ''' <summary>Shows the dialog over Owner (the editor's name for ShowDialog).</summary>
    Public Function __nda994ae702706699db344975(ByVal Owner As Form) As DialogResult
        Return ShowDialog(Owner)
    End Function

    Public ReadOnly Property iuh() As ElementContent
        Get
            Return m_oResult
        End Get
    End Property

    Public ReadOnly Property iui() As String
        Get
            Return m_sError
        End Get
    End Property

    Private Sub frmImages_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        Dim oLink As LinkData = m_oSrcHtmlImg.GetLink()
        Me.LinkTextField.LinkText = oLink.Url
        Me.txtTitle.Text = If(oLink.Title, String.Empty)
        Me.txtAlt.Text = oLink.Text
        Me.chkNewWindow.Checked = oLink.TargetBlank
        Me.chkEmbed.Checked = m_oSrcHtmlImg.Embed
        Me.DestPanel.BackColor = m_tPreviewBackcolor
        m_bLoaded = True
    End Sub

    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        Try
            m_oSrcHtmlImg.LinkStructure = If(Me.LinkTextField.LinkText, String.Empty).Trim
            m_oSrcHtmlImg.Title = Me.txtTitle.Text
            m_oSrcHtmlImg.CurrentModifyLink = Me.chkNewWindow.Checked
            m_oSrcHtmlImg.Embed = Me.chkEmbed.Checked
            m_oResult = m_oSrcHtmlImg
        Catch ex As Exception
            m_sError = ex.Message
        End Try
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        m_bEscWasPressed = True
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

End Class
