' Sets up the export dialog at startup, restores saved options, and handles choosing a
' destination. The constructor only stores the document's HTML, text, subject, preheader,
' direction, width and host. Frm_Load themes and localizes the controls, reads options back from
' the registry, and ends by calling UpdateStage, which shows the panel for _currentStage and sets
' the Next button. Each of the four destination panels uses its Tag as a selected flag:
' DestinationSelectionChange clears all four, and each click or menu handler then flags one panel
' and enables NextLabel. SaveSettings writes those flags and the image options back under the same
' keys Frm_Load reads, then closes the form. The button layout panel and info label drag the form
' through three mouse handlers that share the grab offset fields.
Imports System.Text
Imports System.Web
Imports msplugin
Imports Svg
Imports nQuant
Imports System.Drawing.Imaging

Imports Newtonsoft.Json.Linq
Imports System.Web.Script.Serialization

Partial Public Class frmExportQuameRia
    Inherits Form

    ''' <summary>
    ''' Set by HeaderMouseDown and cleared by HeaderMouseUp; HeaderMouseMove moves the form only
    ''' while this is True.
    ''' </summary>
    Private _isDraggingHeader As Boolean = False
    ''' <summary>
    ''' Taken once at mouse-down and reused on every move, so the point that was grabbed stays under
    ''' the cursor for the whole drag.
    ''' </summary>
    Private _grabOffsetX As Integer = 0
    Private _grabOffsetY As Integer = 0
    ''' <summary>
    ''' These four fields hold constructor arguments; they are stored here and read nowhere else in
    ''' this file.
    ''' </summary>
    Private SourceDocument As String = String.Empty
    Private PlainTextBody As String = String.Empty
    Private CampaignSubject As String = String.Empty
    Private PreHeaderText As String = String.Empty
    ''' <summary>
    ''' When True, Frm_Load shows the responder caption and background and skips saved credentials,
    ''' and UpdateStage gives the Login stage an always-enabled Next button.
    ''' </summary>
    Private _isAutoResponderExport As Boolean = False
    Private PhysicalBodyWidth As Integer = 0
    ''' <summary>
    ''' Highlight for a selected or hovered destination panel; DestinationMouseLeave keeps it only
    ''' on a panel whose Tag is non-zero.
    ''' </summary>
    Private _accentColor As Color = Color.FromArgb(178, 178, 178)
    ''' <summary>
    ''' Starts at Login. Frm_Load moves it to Account when both the saved user name and password are
    ''' non-empty, and UpdateStage switches on it.
    ''' </summary>
    Private _currentStage As ExportStage = ExportStage.Login
    ''' <summary>
    ''' JPEG quality. Frm_Load copies in the restored trackbar value (1 to 100), and
    ''' SetQualityForTarget overwrites it with 25, 50 or 75.
    ''' </summary>
    Private _qualityValue As Long = 75
    ''' <summary>
    ''' Name of the chosen destination. SaveSettings stores it under the selected-campaign or
    ''' selected-responder key, and DestinationSelectionChange clears it.
    ''' </summary>
    Private _campaignName As String = String.Empty
    Private CredentialsValidated As Boolean = False
    ''' <summary>
    ''' Filled by LoadSavedCredentials; both values must be non-empty for Frm_Load to start at the
    ''' Account stage.
    ''' </summary>
    Private SavedUserName As String = String.Empty
    Private SavedPassword As String = String.Empty
    Private _totalProgressSteps As Integer = 0
    Private _completedProgressSteps As Integer = 0
    Private _exportSucceeded As Boolean = False
    Private _clipboardText As String = String.Empty
    Private ProgressMaximum As Integer = 0
    Private ProgressValue As Integer = 0
    Private _cancelRequested As Boolean = False
    Private _isCompressed As Boolean = False
    ''' <summary>
    ''' Image save mode restored from the registry; Frm_Load forces it into the Standard to
    ''' Optimized range before storing it here.
    ''' </summary>
    Private _exportOptions As ExportHelpers.ImageSaveMode = ExportHelpers.ImageSaveMode.Standard
    Private _dataLoaded As Boolean = False
    Private _progressValue As Integer = 0
    Private ProcessingStep As Integer = 1
    Private _campaignItems As New List(Of CampaignEntry)
    Private _isClosing As Boolean = False
    Private _isInitialized As Boolean = False

    ''' <summary>
    ''' Persists the destination choice and the export options, then closes the form. The registry
    ''' keys it writes are the ones Frm_Load reads on the next start.
    ''' </summary>
    Private Sub SaveSettings()

        ' Resets all four destination keys first (two names to empty, two flags to False), so a
        ' choice saved earlier can't survive beside the new one.
        ExportHelpers.WriteRegistryValue(StringTable.GetString(13218), String.Empty)
        ExportHelpers.WriteRegistryValue(StringTable.GetString(13237), String.Empty)
        ExportHelpers.WriteRegistryValue(StringTable.GetString(13121), False)
        ExportHelpers.WriteRegistryValue(StringTable.GetString(13151), False)

        ' Select Case True runs only the first branch whose panel Tag is non-zero, in the order
        ' new campaign, new responder, selected campaign, selected responder. At most one
        ' destination key is therefore set.
        Select Case True
            Case Val(CampaignNewPanel.Tag) <> 0
                ExportHelpers.WriteRegistryValue(StringTable.GetString(13121), True)
            Case Val(ResponderNewPanel.Tag) <> 0
                ExportHelpers.WriteRegistryValue(StringTable.GetString(13151), True)
            Case Val(CampaignSelectPanel.Tag) <> 0
                ExportHelpers.WriteRegistryValue(StringTable.GetString(13218), _campaignName)
            Case Val(ResponderSelectPanel.Tag) <> 0
                ExportHelpers.WriteRegistryValue(StringTable.GetString(13237), _campaignName)
        End Select

        ' Saves the trackbar value, combo index and both checkbox states. A combo index of -1,
        ' saved while nothing was selected, is turned back into Standard by the range check in
        ' Frm_Load.
        ExportHelpers.WriteRegistryValue(StringTable.GetString(13174), JpegCompressionTrackbar.Value)
        ExportHelpers.WriteRegistryValue(StringTable.GetString(13059), PngOptimizationCombo.SelectedIndex)
        ExportHelpers.WriteRegistryValue(StringTable.GetString(13072), CopyToClipboardCheck.Checked)
        ExportHelpers.WriteRegistryValue(StringTable.GetString(13098), ShellTemplateCheck.Checked)

        ' Close comes after every write, so all settings are stored by the time the form goes
        ' away.
        Me.Close()

    End Sub

