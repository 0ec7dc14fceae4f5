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
    Private WithEvents m_oDropDownBackcolor As ColorPicker
    Private WithEvents m_oDropDownRtfBackcolor As ColorPicker
    Private WithEvents m_oDropDownRtfTextColor As ColorPicker
    Private WithEvents m_oDropDownRtfTextBackColor As ColorPicker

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
    Private m_oShownColorDropDown As ColorPicker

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
    Public Function ShowModal(ByVal Owner As Form) As DialogResult
        Return ShowDialog(Owner)
    End Function

    Public ReadOnly Property ResultContent() As ElementContent
        Get
            Return m_oResult
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String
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
        ShowImageLook()
        m_bLoaded = True
    End Sub

    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        Try
            m_oSrcHtmlImg.LinkStructure = If(Me.LinkTextField.LinkText, String.Empty).Trim
            m_oSrcHtmlImg.Title = Me.txtTitle.Text
            m_oSrcHtmlImg.CurrentModifyLink = Me.chkNewWindow.Checked
            m_oSrcHtmlImg.Embed = Me.chkEmbed.Checked
            If m_oDstImage IsNot Nothing Then m_oSrcHtmlImg.SetImageFile(m_oDstImage)
            m_oSrcHtmlImg.SetImageLook(New Size(CInt(Me.WidthInput.Value), CInt(Me.HeightInput.Value)), ReadImageStyle(), CInt(Me.RoundnessInput.Value), Me.SizeProportionalButton.Checked)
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

