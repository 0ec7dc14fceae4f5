' Sets up and drives a multi-stage export dialog. On load it themes and localizes the controls,
' restores saved JPEG and PNG settings and remembered credentials, preselects a destination and
' picks the starting stage. CurrentStage is the shared state that ties it together: code changes
' it and then calls RefreshExportState, which relabels the main action button and uses
' PlaceInLayoutCell to swap the matching panel into the single content cell of LoginLayoutPanel1.
' ProcessExportStep moves forward (SignIn or Account, then Campaign, Settings, Export), and
' GoToPreviousExportState moves back. The destination choice lives in the Tag of four panels,
' where 1 marks the selection, and the hover and click handlers keep their colours in step with
' it.
Imports System.Drawing.Drawing2D

Partial Public Class frmExportQuameRia
    Inherits Form

    ''' <summary>
    ''' Runs the form's whole setup in one pass, and the order matters because later steps read what
    ''' earlier ones set. For example, _hostMajorVersion from the host version decides the PNG
    ''' restore and the form size, and CurrentStage may be changed before the final
    ''' RefreshExportState.
    ''' </summary>
    Private Sub InitializeExportForm(ByVal sender As Object, ByVal e As System.EventArgs)
        AppHelpers.ApplyFormTheme(Me)
        If AppHelpers.IsRightToLeft Then
            LoginLayoutPanel1.RightToLeft = RightToLeft.Yes
        End If
        ' The two header images act as cancel and help buttons. The header and the hint label both
        ' forward mouse down, move and up to the same handlers, so either one is handled alike.
        AddHandler LoginImage2.Click, AddressOf OnCancelClicked
        AddHandler LoginImage1.Click, AddressOf OnHelpClicked
        AddHandler HeaderLayout.MouseDown, AddressOf OnMouseDown
        AddHandler LoginHintLabel.MouseDown, AddressOf OnMouseDown
        AddHandler HeaderLayout.MouseMove, AddressOf OnMouseMove
        AddHandler LoginHintLabel.MouseMove, AddressOf OnMouseMove
        AddHandler HeaderLayout.MouseUp, AddressOf OnMouseUp
        AddHandler LoginHintLabel.MouseUp, AddressOf OnMouseUp
        BannerLabel.ForeColor = AppHelpers.MutedTextColor
        ProgressLabel.ForeColor = AppHelpers.MutedTextColor
        LoginProgressLabel.ForeColor = AppHelpers.MutedTextColor
        HeaderLayout.BackColor = AppHelpers.MutedTextColor
        LoginHintLabel.ForeColor = AppHelpers.WhiteColor

        Dim vals As String() = _pluginHost.Version.Split(".")
        If vals.Length = 4 Then
            _hostMajorVersion = CInt(Val(vals(0)))
        End If

        ServerLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(23873))
        PasswordLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18100))
        RememberCheckBox.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(23917))
        ReportImagesValueLabel1.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17039))
        LoginStatusLabel1.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(24241))
        ReportHtmlValueLabel1.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(24089))
        ReportTotalValueLabel1.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(24111))
        TitleLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(24546))
        SubtitleLabel.Text = TitleLabel.Text
        HeaderLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(24483))
        FooterLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(24380))
        HeaderLabel2.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18105))
        LoginLink.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18086))
        Dim x1 = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18013))
        ' The help label text joins three pieces, and the link area set below covers only the
        ' first piece, so just that leading part is clickable.
        HelpLinkLabel.Text = x1 & ResourceStrings.GetString2(21016) & AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17990))
        HelpLinkLabel.LinkArea = New LinkArea(0, x1.Length())

        ' Items are added from Low to High in enum order, so the combo indexes follow the enum
        ' order; the restore further down relies on that.
        For x As CompressionLevel = CompressionLevel.Low To CompressionLevel.High
            JpegCompression1Combo.Items.Add(GetCompressionName(x))
        Next
        ExportStatusLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18016))
        CredentialsExportLabel.Text = ResourceStrings.GetString2(18029) & AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(23750))
        If _hasPendingChanges Then
            LoginHintLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18025)).ToUpper()
        Else
            LoginHintLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18105)).ToUpper()
        End If
        ReportTitleLabel1.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(16932))
        ReportSizeLabel1.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17949))
        ReportJpegLabel1.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17980))
        ReportResultLabel1.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18389))
        CredentialsHintLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18373), ResourceStrings.GetString2(21194))
        LoginInfoLink.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18226))
        UsernameLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(23958))
        FooterLabel2.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18208), ResourceStrings.GetString2(21194))
        ReportHtmlSizeLabel1.Visible = False
        ReportRefreshLabel1.Visible = False
        ReportTitleLabel1.Font = AppHelpers.CreateUiFont(14, FontStyle.Regular)
        ReportPngLabel1.Font = AppHelpers.CreateUiFont(30, FontStyle.Regular)
        ReportTitle2Label.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17606))
        ReportWeightTitle2Label.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(16932))
        ReportTotalSize2Label.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17980))
        ReportHtmlSize2Label.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18389))
        ReportTitle2Label.Font = AppHelpers.CreateUiFont(14, FontStyle.Regular)
        ReportWeightTitle2Label.Font = ReportTitle2Label.Font
        ReportResult2Label.Font = AppHelpers.CreateUiFont(30, FontStyle.Regular)
        For x As AppHelpers.ImageSaveMode = AppHelpers.ImageSaveMode.Normal To AppHelpers.ImageSaveMode.Quantized
            PngOptimization2Combo.Items.Add(GetOptionText(x))
        Next
        ReportRefresh2Label.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17652))
        ReportRefresh2Label.ForeColor = CredentialsExportLabel.ForeColor
        ReportRefresh2Label.BackColor = CredentialsExportLabel.BackColor

        JpegCompression2Label.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17638))
        PngOptimization2Label.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(16512))
        ' The saved compression level picks a starting quality: Low gives 25 and Medium 50. High,
        ' or any unrecognised stored value, is normalised to High with 75, the same mapping
        ' SetQualityFromLevel uses.
        Dim arsize As CompressionLevel = CType(AppHelpers.ReadRegistrySetting(ResourceStrings.GetString2(18118), CompressionLevel.High), CompressionLevel)
        Select Case arsize
            Case CompressionLevel.Low
                _jpegQuality = 25
            Case CompressionLevel.Medium
                _jpegQuality = 50
            Case Else
                arsize = CompressionLevel.High
                _jpegQuality = 75
        End Select
        ' Index arsize - 1 points at the item for arsize only if Low has the value 1, because the
        ' items start at index 0 with Low.
        JpegCompression1Combo.SelectedIndex = arsize - 1
        ' The saved trackbar quality must lie between 1 and 100. A missing setting gives the
        ' default 75, while a stored 0 or 150 is replaced by 80 before it is given to the
        ' trackbar.
        Dim texsize As Integer = CInt(AppHelpers.ReadRegistrySetting(ResourceStrings.GetString2(18172), 75))
        If texsize < 1 OrElse texsize > 100 Then texsize = 80
        JpgCompression2Trackbar.Value = texsize
        ' This replaces the value set from the compression level above, so the trackbar
        ' quality is what remains in _jpegQuality.
        _jpegQuality = texsize
        ' The saved PNG mode is restored only when _hostMajorVersion is above 1; otherwise Normal
        ' is always used.
        If _hostMajorVersion > 1 Then
            ' Only Normal and Quantized are accepted, and any other stored value falls back to
            ' Normal. The value also serves as the combo index, which lines up with the items
            ' added from Normal to Quantized when Normal has the value 0.
            Dim exp As AppHelpers.ImageSaveMode = CType(AppHelpers.ReadRegistrySetting(ResourceStrings.GetString2(18154), AppHelpers.ImageSaveMode.Normal), AppHelpers.ImageSaveMode)
            Select Case exp

                Case AppHelpers.ImageSaveMode.Normal, AppHelpers.ImageSaveMode.Quantized

                Case Else
                    exp = AppHelpers.ImageSaveMode.Normal
            End Select
            PngOptimization2Combo.SelectedIndex = exp
            _encoderSettings = exp

        Else
            _encoderSettings = AppHelpers.ImageSaveMode.Normal
        End If
        ' One colour from resources is used for the normal, visited and active states of all three
        ' links, so their colour does not change after a click.
        Dim buttonfcol = AppHelpers.ParseColor(ResourceStrings.GetString2(17556))
        LoginLink.LinkColor = buttonfcol
        HelpLinkLabel.LinkColor = buttonfcol
        LoginInfoLink.LinkColor = buttonfcol
        LoginLink.VisitedLinkColor = buttonfcol
        HelpLinkLabel.VisitedLinkColor = buttonfcol
        LoginInfoLink.VisitedLinkColor = buttonfcol
        LoginLink.ActiveLinkColor = buttonfcol
        HelpLinkLabel.ActiveLinkColor = buttonfcol
        LoginInfoLink.ActiveLinkColor = buttonfcol
        ' Only the direct children of these four containers get the UI font; see
        ' ApplyFontToControls.
        ApplyFontToControls(TopPanel.Controls)
        ApplyFontToControls(CredentialsLayoutPanel.Controls)
        ApplyFontToControls(PositionLoginPanel.Controls)
        ApplyFontToControls(CredentialsPanel.Controls)

        ' In right-to-left layouts the login icon is turned by 180 degrees, while the other images
        ' here are never rotated.
        Dim RotateType = RotateFlipType.RotateNoneFlipNone
        If AppHelpers.IsRightToLeft Then RotateType = RotateFlipType.Rotate180FlipNone

        If _hasPendingChanges Then
            ContentPanel2.BackgroundImage = AppHelpers.ScaleImageToDpi(My.Resources.ImageAsset06, RotateFlipType.RotateNoneFlipNone)
        Else

            ContentPanel2.BackgroundImage = AppHelpers.ScaleImageToDpi(My.Resources.ImageAsset05, RotateFlipType.RotateNoneFlipNone)

        End If
        LoginIcon.Image = AppHelpers.ScaleImageToDpi(My.Resources.ImageAsset07, RotateType)
        ' With pending changes no credentials are loaded and CurrentStage is left as it was.
        ' Otherwise, a stored user name and password that are both non-empty skip the sign-in form
        ' and start at Account.
        If Not _hasPendingChanges Then
            LoadCredentials()
            If _userName.Length <> 0 AndAlso _password.Length <> 0 Then
                CurrentStage = ExportStage.Account
            End If
        End If
        Dim previous_username As String = CStr(AppHelpers.ReadRegistrySetting(ResourceStrings.GetString2(16658), ""))
        Dim previous_address As String = CStr(AppHelpers.ReadRegistrySetting(ResourceStrings.GetString2(16643), ""))
        ' Select Case True takes only the first true case. The first saved flag preselects
        ' ActionPanel; failing that, the second preselects ContentPanel; failing that, a previous
        ' user name, then a previous address, becomes the destination. Tag 1 marks the preselected
        ' panel for the hover and enable logic.
        Select Case True
            Case Val(AppHelpers.ReadRegistrySetting(ResourceStrings.GetString2(16703), False)) <> 0
                ActionPanel.Tag = 1
                ActionPanel.BackColor = _highlightColor
                _destinationName = BuildCampaignName(True)
            Case Val(AppHelpers.ReadRegistrySetting(ResourceStrings.GetString2(16681), False)) <> 0
                ContentPanel.Tag = 1
                ContentPanel.BackColor = _highlightColor
                _destinationName = BuildCampaignName(False)
            Case previous_username.Length <> 0
                _destinationName = previous_username
            Case previous_address.Length <> 0
                _destinationName = previous_address
        End Select

        ' A single renderer instance is shared by both drop-down menus.
        Dim rend As New AppHelpers.QuameRiaRenderer()
        CampaignMenu.Renderer = rend
        CampaignMenu.Cursor = Cursors.Hand
        AutoResponderMenu.Renderer = rend
        AutoResponderMenu.Cursor = Cursors.Hand
        Dim notebtn = AppHelpers.ScaleImageToDpi(My.Resources.ImageAsset02, RotateFlipType.RotateNoneFlipNone)
        BackPictureBox.Image = notebtn
        NextPictureBox.Image = notebtn
        Compression1Picture.Image = notebtn
        Compression2Picture.Image = notebtn
        StepPictureBox.Image = notebtn
        CredentialsPanel.BackgroundImage = AppHelpers.ScaleImageToDpi(My.Resources.ImageAsset01, RotateFlipType.RotateNoneFlipNone)
        LogoBox.Image = AppHelpers.ScaleImageToDpi(My.Resources.ImageAsset11, RotateFlipType.RotateNoneFlipNone)
        CredentialsImage.Image = AppHelpers.ScaleImageToDpi(My.Resources.ImageAsset10, RotateFlipType.RotateNoneFlipNone)
        Dim arrowImage = AppHelpers.ScaleImageToDpi(My.Resources.ImageAsset09, RotateFlipType.RotateNoneFlipNone)
        ThumbnailPictureBox.Image = arrowImage
        PreviewPictureBox.Image = arrowImage
        Dim hoverImage = AppHelpers.ScaleImageToDpi(My.Resources.ImageAsset12, RotateFlipType.RotateNoneFlipNone)
        IconPictureBox.Image = arrowImage
        ClosePictureBox.Image = arrowImage
        ReportThumbnail1.Image = AppHelpers.ScaleImageToDpi(My.Resources.ImageAsset08, RotateFlipType.RotateNoneFlipNone)
        ReportIcon2Picture.Image = ReportThumbnail1.Image
        ' With _hostMajorVersion = 2 the form grows to a DPI-scaled 622x523 and stays centred.
        ' For example, a 500-wide form gives l = (622 - 500) / 2 = 61, so Left moves 61 pixels
        ' left. The "/" result is a Double and is rounded when stored in an Integer.
        If _hostMajorVersion = 2 Then
            ' The content panel's bottom padding grows by CredentialsFormPanel's height, which
            ' keeps its content clear of that extra height.
            With ContentPanel2
                .Padding = New Padding(.Padding.Left, .Padding.Top, .Padding.Right, .Padding.Bottom + CredentialsFormPanel.Height)
            End With
            CredentialsFormPanel.BackColor = ContentPanel2.BackColor
            Dim w As Integer = AppHelpers.ScaleXToDpi(622)
            Dim h As Integer = AppHelpers.ScaleYToDpi(523)
            Dim l As Integer = (w - Me.Width) / 2
            Dim t As Integer = (h - Me.Height) / 2

            Me.Bounds = New System.Drawing.Rectangle(Me.Left - l, Me.Top - t, w, h)
        End If
        ' Applies the stage chosen above: the action button is relabelled and the matching panel
        ' is shown.
        RefreshExportState()
    End Sub

    ''' <summary>
    ''' Tells the host that the form is shown, passing the form itself and the fixed value 1.
    ''' </summary>
    Private Sub NotifyHostExportShown(ByVal sender As Object, ByVal e As System.EventArgs)
        _pluginHost.ExportFormShown(Me, 1)
    End Sub


    ''' <summary>
    ''' Quantized gets its own text; every other mode, Normal included, shares the default text.
    ''' </summary>
    Private Function GetOptionText(ByVal e As AppHelpers.ImageSaveMode) As String
        Select Case e
            Case AppHelpers.ImageSaveMode.Quantized
                Return AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17564))

            Case Else
                Return AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(20767))
        End Select
    End Function
    ''' <summary>
    ''' Rebuilds the font of labels (LinkLabels count as labels), combo boxes and text boxes with
    ''' AppHelpers.CreateUiFont, keeping each control's size and style. Only the given collection is
    ''' visited, so controls nested in inner containers keep their fonts.
    ''' </summary>
    Private Sub ApplyFontToControls(ByVal e As Control.ControlCollection)
        For Each ctrl As Control In e
            Dim l As Label = TryCast(ctrl, Label)
            If l IsNot Nothing OrElse TypeOf ctrl Is ComboBox OrElse TypeOf ctrl Is TextBox Then
                Dim nfont = AppHelpers.CreateUiFont(ctrl.Font.Size, ctrl.Font.Style)
                ctrl.Font = nfont

            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears every selection and any menu campaign first, then marks ActionPanel with Tag 1 and
    ''' the highlight. The hover handlers then keep it lit, and the Campaign stage enables the
    ''' action button. _destinationName stays empty after the reset.
    ''' </summary>
    Private Sub OnOptionOneClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThumbnailPictureBox.Click, TitleLabel.Click, ActionPanel.Click
        ResetOptionSelection(False, False)
        _selectedMenuCampaign = Nothing

        ActionPanel.Tag = 1
        ActionPanel.BackColor = _highlightColor
        ActionPanel.Refresh()

        SiteExportLabel.Enabled = True

    End Sub

    ''' <summary>
    ''' Same as the first option handler, but marks ContentPanel.
    ''' </summary>
    Private Sub OnOptionTwoClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreviewPictureBox.Click, SubtitleLabel.Click, ContentPanel.Click
        ResetOptionSelection(False, False)
        _selectedMenuCampaign = Nothing

        ContentPanel.Tag = 1
        ContentPanel.BackColor = _highlightColor
        ContentPanel.Refresh()

        SiteExportLabel.Enabled = True


    End Sub
    ''' <summary>
    ''' Clears all four destination panels at once, so a caller can then mark exactly one; Refresh
    ''' repaints each immediately. keepHeader and keepFooter let a menu handler keep its label;
    ''' otherwise the label returns to its default text.
    ''' </summary>
    Private Sub ResetOptionSelection(ByVal keepHeader As Boolean, keepFooter As Boolean)
        _destinationName = ""
        ActionPanel.Tag = 0
        BottomPanel.Tag = 0
        ContentPanel.Tag = 0
        MiddlePanel.Tag = 0
        ActionPanel.BackColor = Color.Transparent
        BottomPanel.BackColor = Color.Transparent
        ContentPanel.BackColor = Color.Transparent
        MiddlePanel.BackColor = Color.Transparent
        ActionPanel.Refresh()
        BottomPanel.Refresh()
        ContentPanel.Refresh()
        MiddlePanel.Refresh()
        If Not keepHeader Then
            HeaderLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(24483))
        End If
        If Not keepFooter Then
            FooterLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(24380))
        End If

    End Sub
    ''' <summary>
    ''' Both menus open at the current screen cursor position on mouse up from their icon or label.
    ''' </summary>
    Private Sub ShowRightMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ClosePictureBox.MouseUp, FooterLabel.MouseUp
        AutoResponderMenu.Show(MousePosition)
    End Sub

    Private Sub ShowLeftMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IconPictureBox.MouseUp, HeaderLabel.MouseUp
        CampaignMenu.Show(MousePosition)
    End Sub

    ''' <summary>
    ''' The reset keeps the header label, which is then set to the chosen item's text, while the
    ''' footer label returns to its default. _destinationName is written after the reset because the
    ''' reset empties it.
    ''' </summary>
    Private Sub OnCampaignMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mitem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If mitem Is Nothing Then Exit Sub
        ' Tag must hold a QuameRiaCampaign; any other type throws InvalidCastException.
        _selectedMenuCampaign = CType(mitem.Tag, QuameRiaCampaign)
        ResetOptionSelection(True, False)
        With Me
            .HeaderLabel.Text = mitem.Text
            .BottomPanel.Tag = 1
            .BottomPanel.BackColor = _highlightColor
        End With
        BottomPanel.Refresh()
        _destinationName = mitem.Text
        SiteExportLabel.Enabled = True
    End Sub

    ''' <summary>
    ''' Mirror of the campaign menu handler, but for MiddlePanel and the footer label; a Tag that is
    ''' not a QuameRiaCampaign throws InvalidCastException here as well.
    ''' </summary>
    Private Sub OnAutoResponderMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mitem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If mitem Is Nothing Then Exit Sub
        _selectedMenuCampaign = CType(mitem.Tag, QuameRiaCampaign)
        ResetOptionSelection(False, True)
        With Me
            .FooterLabel.Text = mitem.Text
            .MiddlePanel.Tag = 1
            .MiddlePanel.BackColor = _highlightColor
        End With
        MiddlePanel.Refresh()
        _destinationName = mitem.Text
        SiteExportLabel.Enabled = True
    End Sub

    ''' <summary>
    ''' All four of these pictures open the same URL from resources.
    ''' </summary>
    Private Sub OnSupportClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles StepPictureBox.Click, NextPictureBox.Click, BackPictureBox.Click, Compression1Picture.Click
        AppHelpers.OpenUrl(ResourceStrings.GetString2(17542))
    End Sub

    ''' <summary>
    ''' Draws a grey 1-pixel frame 2 pixels outside PasswordPanel and ButtonPanel on this panel,
    ''' using their Bounds, which are in parent coordinates. The Return inside Using still disposes
    ''' the pen, and any exception while painting is caught and ignored.
    ''' </summary>
    Private Sub DrawPanelBorders(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PositionLoginPanel.Paint
        Try
            Dim borderColor As Color = Color.FromArgb(179, 179, 179)
            Using borderPen As New Pen(borderColor)
                borderPen.Alignment = PenAlignment.Inset
                Dim rect As Rectangle = PasswordPanel.Bounds
                rect.Inflate(2, 2)
                e.Graphics.DrawRectangle(borderPen, rect)
                rect = ButtonPanel.Bounds
                rect.Inflate(2, 2)
                e.Graphics.DrawRectangle(borderPen, rect)
                Return
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A double click selects the option and then advances through ProcessExportStep, exactly as a
    ''' click on the action button would.
    ''' </summary>
    Private Sub OnOptionOneClickAndProceed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThumbnailPictureBox.DoubleClick, TitleLabel.DoubleClick, ActionPanel.DoubleClick
        OnOptionOneClick(sender, e)
        ProcessExportStep(SiteExportLabel, New EventArgs())
    End Sub

    Private Sub OnOptionTwoClickAndProceed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreviewPictureBox.DoubleClick, SubtitleLabel.DoubleClick, ContentPanel.DoubleClick
        OnOptionTwoClick(sender, e)
        ProcessExportStep(SiteExportLabel, New EventArgs())
    End Sub


    ''' <summary>
    ''' Walks from the control under the mouse up its Parent chain and highlights the first Panel
    ''' found, so hovering a label or picture lights the panel that holds it. A TableLayoutPanel
    ''' also counts as a Panel, so the walk can stop at one.
    ''' </summary>
    Private Sub ApplyPanelBackground(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThumbnailPictureBox.MouseEnter, TitleLabel.MouseEnter, IconPictureBox.MouseEnter, HeaderLabel.MouseEnter, PreviewPictureBox.MouseEnter, SubtitleLabel.MouseEnter, ClosePictureBox.MouseEnter, FooterLabel.MouseEnter, MiddlePanel.MouseEnter, BottomPanel.MouseEnter, ContentPanel.MouseEnter, ActionPanel.MouseEnter
        Dim ctrl As Control = TryCast(sender, Control)
        Do While ctrl IsNot Nothing

            If TypeOf ctrl Is Panel Then
                ctrl.BackColor = _highlightColor
                Return

            End If
            ctrl = ctrl.Parent
            If ctrl Is Nothing Then Return
        Loop
    End Sub

    ''' <summary>
    ''' Uses the same parent walk, but on leave a panel with a nonzero Tag (the selected
    ''' destination) stays highlighted, and any other panel turns transparent.
    ''' </summary>
    Private Sub UpdatePanelBackground(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThumbnailPictureBox.MouseLeave, TitleLabel.MouseLeave, IconPictureBox.MouseLeave, HeaderLabel.MouseLeave, PreviewPictureBox.MouseLeave, SubtitleLabel.MouseLeave, ClosePictureBox.MouseLeave, FooterLabel.MouseLeave, MiddlePanel.MouseLeave, BottomPanel.MouseLeave, ContentPanel.MouseLeave, ActionPanel.MouseLeave
        Dim ctrl As Control = TryCast(sender, Control)
        Do While ctrl IsNot Nothing

            If TypeOf ctrl Is Panel Then
                If Val(ctrl.Tag) = 0 Then
                    ctrl.BackColor = Color.Transparent

                Else
                    ctrl.BackColor = _highlightColor
                End If
                Return

            End If
            ctrl = ctrl.Parent
            If ctrl Is Nothing Then Return
        Loop
    End Sub
    ''' <summary>
    ''' Maps a compression level to JPEG quality: Low gives 25, Medium 50, and High or any other
    ''' value 75.
    ''' </summary>
    Private Sub SetQualityFromLevel(ByVal e As CompressionLevel)
        Select Case e

            Case CompressionLevel.Low
                _jpegQuality = 25

            Case CompressionLevel.Medium
                _jpegQuality = 50

            Case Else
                _jpegQuality = 75
        End Select
    End Sub

    ''' <summary>
    ''' The first Select sets the action button's text and enabled state for the stage, and the
    ''' second swaps in the panel for the stage. The back label is hidden in Export, Account and
    ''' SignIn. Entering Export starts the export unless ExportWorker is already busy, so a repeated
    ''' refresh there does not start a second run.
    ''' </summary>
    Private Sub RefreshExportState()
        Select Case CurrentStage

            Case ExportStage.Account
                LoginStatusLabel2.Text = _userName
                SiteExportLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(23763)) & ResourceStrings.GetString2(17592)
                SiteExportLabel.Enabled = True

            ' With pending changes, the sign-in stage turns the action button into a close button
            ' and disables the back label. Otherwise the button is enabled only when both trimmed
            ' boxes are non-empty, so a password of only spaces keeps it disabled.
            Case ExportStage.SignIn
                If _hasPendingChanges Then
                    SiteExportLabel.Enabled = True
                    SiteExportLabel.EnableUseGreen = False
                    SiteExportLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17572))
                    ExportStatusLabel.Visible = True
                    ExportStatusLabel.Enabled = False
                    CredentialsExportLabel.Enabled = False
                    RememberCheckBox.Visible = False
                Else
                    SiteExportLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(23763)) & ResourceStrings.GetString2(17592)
                    SiteExportLabel.EnableUseGreen = True
                    SiteExportLabel.Enabled = Not (LoginUsernameBox.Text.Trim() = "" OrElse LoginPasswordBox.Text.Trim() = "")
                End If

            ' The button is enabled when any of the four panels has a nonzero Tag, that is, when a
            ' destination is selected.
            Case ExportStage.Campaign
                SiteExportLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(23763)) & ResourceStrings.GetString2(17592)
                SiteExportLabel.Enabled = Not (Val(ActionPanel.Tag) = 0 AndAlso Val(BottomPanel.Tag) = 0 AndAlso Val(ContentPanel.Tag) = 0 AndAlso Val(MiddlePanel.Tag) = 0)

            Case ExportStage.Export
                SiteExportLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17571))
                SiteExportLabel.Enabled = True

            Case ExportStage.Settings
                SiteExportLabel.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18105))
                SiteExportLabel.Enabled = True
        End Select

        Select Case CurrentStage
            Case ExportStage.Export
                ReportIcon1.Visible = CurrentStage = ExportStage.Export
                PlaceInLayoutCell(CredentialsPanel)
            Case ExportStage.SignIn
                PlaceInLayoutCell(PositionLoginPanel)

            Case ExportStage.Account
                PlaceInLayoutCell(CredentialsLayoutPanel)

            Case ExportStage.Campaign
                PlaceInLayoutCell(TopPanel)

            ' When _hostMajorVersion is 2, Settings shows Compression2Panel and resets it with
            ' ShowInitialState; otherwise it shows ProgressLayout.
            Case ExportStage.Settings
                If _hostMajorVersion = 2 Then
                    PlaceInLayoutCell(Compression2Panel)
                    ShowInitialState()
                Else
                    PlaceInLayoutCell(ProgressLayout)
                End If
        End Select
        CredentialsExportLabel.Visible = Not (CurrentStage = ExportStage.Export OrElse CurrentStage = ExportStage.Account OrElse CurrentStage = ExportStage.SignIn)
        If CurrentStage = ExportStage.Export Then
            If ExportWorker.IsBusy Then
                Return
            End If
            StartExport()
        End If

    End Sub
    ''' <summary>
    ''' Swaps a panel into cell column 1, row 1 of LoginLayoutPanel1, and the loop runs once because
    ''' both bounds are 1. The control already in the cell is hidden and moved to the form itself;
    ''' the new panel is then placed in the cell, docked to fill and shown. If the panel was already
    ''' there, it is hidden, re-added and ends visible.
    ''' </summary>
    Private Sub PlaceInLayoutCell(ByVal e As TableLayoutPanel)
        Dim secondcontrolposition As Integer = 1
        Dim firstcontrolposition As Integer = 1
        For zeile = firstcontrolposition To secondcontrolposition
            Dim spaltex = New TableLayoutPanelCellPosition(zeile, secondcontrolposition)
            Dim ctrl As Control = LoginLayoutPanel1.GetControlFromPosition(firstcontrolposition, secondcontrolposition)
            Do Until ctrl Is Nothing

                ctrl.Visible = False
                e.Dock = DockStyle.None
                ctrl.Parent = Me

                Exit Do
            Loop
            e.Parent = LoginLayoutPanel1
            LoginLayoutPanel1.SetCellPosition(e, New TableLayoutPanelCellPosition(firstcontrolposition, secondcontrolposition))
        Next
        e.Dock = DockStyle.Fill
        e.Visible = True
    End Sub

    ''' <summary>
    ''' Back navigation: Campaign returns to Account when credentials were accepted earlier, and to
    ''' SignIn otherwise; Settings and Export both return to Campaign. Any other stage returns early
    ''' without a refresh.
    ''' </summary>
    Private Sub GoToPreviousExportState(ByVal sender As Object, ByVal e As System.EventArgs) Handles CredentialsExportLabel.Click
        Select Case CurrentStage
            Case ExportStage.Campaign
                If _hasCredentials Then
                    CurrentStage = ExportStage.Account
                Else
                    CurrentStage = ExportStage.SignIn
                End If
            Case ExportStage.Settings
                CurrentStage = ExportStage.Campaign
            Case ExportStage.Export
                CurrentStage = ExportStage.Campaign
            Case Else
                Return
        End Select
        RefreshExportState()
    End Sub

    ''' <summary>
    ''' Forward navigation for the action button: each case sets the next stage, and
    ''' RefreshExportState at the end shows it. Cases that stay on the current stage return before
    ''' the refresh.
    ''' </summary>
    Private Sub ProcessExportStep(ByVal sender As Object, ByVal e As System.EventArgs) Handles SiteExportLabel.Click
        Select Case CurrentStage
            Case ExportStage.SignIn
                ' With pending changes, the button only closes the form.
                If _hasPendingChanges Then
                    Close()
                Else
                    If LoginUsernameBox.Text.Trim() = "" Then
                        LoginUsernameBox.Focus()
                        _pluginHost.HostMsgBox(Me, AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17576), ResourceStrings.GetString2(21194)), MsgBoxStyle.Exclamation)
                        Return
                    End If
                    If LoginPasswordBox.Text.Trim() = "" Then
                        LoginPasswordBox.Focus()
                        _pluginHost.HostMsgBox(Me, AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17472)), MsgBoxStyle.Exclamation)
                        Return
                    End If
                    ' SelectCampaign checks the trimmed credentials and reports progress on
                    ' LoginProgressLabel; on failure the user stays on the sign-in form.
                    If Not SelectCampaign(LoginUsernameBox.Text.Trim(), LoginPasswordBox.Text.Trim(), LoginProgressLabel) Then
                        Return
                    End If
                    ' When Remember is unchecked, stored credentials are cleared before the new
                    ' values are kept. When it is checked, they are saved only after _userName and
                    ' _password hold the new values.
                    If Not RememberCheckBox.Checked Then
                        ClearCredentials()
                    End If
                    _hasCredentials = True
                    _password = LoginPasswordBox.Text.Trim()
                    _userName = LoginUsernameBox.Text.Trim()
                    If RememberCheckBox.Checked Then
                        SaveCredentials("")
                    End If
                    CurrentStage = ExportStage.Campaign
                End If

            Case ExportStage.Account
                ' The known credentials are checked again with progress shown on ProgressLabel,
                ' and a failure leaves the stage at Account.
                If Not SelectCampaign(_userName, _password, ProgressLabel) Then
                    Return
                End If
                CurrentStage = ExportStage.Campaign

            Case ExportStage.Campaign
                CurrentStage = ExportStage.Settings

            Case ExportStage.Settings
                CurrentStage = ExportStage.Export

            ' During Export the action button cancels: it sets _cancelRequested, asks ExportWorker
            ' to cancel and closes the form with DialogResult.Cancel. The Return skips both the
            ' refresh and the Settings check below.
            Case ExportStage.Export
                _cancelRequested = True
                ExportWorker.CancelAsync()
                SiteExportLabel.Enabled = False
                CredentialsExportLabel.Enabled = True
                Me.Cursor = Cursors.Default
                DialogResult = DialogResult.Cancel
                Close()
                Return
        End Select
        RefreshExportState()
        ' The ShowProgress(True) step runs only once: _isProgressShown is set right after it, so
        ' later visits to Settings skip it. It also runs only in the single-panel layout and
        ' only when RefreshWorker is idle.
        If CurrentStage = ExportStage.Settings AndAlso _hostMajorVersion < 2 AndAlso Not RefreshWorker.IsBusy AndAlso Not _isProgressShown Then
            ShowProgress(True)
            _isProgressShown = True
        End If
    End Sub

    ''' <summary>
    ''' Opens a URL taken from resources.
    ''' </summary>
    Private Sub OnLoginLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LoginLink.LinkClicked
        AppHelpers.OpenUrl(ResourceStrings.GetString2(17529))
    End Sub

    ''' <summary>
    ''' Opens a second URL taken from resources.
    ''' </summary>
    Private Sub OnLoginInfoLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LoginInfoLink.LinkClicked
        AppHelpers.OpenUrl(ResourceStrings.GetString2(17432))
    End Sub

End Class