#Region "Form Dragging"

    ''' <summary>
    ''' Stores the cursor's offset from the form's top-left corner. Cursor X 500 with Left 420 gives
    ''' an offset of 80, so moving the cursor to 600 puts Left at 520. _isDraggingHeader marks that the header
    ''' is being held.
    ''' </summary>
    Private Sub HeaderMouseDown(e As Object, oMouse As MouseEventArgs)

        Me._isDraggingHeader = True

        _grabOffsetX = System.Windows.Forms.Cursor.Position.X - Me.Left
        _grabOffsetY = System.Windows.Forms.Cursor.Position.Y - Me.Top

    End Sub

    ''' <summary>
    ''' Location is recomputed from the absolute cursor position minus the stored offsets, not from
    ''' per-event deltas. Missed or merged move events therefore don't make the form drift away from
    ''' the cursor.
    ''' </summary>
    Private Sub HeaderMouseMove(e As Object, oMouse As MouseEventArgs)

        If (_isDraggingHeader) Then
            Me.Location = New Point(System.Windows.Forms.Cursor.Position.X - _grabOffsetX, System.Windows.Forms.Cursor.Position.Y - _grabOffsetY)
        End If

    End Sub

    ''' <summary>
    ''' Ends the drag, so later mouse movement over the header no longer moves the form.
    ''' </summary>
    Private Sub HeaderMouseUp(e As Object, oMouse As MouseEventArgs)

        _isDraggingHeader = False

    End Sub

#End Region


    ''' <summary>
    ''' Only stores its arguments; theming, layout and restored settings wait for Frm_Load. The
    ''' RightToLeft parameter hides the form's property of the same name inside this method.
    ''' </summary>
    Public Sub New(ByVal sHtml As String, ByVal sText As String, ByVal sTitle As String, ByVal sPreheader As String, ByVal oHost As clsMsPlugin.IMelroliaExportPluginHost, ByVal RightToLeft As Boolean, ByVal PhysicalBodyWidth As Integer, ByVal eHttpProtocol As clsMsPlugin.IMelroliaExportPlugin.MelroliaExportProtocol)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.SourceDocument = sHtml
        Me.PlainTextBody = sText

        Me.CampaignSubject = sTitle
        Me.PreHeaderText = sPreheader

        Me.IsRightToLeftDocument = RightToLeft
        ' Me. is required because the parameter has the same name as the field; without it the
        ' parameter would be assigned to itself and the field would stay 0.
        Me.PhysicalBodyWidth = PhysicalBodyWidth

        ' _pluginHost is read later by frmExportQuameRia_Shown to tell the host the form is
        ' visible.
        Me._pluginHost = oHost
        Me.ExportProtocol = eHttpProtocol

    End Sub

    ''' <summary>
    ''' Maps an ExportTarget to its localized label. Any value other than Small or Medium, including
    ''' values outside the enum, gets the third text, matching the 75 fallback in
    ''' SetQualityForTarget.
    ''' </summary>
    Private Function GetQualityText(eTarget As ExportTarget) As String

        Select Case eTarget

            Case ExportTarget.Small
                Return ExportHelpers.GetLocalizedString(StringTable.GetString(13112))
            Case ExportTarget.Medium
                Return ExportHelpers.GetLocalizedString(StringTable.GetString(12996))
            Case Else
                Return ExportHelpers.GetLocalizedString(StringTable.GetString(13007))
        End Select

    End Function