#Region "Size, border, margins and roundness"

    ''' <summary>Shows the image's size, border, margins and roundness (its own style, else the document's image style).</summary>
    Private Sub ShowImageLook()
        For Each eStyle As BorderSettings.BorderLineStyle In {BorderSettings.BorderLineStyle.Hidden, BorderSettings.BorderLineStyle.Solid, BorderSettings.BorderLineStyle.Dotted, BorderSettings.BorderLineStyle.Dashed}
            Me.BorderStyleCombo.Items.Add(New FontListItem(eStyle.ToString) With {.Tag = eStyle})
        Next
        Me.BorderStyleCombo.DropDownStyle = ComboBoxStyle.DropDownList
        For Each oNud As NumericUpDown In {Me.BorderSizeInput, Me.MarginTopInput, Me.MarginLeftInput, Me.MarginBottomInput, Me.MarginRightInput, Me.RoundnessInput}
            oNud.Maximum = 100
        Next
        Me.WidthInput.Maximum = 5000 : Me.HeightInput.Maximum = 5000
        Me.RoundnessTrack.Minimum = 0 : Me.RoundnessTrack.Maximum = 100
        Me.SizeProportionalButton.CheckOnClick = True
        Dim tSize As Size = m_oSrcHtmlImg.ImageSize
        m_iInitWdt = tSize.Width
        m_snProportionalChangeRatio = If(tSize.Width > 0, CSng(tSize.Height / tSize.Width), 1.0F)
        Me.WidthInput.Value = StyleEditorForm.Clamp(Me.WidthInput, tSize.Width)
        Me.HeightInput.Value = StyleEditorForm.Clamp(Me.HeightInput, tSize.Height)
        Me.SizeProportionalButton.Checked = m_oSrcHtmlImg.AspectLocked
        Dim oStyle As BorderSettings2 = m_oSrcHtmlImg.ImageStyleOf(m_oImgStyle)
        For Each oItem As FontListItem In Me.BorderStyleCombo.Items
            If CType(oItem.Tag, BorderSettings.BorderLineStyle) = oStyle.BorderStyle Then Me.BorderStyleCombo.SelectedItem = oItem
        Next
        Me.BorderColorPicker.SelectedColor = oStyle.BorderColor
        Me.BorderSizeInput.Value = StyleEditorForm.Clamp(Me.BorderSizeInput, oStyle.BorderSize)
        Me.MarginTopInput.Value = StyleEditorForm.Clamp(Me.MarginTopInput, oStyle.Margins.Top)
        Me.MarginLeftInput.Value = StyleEditorForm.Clamp(Me.MarginLeftInput, oStyle.Margins.Left)
        Me.MarginBottomInput.Value = StyleEditorForm.Clamp(Me.MarginBottomInput, oStyle.Margins.Bottom)
        Me.MarginRightInput.Value = StyleEditorForm.Clamp(Me.MarginRightInput, oStyle.Margins.Right)
        Me.MarginCheckBox.Checked = (oStyle.Margins.All >= 0)
        Me.RoundnessInput.Value = StyleEditorForm.Clamp(Me.RoundnessInput, m_oSrcHtmlImg.Roundness)
        Me.RoundnessTrack.Value = CInt(Me.RoundnessInput.Value)
    End Sub

    ''' <summary>The border and margins as the controls set them.</summary>
    Private Function ReadImageStyle() As BorderSettings2
        Dim oStyle As New BorderSettings2
        oStyle.CopyFrom(m_oImgStyle)
        Dim oItem As FontListItem = TryCast(Me.BorderStyleCombo.SelectedItem, FontListItem)
        If oItem IsNot Nothing Then oStyle.BorderStyle = CType(oItem.Tag, BorderSettings.BorderLineStyle)
        oStyle.BorderColor = Me.BorderColorPicker.SelectedColor
        oStyle.BorderSize = CInt(Me.BorderSizeInput.Value)
        oStyle.Margins = New Padding(CInt(Me.MarginLeftInput.Value), CInt(Me.MarginTopInput.Value), CInt(Me.MarginRightInput.Value), CInt(Me.MarginBottomInput.Value))
        Return oStyle
    End Function

    ''' <summary>With the size kept proportional, the width sets the height and the height the width.</summary>
    Private Sub SizeInput_ValueChanged(sender As Object, e As EventArgs) Handles WidthInput.ValueChanged, HeightInput.ValueChanged
        If Not m_bLoaded OrElse m_bSizeProportionalChanging OrElse Not Me.SizeProportionalButton.Checked OrElse m_snProportionalChangeRatio <= 0 Then Return
        m_bSizeProportionalChanging = True
        If sender Is Me.WidthInput Then
            Me.HeightInput.Value = StyleEditorForm.Clamp(Me.HeightInput, CInt(Me.WidthInput.Value * CDec(m_snProportionalChangeRatio)))
        Else
            Me.WidthInput.Value = StyleEditorForm.Clamp(Me.WidthInput, CInt(Me.HeightInput.Value / CDec(m_snProportionalChangeRatio)))
        End If
        m_bSizeProportionalChanging = False
    End Sub

    ''' <summary>The ratio kept is the one the size has when keeping it is switched on.</summary>
    Private Sub SizeProportionalButton_CheckedChanged(sender As Object, e As EventArgs) Handles SizeProportionalButton.CheckedChanged
        If Me.SizeProportionalButton.Checked AndAlso Me.WidthInput.Value > 0 Then m_snProportionalChangeRatio = CSng(Me.HeightInput.Value / Me.WidthInput.Value)
    End Sub

    ''' <summary>With one margin for all sides, the top margin sets the others.</summary>
    Private Sub MarginTopInput_ValueChanged(sender As Object, e As EventArgs) Handles MarginTopInput.ValueChanged, MarginCheckBox.CheckedChanged
        If Not m_bLoaded OrElse Not Me.MarginCheckBox.Checked Then Return
        AppUtilities.CopyValue(Me.MarginTopInput, Me.MarginLeftInput, Me.MarginBottomInput, Me.MarginRightInput)
    End Sub

    Private Sub RoundnessTrack_Scroll(sender As Object, e As EventArgs) Handles RoundnessTrack.Scroll
        If m_bRoundnessUpdating Then Return
        m_bRoundnessUpdating = True
        Me.RoundnessInput.Value = StyleEditorForm.Clamp(Me.RoundnessInput, Me.RoundnessTrack.Value)
        m_bRoundnessUpdating = False
    End Sub

    Private Sub RoundnessInput_ValueChanged(sender As Object, e As EventArgs) Handles RoundnessInput.ValueChanged
        If m_bRoundnessUpdating OrElse Not m_bLoaded Then Return
        m_bRoundnessUpdating = True
        Me.RoundnessTrack.Value = Math.Max(Me.RoundnessTrack.Minimum, Math.Min(Me.RoundnessTrack.Maximum, CInt(Me.RoundnessInput.Value)))
        m_bRoundnessUpdating = False
    End Sub

    ''' <summary>
    ''' Another picture for the image, from a file or the library (the image source dialog), cut to
    ''' a part when the user asks for the crop; it takes the picture's size and is written on OK.
    ''' </summary>
    Private Sub ImageLibraryButton_Click(sender As Object, e As EventArgs) Handles ImageLibraryButton.Click
        Dim bCrop As Boolean
        Dim oPicker As StockImagePickerForm = AppUtilities.ShowImageSourceDialog(Me, True, bCrop)
        If oPicker.DialogResult <> DialogResult.OK Then Return
        Dim eSource As ElementContent.SourceKind = oPicker.CurrentImageSource
        Dim sPath As String = If(eSource = ElementContent.SourceKind.File, oPicker.SearchFileName, String.Empty)
        Dim oImage As Image = If(eSource = ElementContent.SourceKind.File, AppUtilities.LoadImageFile(Me, sPath, True, False, True), AppUtilities.LoadLibraryImage(oPicker.LibraryId))
        If oImage Is Nothing Then Return
        If bCrop Then
            Dim bCropped As Boolean
            Using oCrop As frmImageCrop = AppUtilities.ShowCropDialog(Me, eSource, sPath, oPicker.LibraryId, New Rectangle(Point.Empty, oImage.Size), ElementContent.CropMode.Crop, bCropped)
                If oCrop IsNot Nothing AndAlso bCropped Then oImage = DpiScaler.CopyImage(oCrop.Canvas.Image)
            End Using
        End If
        m_oDstImage = oImage
        m_oSrcHtmlImg.SourceType = eSource
        m_oSrcHtmlImg.SourceLibraryId = If(eSource = ElementContent.SourceKind.File, 0, oPicker.LibraryId)
        Me.DestPictureBox.Image = oImage
        Me.lblSourcePath.Text = sPath
        m_snProportionalChangeRatio = CSng(oImage.Height / Math.Max(1, oImage.Width))
        m_bSizeProportionalChanging = True
        Me.WidthInput.Value = StyleEditorForm.Clamp(Me.WidthInput, oImage.Width)
        Me.HeightInput.Value = StyleEditorForm.Clamp(Me.HeightInput, oImage.Height)
        m_bSizeProportionalChanging = False
    End Sub

#End Region

End Class

''' <summary>The image's size, border, margins and roundness, as the image dialog (frmImages) edits them.</summary>
Partial Friend Class ElementContent

    ''' <summary>Saves oPicture as a new PNG in the document's image folder, which the image then shows (its src).</summary>
    Friend Sub SetImageFile(ByVal oPicture As Image)
        Dim sFolder As String = If(String.IsNullOrEmpty(m_sImagePath), IO.Path.GetTempPath, m_sImagePath)
        IO.Directory.CreateDirectory(sFolder)
        Dim sFile As String = IO.Path.Combine(sFolder, System.Guid.NewGuid.ToString("N") & ".png")
        oPicture.Save(sFile, System.Drawing.Imaging.ImageFormat.Png)
        m_sImgFile = sFile
        _HasChanged = True
        If m_oImage IsNot Nothing Then m_oImage.SetAttribute("src", New Uri(sFile).AbsoluteUri)
    End Sub

    ''' <summary>The image's width and height as the page gives them.</summary>
    Friend ReadOnly Property ImageSize As Size
        Get
            Return m_tSize
        End Get
    End Property

    ''' <summary>The rounding of the image's corners, in per cent (its border-radius).</summary>
    Friend ReadOnly Property Roundness As Integer
        Get
            If m_oImage Is Nothing Then Return m_iRoundness
            Return CInt(Val(NewsletterEditor.CssValue(If(m_oImage.Style, String.Empty), "border-radius")))
        End Get
    End Property

    ''' <summary>The image's border and margins from its CSS; an image without either takes a copy of oDefault.</summary>
    Friend Function ImageStyleOf(ByVal oDefault As BorderSettings2) As BorderSettings2
        Dim oStyle As New BorderSettings2
        oStyle.CopyFrom(If(_Style, oDefault))
        Dim sCss As String = If(m_oImage Is Nothing, String.Empty, If(m_oImage.Style, String.Empty))
        If NewsletterEditor.CssValue(sCss, "border") <> String.Empty OrElse NewsletterEditor.CssValue(sCss, "padding") <> String.Empty Then oStyle.ImageStyle = sCss
        Return oStyle
    End Function

    ''' <summary>Writes the size, border, margins, roundness and the aspect lock into the image on the page, which Html then gives back.</summary>
    Friend Sub SetImageLook(ByVal tSize As Size, ByVal oStyle As BorderSettings2, ByVal iRoundness As Integer, ByVal bAspectLocked As Boolean)
        m_tSize = tSize
        _Style = oStyle
        m_iRoundness = iRoundness
        m_bAspectLocked = bAspectLocked
        _HasChanged = True
        If m_oImage Is Nothing Then Return
        m_oImage.SetAttribute("width", CStr(tSize.Width))
        m_oImage.SetAttribute("height", CStr(tSize.Height))
        m_oImage.Style = ReplaceCss(If(m_oImage.Style, String.Empty), {"border", "padding", "border-radius", "background-color"}, oStyle.ImageText & If(iRoundness > 0, "border-radius:" & CStr(iRoundness) & "%;", String.Empty))
    End Sub

End Class