#Region "Form Start-Up"

    ''' <summary>
    ''' Prepares the form before it first appears: colours and texts, restored options, the restored
    ''' destination, sizing, and finally UpdateStage. UpdateStage must come last because it reads
    ''' the panel Tags and SavedUserName that the earlier steps set.
    ''' </summary>
    Private Sub Frm_Load(sender As Object, e As EventArgs) Handles Me.Load

        ExportHelpers.ApplyTheme(Me)

        If (ExportHelpers.IsRightToLeft) Then
            ContentLayout.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        End If

        ' The icon works as a cancel button and the arrow opens help. These two handlers are
        ' attached here with AddHandler rather than through Handles clauses.
        AddHandler IconPicture.Click, AddressOf OnCancelButtonClick
        AddHandler ArrowPicture.Click, AddressOf OnHelpLinkClicked

        ' Both the button layout panel and the info label act as drag handles. Down, move and up
        ' are all wired on each one, because the control that was pressed keeps getting the mouse
        ' events until the button is released.
        AddHandler ButtonLayoutPanel.MouseDown, AddressOf HeaderMouseDown
        AddHandler InfoLabel.MouseDown, AddressOf HeaderMouseDown
        AddHandler ButtonLayoutPanel.MouseMove, AddressOf HeaderMouseMove
        AddHandler InfoLabel.MouseMove, AddressOf HeaderMouseMove
        AddHandler ButtonLayoutPanel.MouseUp, AddressOf HeaderMouseUp
        AddHandler InfoLabel.MouseUp, AddressOf HeaderMouseUp

        IconPicture.Image = ExportHelpers.LoadImage(My.Resources.BinaryResource5, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0)
        ArrowPicture.Image = ExportHelpers.LoadImage(My.Resources.BinaryResource6, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0)

        UploadProgressLabel.ForeColor = ExportHelpers.DarkGrey
        CredentialsProgressLabel.ForeColor = ExportHelpers.DarkGrey
        LoginProgressLabel.ForeColor = ExportHelpers.DarkGrey
        ButtonLayoutPanel.BackColor = ExportHelpers.DarkGrey
        InfoLabel.ForeColor = ExportHelpers.PlainWhite

        CheckLinksLabel.BackColor = ExportHelpers.BorderGrey
        CheckLinksLabel.ForeColor = Color.White

        ServerLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(14042))
        LoginHintLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(13000))
        RememberCheckBox.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(13958))
        StatusLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(13860))
        SubtitleLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(10793))
        DescriptionLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(10641))
        TitleLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(13023))

        CampaignNewLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(10500))
        ResponderNewLabel.Text = CampaignNewLabel.Text
        CampaignSelectLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(10439))
        ResponderSelectLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(10418))

        HeaderLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(13027))
        LoginLink.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(13034))

        Dim sChangeText As String = ExportHelpers.GetLocalizedString(StringTable.GetString(12935))

        ' The link text is the change text, a separator string and a second text. LinkArea covers
        ' only the first sChangeText.Length characters, so only that first part is clickable.
        CredentialsChangeLink.Text = sChangeText & StringTable.GetString(9606) & ExportHelpers.GetLocalizedString(StringTable.GetString(12938))
        CredentialsChangeLink.LinkArea = New LinkArea(0, sChangeText.Length)

        DirectCast(StoreLabel, Label).Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12968))
        DirectCast(BackLabel, Label).Text = StringTable.GetString(12983) & ExportHelpers.GetLocalizedString(StringTable.GetString(10333))

        If (_isAutoResponderExport) Then
            InfoLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12979)).ToUpper()
        Else
            InfoLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(13027)).ToUpper()
        End If

        UsernameLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12871), StringTable.GetString(9838))
        LoginInfoLink.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12702))
        PasswordLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(14093))
        ErrorLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12704), StringTable.GetString(9838))

        GroupReportTitle.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12610))
        ReportWeightTitle.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(13682))
        ReportTotalSizeLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12628))
        ReportHtmlSizeLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12655))

        ReportWeightTitle.Font = ExportHelpers.CreateFont(14, FontStyle.Regular)
        ReportResultLabel.Font = ExportHelpers.CreateFont(30, FontStyle.Regular)

        ' Adds one combo entry per ImageSaveMode from Standard to Optimized, in enum order.
        ' Setting SelectedIndex from CInt of a mode further down depends on this order.
        For eMode As ExportHelpers.ImageSaveMode = ExportHelpers.ImageSaveMode.Standard To ExportHelpers.ImageSaveMode.Optimized
            PngOptimizationCombo.Items.Add(GetImageSaveModeText(eMode))
        Next

        ReportRefreshLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12671))
        ' The refresh label copies the back label's colours so the two look like a matching pair.
        ReportRefreshLabel.ForeColor = DirectCast(BackLabel, Control).ForeColor
        ReportRefreshLabel.BackColor = DirectCast(BackLabel, Control).BackColor

        JpegCompressionLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12556))
        PngOptimizationLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(13548))

        ' The label is sized to its measured text plus 28 scaled pixels, which leaves room for the
        ' 20x20 icon set below. The text is right-aligned so it sits beside the image. For
        ' example, text measuring 150 px, where ToScaledPixels(28) returns 28, gives a width of
        ' 178.
        Dim sCheckLinksText As String = ExportHelpers.GetLocalizedString(StringTable.GetString(12574)) & StringTable.GetString(12578)
        Dim textWidth As Integer = 0
        Dim oSizeF As SizeF = SizeF.Empty

        ' A Graphics made from the label measures in the label's own font and device, and Using
        ' disposes it straight away.
        Using oGraphics As Graphics = CheckLinksLabel.CreateGraphics()
            oSizeF = oGraphics.MeasureString(sCheckLinksText, CheckLinksLabel.Font)
        End Using

        textWidth = CInt(oSizeF.Width + ExportHelpers.ToScaledPixels(28))
        CheckLinksLabel.Width = textWidth

        CheckLinksLabel.Image = ExportHelpers.LoadImage(My.Resources.BinaryResource18, RotateFlipType.RotateNoneFlipNone, New Size(20, 20), Color.White, True, 0)

        CheckLinksLabel.TextAlign = ContentAlignment.MiddleRight

        CheckLinksLabel.Text = sCheckLinksText

        GroupOptionsLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(13374))
        CopyToClipboardCheck.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(13269))
        ShellTemplateCheck.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12590))

        ' Saved JPEG quality, defaulting to 75 when the key is missing. A value outside 1 to 100
        ' is replaced with 80: a stored 0 or 150 becomes 80, while 42 is kept.
        Dim imgCheckDefaultValue As Integer = CInt(ExportHelpers.ReadRegistryValue(StringTable.GetString(13174), 75))

        Const PHOTO_QUALITY_MIN As Integer = 1
        Const PHOTO_QUALITY_MAX As Integer = 100

        Select Case imgCheckDefaultValue

            Case PHOTO_QUALITY_MIN To PHOTO_QUALITY_MAX
                Exit Select
            Case Else
                imgCheckDefaultValue = 80
                Exit Select
        End Select

        JpegCompressionTrackbar.Value = imgCheckDefaultValue
        _qualityValue = imgCheckDefaultValue


        ' The saved image mode gets the same range check. Anything outside Standard to Optimized
        ' falls back to Standard before it is used as the combo's SelectedIndex and stored in
        ' _exportOptions.
        Dim imageSaveModeDefault As ExportHelpers.ImageSaveMode = CType(ExportHelpers.ReadRegistryValue(StringTable.GetString(13059), ExportHelpers.ImageSaveMode.Standard), ExportHelpers.ImageSaveMode)

        Select Case imageSaveModeDefault

            Case ExportHelpers.ImageSaveMode.Standard To ExportHelpers.ImageSaveMode.Optimized
                Exit Select
            Case Else
                imageSaveModeDefault = ExportHelpers.ImageSaveMode.Standard
                Exit Select
        End Select


        PngOptimizationCombo.SelectedIndex = CInt(imageSaveModeDefault)

        _exportOptions = imageSaveModeDefault


        ' For a missing key the default passed is True. The stored value goes through Val, and any
        ' non-zero result checks the box.
        ShellTemplateCheck.Checked = (Val(ExportHelpers.ReadRegistryValue(StringTable.GetString(13098), True)) <> 0)
        CopyToClipboardCheck.Checked = (Val(ExportHelpers.ReadRegistryValue(StringTable.GetString(13072), True)) <> 0)

        ' One parsed colour is used for the normal, visited and active states of all three links,
        ' so they never change colour when clicked.
        Dim aBackgroundColorLink As Color = ExportHelpers.ParseColor(StringTable.GetString(12483))
        LoginLink.LinkColor = aBackgroundColorLink
        CredentialsChangeLink.LinkColor = aBackgroundColorLink
        LoginInfoLink.LinkColor = aBackgroundColorLink

        LoginLink.VisitedLinkColor = aBackgroundColorLink
        CredentialsChangeLink.VisitedLinkColor = aBackgroundColorLink
        LoginInfoLink.VisitedLinkColor = aBackgroundColorLink

        LoginLink.ActiveLinkColor = aBackgroundColorLink
        CredentialsChangeLink.ActiveLinkColor = aBackgroundColorLink
        LoginInfoLink.ActiveLinkColor = aBackgroundColorLink

        ApplyLanguageFonts(PositionCampaignPanel.Controls)
        ApplyLanguageFonts(LoginOptionsPanel.Controls)
        ApplyLanguageFonts(PositionLoginPanel.Controls)
        ApplyLanguageFonts(ButtonLayout.Controls)

        ' In right-to-left mode the logo is turned 180 degrees; the background images below always
        ' load unrotated.
        Dim form_ImageRotation = RotateFlipType.RotateNoneFlipNone

        If ExportHelpers.IsRightToLeft Then

            form_ImageRotation = RotateFlipType.Rotate180FlipNone

        End If

        If (_isAutoResponderExport) Then

            ContentPanel.BackgroundImage = ExportHelpers.LoadImage(My.Resources.BinaryResource3, RotateFlipType.RotateNoneFlipNone,
             Nothing, Nothing, True, 0)
        Else

            ContentPanel.BackgroundImage = ExportHelpers.LoadImage(My.Resources.BinaryResource2, RotateFlipType.RotateNoneFlipNone,
            Nothing, Nothing, True, 0)

        End If

        LogoPicture.Image = ExportHelpers.LoadImage(My.Resources.BinaryResource4, form_ImageRotation,
            Nothing, Nothing, True, 0)

        ' Saved credentials are loaded only for the non-responder export. When both parts are
        ' present, the dialog opens at Account instead of Login.
        If (_isAutoResponderExport = False) Then

            LoadSavedCredentials()

            If (SavedUserName.Length <> 0 AndAlso SavedPassword.Length <> 0) Then
                _currentStage = ExportStage.Account
            End If
        End If

        ' Restores the last destination in the same order of precedence SaveSettings used. A
        ' new-campaign or new-responder flag marks that panel and builds a fresh name through
        ' BuildCampaignName. A saved campaign or responder name only sets _campaignName and leaves
        ' the panel Tags untouched.
        Dim sSelectedCampaign As String = CStr(ExportHelpers.ReadRegistryValue(StringTable.GetString(13218), String.Empty))
        Dim sSelectedResponder As String = CStr(ExportHelpers.ReadRegistryValue(StringTable.GetString(13237), String.Empty))

        Select Case True
            Case Val(ExportHelpers.ReadRegistryValue(StringTable.GetString(13121), False)) <> 0
                CampaignNewPanel.Tag = 1
                CampaignNewPanel.BackColor = _accentColor
                _campaignName = BuildCampaignName(True)
            Case Val(ExportHelpers.ReadRegistryValue(StringTable.GetString(13151), False)) <> 0
                ResponderNewPanel.Tag = 1
                ResponderNewPanel.BackColor = _accentColor
                _campaignName = BuildCampaignName(False)
            Case sSelectedCampaign.Length <> 0
                _campaignName = sSelectedCampaign
            Case sSelectedResponder.Length <> 0
                _campaignName = sSelectedResponder
        End Select

        ' One renderer instance is shared by both destination menus.
        Dim oRenderer As New ExportHelpers.QuameRiaToolStripRenderer()

        ImageMenu.Renderer = oRenderer
        ImageMenu.Cursor = Cursors.Hand

        AutoResponderCampaignMenu.Renderer = oRenderer
        AutoResponderCampaignMenu.Cursor = Cursors.Hand

        ' One help image is shared by four picture boxes; clicking any of them runs
        ' HelpPicture_Click.
        Dim imgHelpButton As Image = ExportHelpers.LoadImage(My.Resources.BinaryResource13, RotateFlipType.RotateNoneFlipNone,
            Nothing, Nothing, True, 0)

        CredentialsPicture.Image = imgHelpButton
        LoginPicture.Image = imgHelpButton
        CompressionPicture.Image = imgHelpButton
        CampaignPicture.Image = imgHelpButton

        ButtonLayout.BackgroundImage = ExportHelpers.LoadImage(My.Resources.BinaryResource1, RotateFlipType.RotateNoneFlipNone,
            Nothing, Nothing, True, 0)

        LogoPictureBox.Image = ExportHelpers.LoadImage(My.Resources.BinaryResource10, RotateFlipType.RotateNoneFlipNone,
            Nothing, Nothing, True, 0)

        SeparatorPicture.Image = ExportHelpers.LoadImage(My.Resources.BinaryResource9, RotateFlipType.RotateNoneFlipNone,
            Nothing, Nothing, True, 0)

        Dim imgIcon_New As Image = ExportHelpers.LoadImage(My.Resources.BinaryResource7, RotateFlipType.RotateNoneFlipNone,
            Nothing, Nothing, True, 0)

        CampaignNewPicture.Image = imgIcon_New
        ResponderNewPicture.Image = imgIcon_New

        Dim imgIcon_Select As Image = ExportHelpers.LoadImage(My.Resources.BinaryResource11, RotateFlipType.RotateNoneFlipNone,
            Nothing, Nothing, True, 0)

        CampaignSelectPicture.Image = imgIcon_Select
        ResponderSelectPicture.Image = imgIcon_Select

        ReportIcon.Image = ExportHelpers.LoadImage(My.Resources.BinaryResource12, RotateFlipType.RotateNoneFlipNone,
            Nothing, Nothing, True, 0)

        'Setting the offset paddings for the lower panel 

        With ContentPanel
            ' Bottom padding grows by CheckboxPanel's height, so the content panel's children are
            ' laid out above the checkbox strip.
            .Padding = New Padding(.Padding.Left, .Padding.Top, .Padding.Right, .Padding.Bottom + CheckboxPanel.Height)
        End With

        CheckboxPanel.BackColor = ContentPanel.BackColor

        ' Resizes to 622x523 scaled pixels while keeping the centre in place, by taking half of
        ' each change off Left and Top. For example, a 600-wide form growing to 622 gives 11, so
        ' Left moves 11 to the left. CInt rounds halves to even, so a difference of 23 gives 11.5,
        ' which becomes 12.
        Dim iAdjustedFormWidth As Integer = CInt(ExportHelpers.ToScaledPixels(622))
        Dim iAdjustedFormHeight As Integer = CInt(ExportHelpers.ToScaledPixels(523))

        Dim iWidthDifference As Integer = CInt((iAdjustedFormWidth - Me.Width) / 2)
        Dim iHeightDifference As Integer = CInt((iAdjustedFormHeight - Me.Height) / 2)
        Me.Bounds = New Rectangle(Me.Left - iWidthDifference, Me.Top - iHeightDifference, iAdjustedFormWidth, iAdjustedFormHeight)

        ' Menu thumbnails are 64 scaled pixels square. Both menus use the image list's size as
        ' ImageScalingSize, so their images are drawn at the list's size.
        Dim iImageListSize As Integer = CInt(ExportHelpers.ToScaledPixels(64))
        Dim imageListSize As New Size(iImageListSize, iImageListSize)
        ThumbsImageList.ImageSize = imageListSize

        ImageMenu.ImageList = ThumbsImageList

        AutoResponderCampaignMenu.ImageList = ThumbsImageList
        ImageMenu.ImageScalingSize = imageListSize
        ImageMenu.ShowImageMargin = True

        AutoResponderCampaignMenu.ImageScalingSize = imageListSize
        AutoResponderCampaignMenu.ShowImageMargin = True

        ' This must follow the restores above: in the Campaign stage, Next's enabled state comes
        ' from the panel Tags set there.
        UpdateStage()

    End Sub

    ''' <summary>
    ''' Tells the host the form is on screen, using the _pluginHost reference stored by the
    ''' constructor.
    ''' </summary>
    Private Sub frmExportQuameRia_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        _pluginHost.ExportFormShown(Me, clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum.eQuameRia)

    End Sub
#End Region

    ''' <summary>
    ''' Optimized gets its own label; every other mode, including values outside the enum, gets the
    ''' standard label.
    ''' </summary>
    Private Function GetImageSaveModeText(eMode As ExportHelpers.ImageSaveMode) As String

        If (eMode = ExportHelpers.ImageSaveMode.Optimized) Then
            Return ExportHelpers.GetLocalizedString(StringTable.GetString(12491))
        End If

        Return ExportHelpers.GetLocalizedString(StringTable.GetString(8851))

    End Function

    ''' <summary>
    ''' Recreates the font of each Label, ComboBox and TextBox through ExportHelpers.CreateFont,
    ''' keeping its size and style. Only direct children of the collection are visited; controls
    ''' inside nested containers keep their fonts.
    ''' </summary>
    Private Sub ApplyLanguageFonts(oControls As Control.ControlCollection)

        For Each oControl As Control In oControls
            If (TypeOf oControl Is Label OrElse TypeOf oControl Is ComboBox OrElse TypeOf oControl Is TextBox) Then

                oControl.Font = ExportHelpers.CreateFont(oControl.Font.Size, oControl.Font.Style)

            End If
        Next

    End Sub


#Region "Form Export To Destinations"

    ''' <summary>
    ''' Selects the new-campaign destination. DestinationSelectionChange first clears every panel,
    ''' both select labels and _campaignName, and then this panel is flagged and highlighted.
    ''' _selectedCampaign is set to Nothing so an earlier menu pick is not carried along. Refresh
    ''' repaints the panel at once.
    ''' </summary>
    Private Sub CampaignNew_Click(sender As Object, e As EventArgs) Handles CampaignNewPicture.Click, CampaignNewLabel.Click, CampaignNewPanel.Click

        DestinationSelectionChange(False, False)

        Me._selectedCampaign = Nothing
        CampaignNewPanel.Tag = 1
        CampaignNewPanel.BackColor = _accentColor

        CampaignNewPanel.Refresh()

        NextLabel.Enabled = True

    End Sub

    ''' <summary>
    ''' Same steps as CampaignNew_Click, for the new-responder panel.
    ''' </summary>
    Private Sub ResponderNew_Click(sender As Object, e As EventArgs) Handles ResponderNewPicture.Click, ResponderNewLabel.Click, ResponderNewPanel.Click

        DestinationSelectionChange(False, False)

        Me._selectedCampaign = Nothing
        ResponderNewPanel.Tag = 1
        ResponderNewPanel.BackColor = _accentColor

        ResponderNewPanel.Refresh()

        NextLabel.Enabled = True

    End Sub


    ''' <summary>
    ''' Resets the destination choice. It clears _campaignName, zeroes all four panel Tags (the
    ''' selected flags read by UpdateStage, SaveSettings and DestinationMouseLeave) and makes the
    ''' panels transparent. A True argument keeps that select label's text, for a caller about to
    ''' set it; a False argument restores the default prompt. _selectedCampaign and NextLabel are
    ''' left unchanged.
    ''' </summary>
    Private Sub DestinationSelectionChange(bCampaignSelected As Boolean, bResponderSelected As Boolean)

        Me._campaignName = String.Empty

        CampaignNewPanel.Tag = 0
        CampaignSelectPanel.Tag = 0
        ResponderNewPanel.Tag = 0
        ResponderSelectPanel.Tag = 0

        CampaignNewPanel.BackColor = Color.Transparent
        CampaignSelectPanel.BackColor = Color.Transparent
        ResponderNewPanel.BackColor = Color.Transparent
        ResponderSelectPanel.BackColor = Color.Transparent

        CampaignNewPanel.Refresh()
        CampaignSelectPanel.Refresh()
        ResponderNewPanel.Refresh()
        ResponderSelectPanel.Refresh()

        If (Not bCampaignSelected) Then

            CampaignSelectLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(10439))

        End If

        If (Not bResponderSelected) Then

            ResponderSelectLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(10418))

        End If

    End Sub

#End Region

#Region "Form Destination Menus"

    ''' <summary>
    ''' Opens the menu at MousePosition, which is in screen coordinates, as Show(Point) expects.
    ''' </summary>
    Private Sub ResponderSelect_MouseUp(sender As Object, e As MouseEventArgs) Handles ResponderSelectPicture.MouseUp, ResponderSelectLabel.MouseUp
        AutoResponderCampaignMenu.Show(MousePosition)
    End Sub

    Private Sub CampaignSelect_MouseUp(sender As Object, e As MouseEventArgs) Handles CampaignSelectPicture.MouseUp, CampaignSelectLabel.MouseUp
        ImageMenu.Show(MousePosition)
    End Sub

    ''' <summary>
    ''' Handles a pick from the campaign menu. It stores the item's Tag as _selectedCampaign and
    ''' clears every destination except the campaign label's text. It then flags and highlights the
    ''' select panel and uses the item text as both the label and _campaignName. A sender that isn't
    ''' a ToolStripMenuItem is ignored.
    ''' </summary>
    Private Sub CampaignMenuItem_Click(sender As Object, e As EventArgs)

        Dim tsm_Context = TryCast(sender, ToolStripMenuItem)

        If (tsm_Context IsNot Nothing) Then

            ' This must be stored before the reset below. DestinationSelectionChange clears the
            ' panel Tags and _campaignName but leaves _selectedCampaign. CType throws if the
            ' item's Tag holds anything other than a QuameRiaCampaign, and a Nothing Tag leaves no
            ' campaign selected.
            Me._selectedCampaign = CType(tsm_Context.Tag, QuameRiaCampaign)

            DestinationSelectionChange(True, False)

            ' Replaces the old label text, which DestinationSelectionChange(True, False) left
            ' alone, with the chosen item's name.
            CampaignSelectLabel.Text = tsm_Context.Text
            Me.CampaignSelectPanel.Tag = 1
            Me.CampaignSelectPanel.BackColor = _accentColor

            Me.CampaignSelectPanel.Refresh()

            ' SaveSettings stores this text under the selected-campaign key, and Frm_Load reads it
            ' back into _campaignName on the next start.
            _campaignName = tsm_Context.Text

            Me.NextLabel.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Responder version of CampaignMenuItem_Click, with the same order of steps, using the
    ''' responder panel and label and DestinationSelectionChange(False, True).
    ''' </summary>
    Private Sub ResponderMenuItem_Click(sender As Object, e As EventArgs)

        Dim tsm_Context = TryCast(sender, ToolStripMenuItem)

        If (tsm_Context IsNot Nothing) Then

            Me._selectedCampaign = CType(tsm_Context.Tag, QuameRiaCampaign)

            DestinationSelectionChange(False, True)

            ResponderSelectLabel.Text = tsm_Context.Text
            Me.ResponderSelectPanel.Tag = 1
            Me.ResponderSelectPanel.BackColor = _accentColor

            Me.ResponderSelectPanel.Refresh()

            _campaignName = tsm_Context.Text

            Me.NextLabel.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Every help picture opens the same page, taken from the string table, in the browser.
    ''' </summary>
    Private Sub HelpPicture_Click(sender As Object, e As EventArgs) Handles CampaignPicture.Click, LoginPicture.Click, CredentialsPicture.Click, UploadPicture.Click, CompressionPicture.Click

        ExportHelpers.OpenInBrowser(StringTable.GetString(12497))

    End Sub

    ''' <summary>
    ''' Draws a grey frame 2 pixels outside the credentials panel and the buttons panel. Bounds are
    ''' in parent coordinates, so the frames line up only while those panels are direct children of
    ''' PositionLoginPanel. For example, Inflate(2, 2) turns a 100x30 rectangle at (10,10) into
    ''' 104x34 at (8,8). Any exception while drawing is caught and ignored.
    ''' </summary>
    Private Sub PositionLoginPanel_Paint(sender As Object, e As PaintEventArgs) Handles PositionLoginPanel.Paint
        Try
            Dim oPenColor As Color = Color.FromArgb(179, 179, 179)
            Using myPen As Pen = New Pen(oPenColor)
                myPen.Alignment = Drawing2D.PenAlignment.Inset

                Dim myRectangle As Rectangle = CredentialsPanel.Bounds

                myRectangle.Inflate(2, 2)
                e.Graphics.DrawRectangle(myPen, myRectangle)

                myRectangle = ButtonsPanel.Bounds

                myRectangle.Inflate(2, 2)
                e.Graphics.DrawRectangle(myPen, myRectangle)
            End Using
        Catch ex As Exception


        End Try
    End Sub

    ''' <summary>
    ''' A double-click selects the new-campaign destination and then calls OnActionClicked with
    ''' NextLabel as the sender, so selecting and going on happen in one gesture.
    ''' </summary>
    Private Sub CampaignNew_DoubleClick(sender As Object, e As EventArgs) Handles CampaignNewPicture.DoubleClick, CampaignNewLabel.DoubleClick, CampaignNewPanel.DoubleClick
        CampaignNew_Click(sender, e)
        OnActionClicked(NextLabel, New EventArgs())
    End Sub

    ''' <summary>
    ''' Responder version of CampaignNew_DoubleClick.
    ''' </summary>
    Private Sub ResponderNew_DoubleClick(sender As Object, e As EventArgs) Handles ResponderNewPicture.DoubleClick, ResponderNewLabel.DoubleClick, ResponderNewPanel.DoubleClick
        ResponderNew_Click(sender, e)
        OnActionClicked(NextLabel, New EventArgs())
    End Sub

    ''' <summary>
    ''' Walks up from the sender to the nearest Panel, the sender itself if it is one, so hovering
    ''' the picture or label colours the whole tile. If no Panel is found, the loop ends when Parent
    ''' is Nothing.
    ''' </summary>
    Private Sub DestinationMouseEnter(sender As Object, e As EventArgs) Handles CampaignNewPicture.MouseEnter,
        CampaignNewLabel.MouseEnter, CampaignSelectPicture.MouseEnter, CampaignSelectLabel.MouseEnter, ResponderNewPicture.MouseEnter, ResponderNewLabel.MouseEnter, ResponderSelectPicture.MouseEnter, ResponderSelectLabel.MouseEnter, ResponderSelectPanel.MouseEnter, CampaignSelectPanel.MouseEnter, ResponderNewPanel.MouseEnter, CampaignNewPanel.MouseEnter

        Dim oControl = TryCast(sender, Control)
        While (oControl IsNot Nothing)
            If (TypeOf oControl Is Panel) Then
                oControl.BackColor = _accentColor
                Exit While
            End If
            oControl = oControl.Parent

        End While

    End Sub

    ''' <summary>
    ''' Removes the hover colour from the same enclosing Panel. A panel whose Tag is non-zero is the
    ''' selected destination, so it keeps the accent colour instead.
    ''' </summary>
    Private Sub DestinationMouseLeave(sender As Object, e As EventArgs) Handles CampaignNewPicture.MouseLeave,
        CampaignNewLabel.MouseLeave, CampaignSelectPicture.MouseLeave, CampaignSelectLabel.MouseLeave, ResponderNewPicture.MouseLeave, ResponderNewLabel.MouseLeave, ResponderSelectPicture.MouseLeave, ResponderSelectLabel.MouseLeave, ResponderSelectPanel.MouseLeave, CampaignSelectPanel.MouseLeave, ResponderNewPanel.MouseLeave, CampaignNewPanel.MouseLeave

        Dim objControl = TryCast(sender, Control)
        While (objControl IsNot Nothing)

            If (TypeOf (objControl) Is Panel) Then

                If (Val(objControl.Tag) <> 0) Then
                    objControl.BackColor = _accentColor
                Else
                    objControl.BackColor = Color.Transparent
                End If

                Exit While
            End If

            objControl = objControl.Parent

        End While

    End Sub

#End Region

#Region "Form Stages"

    ''' <summary>
    ''' Quality by target: Small gives 25, Medium gives 50, and any other value gives 75.
    ''' </summary>
    Private Sub SetQualityForTarget(eTarget As ExportTarget)

        Select Case eTarget
            Case ExportTarget.Small
                _qualityValue = 25
            Case ExportTarget.Medium
                _qualityValue = 50
            Case Else
                _qualityValue = 75
        End Select

    End Sub

    ''' <summary>
    ''' Applies the current stage in two passes: the first sets NextLabel's caption and enabled
    ''' state, and the second places the stage's panel in the content layout. BackLabel is hidden in
    ''' the Upload, Account and Login stages.
    ''' </summary>
    Private Sub UpdateStage()

        Select Case _currentStage

            Case ExportStage.Account
                FooterLabel.Text = SavedUserName
                DirectCast(NextLabel, Label).Text = ExportHelpers.GetLocalizedString(StringTable.GetString(10312)) & StringTable.GetString(12535)
                NextLabel.Enabled = True

            Case ExportStage.Login
                ' Responder export: Next is always enabled, StoreLabel is shown but disabled, and
                ' the remember option is hidden.
                If (_isAutoResponderExport) Then
                    NextLabel.Enabled = True
                    NextLabel.EnableUseGreen = False
                    DirectCast(NextLabel, Label).Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12531))
                    DirectCast(StoreLabel, Control).Visible = True
                    StoreLabel.Enabled = False
                    BackLabel.Enabled = False
                    RememberCheckBox.Visible = False
                Else
                    DirectCast(NextLabel, Label).Text = ExportHelpers.GetLocalizedString(StringTable.GetString(10312)) & StringTable.GetString(12535)
                    NextLabel.EnableUseGreen = True
                    ' For the normal export, Next is enabled only when both boxes contain text
                    ' after trimming, so boxes holding only spaces keep it disabled.
                    NextLabel.Enabled = (LoginUsernameBox.Text.Trim() <> String.Empty AndAlso LoginPasswordBox.Text.Trim() <> String.Empty)
                End If

            Case ExportStage.Campaign
                DirectCast(NextLabel, Label).Text = ExportHelpers.GetLocalizedString(StringTable.GetString(10312)) & StringTable.GetString(12535)
                ' Next is enabled when any of the four destination panels is flagged, for example
                ' after Frm_Load restored a new-campaign choice.
                NextLabel.Enabled = (Val(CampaignNewPanel.Tag) <> 0 OrElse Val(CampaignSelectPanel.Tag) <> 0 OrElse Val(ResponderNewPanel.Tag) <> 0 OrElse Val(ResponderSelectPanel.Tag) <> 0)

            Case ExportStage.Upload
                DirectCast(NextLabel, Label).Text = ExportHelpers.GetLocalizedString(StringTable.GetString(12540))
                NextLabel.Enabled = True

            Case ExportStage.Compression
                DirectCast(NextLabel, Label).Text = ExportHelpers.GetLocalizedString(StringTable.GetString(13027))
                NextLabel.Enabled = True
                InitializeOnce()

        End Select

        Select Case _currentStage

            Case ExportStage.Upload
                UploadPicture.Visible = (_currentStage = ExportStage.Upload)
                PlaceInContentLayout(ButtonLayout)

            Case ExportStage.Login
                PlaceInContentLayout(PositionLoginPanel)

            Case ExportStage.Account
                PlaceInContentLayout(LoginOptionsPanel)

            Case ExportStage.Campaign
                PlaceInContentLayout(PositionCampaignPanel)

            Case ExportStage.Compression
                PlaceInContentLayout(CompressionPanel)
                LayoutResultLabels()

        End Select

        DirectCast(BackLabel, Control).Visible = (_currentStage <> ExportStage.Upload AndAlso _currentStage <> ExportStage.Account AndAlso _currentStage <> ExportStage.Login)

        If (_currentStage = ExportStage.Upload) Then
            ' The IsBusy check stops a repeated UpdateStage in the Upload stage from calling
            ' RunExport while the worker is still running.
            If (Not MainWorker.IsBusy) Then
                RunExport()
            End If
        End If

    End Sub

#End Region


End Class
