Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' The font family box, placed in a ToolStripControlHost and inserted at the first position of
    ''' TextPanel during load.
    ''' </summary>
    Private WithEvents icbFontFamily As FontListComboBox
    ''' <summary>
    ''' The font size box, hosted by m_oHostFontSize right after the family box in TextPanel.
    ''' </summary>
    Private WithEvents cbxFontSize As ComboBox
    ''' <summary>
    ''' True only while the load-time LoadDocument call runs; it is set just before that call and
    ''' cleared right after.
    ''' </summary>
    Private m_bIsLoadTemplate As Boolean
    ''' <summary>
    ''' True from the end of initialization until the saved window position, size and state have
    ''' been applied, then cleared.
    ''' </summary>
    Private m_bSkipCoorRegSave As Boolean
    ''' <summary>
    ''' Together with m_bTPDocComplete, ends the load-time wait loop once both are True.
    ''' </summary>
    Private m_bDocComplete As Boolean
    ''' <summary>
    ''' Stays at its default unless the command-line argument is the one that selects Ms2007; it is
    ''' then passed to LoadDocument.
    ''' </summary>
    Private m_eRunMode As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum
    Private m_oHostFontList As ToolStripControlHost
    Private m_oHostFontSize As ToolStripControlHost
    ''' <summary>
    ''' Renderer for tspUndo, kept in a field unlike the shared renderers that load creates as
    ''' locals.
    ''' </summary>
    Private m_oZoomUndoRenderer As AppUtilities.ZoomRenderer
    ''' <summary>
    ''' Handed to FieldsBrowser as its ObjectForScripting right after the editor template loads.
    ''' </summary>
    Private m_ofsTPNotifications As ObjectForScriptingTitlePreheader
    ''' <summary>
    ''' Becomes MainBrowser's ObjectForScripting only after the document-complete wait has ended.
    ''' </summary>
    Private m_objBrowserEvents As ObjectForScriptingMainBrowser
    'Library ids of the "add new" tiles (real library items have positive ids)
        Private Const TEXTLIBRARY_ADDNEW As Integer = -1
        Private Const BUTTONLIBRARY_ADDNEW As Integer = -2
        Private Const SOCIALLIBRARY_ADDNEW As Integer = -3
        Private Const IMAGELIBRARY_DRAG_FROM_PC As Integer = -4

    ''' <summary>
    ''' Builds the editor window in a fixed order. It rescales, checks registration, seeds settings,
    ''' creates the model and browser, waits briefly for the browsers, sets up fonts, toolbars,
    ''' colours and library tiles, loads the command-line session and restores window geometry.
    ''' Loading-screen status lines are pushed between these stages.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        AppUtilities.RescaleForm(Me, m_snLastDpi, False)

        Dim eRegState As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset

        ' Every branch makes the same VerifyRegistration(False) call, so the result does not
        ' depend on the random draw.
        Dim iRnd As Integer = New Random().Next(1, 4)
        Select Case iRnd
            Case 1
                eRegState = My.Application.VerifyRegistration(False)
            Case 2
                eRegState = My.Application.VerifyRegistration(False)
            Case 3
                eRegState = My.Application.VerifyRegistration(False)
            Case 4
                eRegState = My.Application.VerifyRegistration(False)
        End Select

        ' A registration state of zero or less passes True to SetPanelVisibility; positive states
        ' pass False.
        SetPanelVisibility(eRegState <= 0)

        RefreshRegistrationState()

        Icon = My.Resources.ifj
        ApplyFonts()
        My.Application.SetLoadingStatus(StringFormatter.Format("loading.configurationservice,,", New String() {}), False)

        AppUtilities.StopFrequencyCounter()
        DisplayFrequencyCounter(False)
        SetWindowTitle(String.Empty)
        Dim sDeviceType As String = CStr(AppUtilities.GetSetting("device_type", String.Empty))
        ' A device_type of "0" or "-1" zeroes the stored canvas width. The next check then
        ' rewrites width, height and variance from the StyleModel defaults.
        If sDeviceType = "0" OrElse sDeviceType = "-1" Then
            AppUtilities.SaveSetting("CANVAS_SIZE_WIDTH", 0)
        End If
        ' Also covers a first run with no stored width, since the read defaults to 0.
        If AppUtilities.GetSetting("CANVAS_SIZE_WIDTH", 0) = 0 Then
            AppUtilities.SaveSetting("CANVAS_SIZE_WIDTH", StyleModel.GetDefaultCanvasWidth())
            AppUtilities.SaveSetting("CANVAS_SIZE_HEIGHT", StyleModel.GetDefaultCanvasHeight())
            AppUtilities.SaveSetting("CANVAS_SIZE_VARIANCE", StyleModel.GetDefaultCanvasVariance())
        End If

        My.Application.SetLoadingStatus(StringFormatter.Format("loading.browserengine,,", New String() {}), False)

        ' Stored canvas width, height and variance are cast to StyleModel.ThemeColor for the
        ' constructor; the steps above ensure a width has been stored.
        Document = New StyleModel(MainBrowser,
                                  CType(AppUtilities.GetSetting("CANVAS_SIZE_WIDTH", StyleModel.GetDefaultCanvasWidth()), StyleModel.ThemeColor),
                                  CType(AppUtilities.GetSetting("CANVAS_SIZE_HEIGHT", StyleModel.GetDefaultCanvasHeight()), StyleModel.ThemeColor),
                                  CType(AppUtilities.GetSetting("CANVAS_SIZE_VARIANCE", StyleModel.GetDefaultCanvasVariance()), StyleModel.ThemeColor), True)
        ' The browser starts on the model's default HTML before the overlay handlers are attached
        ' and before the wait loop below.
        MainBrowser.DocumentText = Document.sDefaultBrowserHtml
        ' Keeps the overlay aligned with tlpStyles whenever it resizes or moves.
        AddHandler tlpStyles.SizeChanged, AddressOf UpdateOverlayBounds
        AddHandler tlpStyles.LocationChanged, AddressOf UpdateOverlayBounds

        RestartLibraryTimer()
        LoadEditorTemplate()
        FieldsBrowser.ObjectForScripting = m_ofsTPNotifications

        UndoRedo = New UndoHistory(Me)

        My.Application.SetLoadingStatus(StringFormatter.Format("loading.initializingengine,,", New String() {}), False)

        'It may be possible that document completed event will not happen in time.
        'If event didn't fire after the a certain amount,of time
        'Move forward with the initialization of the module

        Const iDocCompleteTimeOutMs As Int32 = 2000 '2 seconds should be exeggerated for document complete

        ' The deadline is the current tick count plus 2000 ms. With a tick of 10,000, the loop
        ' gives up once the count passes 12,000, even if one browser has not reported completion.
        Dim iTimeOutAtMs As UInt64 = CULng(AppUtilities.GetTickCount() + iDocCompleteTimeOutMs)
        While (Not m_bDocComplete OrElse Not m_bTPDocComplete)
            ' DoEvents keeps messages flowing so completion can be signalled while this method
            ' still holds the UI thread.
            Application.DoEvents()
            If AppUtilities.GetTickCount() > iTimeOutAtMs Then
                Exit While
            End If
        End While

        ' Attached after the wait, whether the wait ended by completion or by timeout.
        MainBrowser.ObjectForScripting = m_objBrowserEvents
        Document.dlgInLineTextEditRefreshBehaviour = LocaleSettings.DoNotRefresh

        FocusEditFields()
        AttachWindowHandlers()
        AppUtilities.SetStyleTypes()
        ' The box is sized and docked to fill its host before the host goes into TextPanel, ahead
        ' of the size box.
        m_oHostFontList.Size = New Size(icbFontFamily.Width, icbFontFamily.Height)
        icbFontFamily.Dock = DockStyle.Fill
        m_oHostFontList.Margin = Padding.Empty
        m_oHostFontList.Padding = Padding.Empty
        TextPanel.Items.Insert(0, m_oHostFontList)

        ' Reads the Google-fonts flag as it stands now. SetupUseAdvancedGoogle, which sets it from
        ' AdvancedMode, runs only near the end of this method.
        If AppUtilities.glb_bFontUseGoogleFonts = True Then ' Sites 
            Dim sRootFont As AppUtilities.FontInfo

            ' Header keys are the item index where each group begins: the sites header at 0, then
            ' a placeholder item and the web-safe fonts.
            icbFontFamily.Headers.Add(0, New FontListItem("fonts.sites,,"))
            icbFontFamily.Items.Add(StringTable.GetString("", 61008))

            For Each de As KeyValuePair(Of String, AppUtilities.FontInfo) In AppUtilities.glb_sdcHtmlFonts
                sRootFont = de.Value
                If sRootFont.FontType = AppUtilities.FontOrigin.WebSafeFont Then
                    ' Each entry shows the font name, is marked as not localized and carries its
                    ' FontFamily in Tag.
                    Dim obj As FontListItem = New FontListItem(sRootFont.Name, True)
                    obj.Localized = False
                    obj.Tag = sRootFont.FontFamily
                    icbFontFamily.Items.Add(obj)
                End If
            Next

            ' The key is the current item count. For example, with 3 web-safe fonts the items 0 to
            ' 3 include the placeholder, so the Google header sits at 4.
            icbFontFamily.Headers.Add(icbFontFamily.Items.Count, New FontListItem("fonts.google,,"))
            icbFontFamily.Items.Add(StringTable.GetString("", 61008))

            For Each de As KeyValuePair(Of String, AppUtilities.FontInfo) In AppUtilities.glb_sdcHtmlFonts
                sRootFont = de.Value
                If sRootFont.FontType = AppUtilities.FontOrigin.GoogleFont Then
                    Dim obj As FontListItem = New FontListItem(sRootFont.Name, True)
                    obj.Localized = False
                    obj.Tag = sRootFont.FontFamily
                    icbFontFamily.Items.Add(obj)
                End If
            Next
        Else
            ' Without the flag only web-safe fonts are listed, with no headers or placeholders,
            ' and the drop-down gets a fixed scaled height of 700.
            For Each de As KeyValuePair(Of String, AppUtilities.FontInfo) In AppUtilities.glb_sdcHtmlFonts
                Dim sRootFont As AppUtilities.FontInfo = de.Value
                If sRootFont.FontType = AppUtilities.FontOrigin.WebSafeFont Then
                    Dim obj As FontListItem = New FontListItem(sRootFont.Name, True)
                    obj.Localized = False
                    obj.Tag = sRootFont.FontFamily
                    icbFontFamily.Items.Add(obj)
                End If
            Next
            icbFontFamily.DropDownHeight = DpiScaler.Scale(700)
        End If

        icbFontFamily.DropDownWidth = DpiScaler.Scale(500)
        icbFontFamily.FontListStyle = FontListComboBox.FontListStyleType.MainForm
        icbFontFamily.AllItems = AppUtilities.AllFontsCaption
        icbFontFamily.FontsUsedInFile = AppUtilities.FontsUsedInFileCaption

        ' Sizes 1 to 7, with "-" as the last entry.
        cbxFontSize.Items.Add("1")
        cbxFontSize.Items.Add("2")
        cbxFontSize.Items.Add("3")
        cbxFontSize.Items.Add("4")
        cbxFontSize.Items.Add("5")
        cbxFontSize.Items.Add("6")
        cbxFontSize.Items.Add("7")
        cbxFontSize.Items.Add("-")
        cbxFontSize.Width = DpiScaler.Scale(64)
        m_oHostFontSize.Size = New Size(cbxFontSize.Width, cbxFontSize.Height)
        cbxFontSize.Dock = DockStyle.Fill
        ' A scaled 4-pixel left margin separates the size box from the family box.
        m_oHostFontSize.Margin = New Padding(DpiScaler.Scale(4), 0, 0, 0)
        m_oHostFontSize.Padding = Padding.Empty
        TextPanel.Items.Insert(1, m_oHostFontSize)

        My.Application.SetLoadingStatus(StringFormatter.Format("loading.menuinterface,,", New String() {}), False)
        LoadToolbarImages()
        ApplyToolStripImages(ToolPanel1, StringTable.GetString("", 62758))
        ApplyToolStripImages(ToolPanel2, StringTable.GetString("", 58427))
        ApplyToolStripImages(ToolPanel3, k_strTagButtonFunction_Toggle)
        ApplyToolStripImages(ToolPanel4, StringTable.htk("", 59777))
        ApplyToolStripImages(BlockPanel, "")
        SetupUndoRedoButtons()
        AddFormatButtons()
        BuildDropDownMenu()

        HostColorPickerInDropDown(FontForeColorButton, DropDownForeColorPicker)
        HostColorPickerInDropDown(FontBackColorButton, DropDownBackColorPicker)

        KeyboardHook.Install()

        ' One renderer is shared by both context menus; a second, grey-accented one is shared by
        ' the text, tool and block strips.
        Dim oRenderer As New AppUtilities.ToolStripRenderer
        PageContextMenu.Renderer = oRenderer
        BlockEditorContextMenu.Renderer = oRenderer

        Dim oVistaRendered As New AppUtilities.ToolStripRenderer(True, AppUtilities.SPECIAL_GREY)
        oVistaRendered.AccentColour = AppUtilities.SPECIAL_GREY
        TextPanel.Renderer = oVistaRendered
        ToolPanel1.Renderer = oVistaRendered
        ToolPanel2.Renderer = oVistaRendered
        ToolPanel3.Renderer = oVistaRendered
        ToolPanel4.Renderer = oVistaRendered
        BlockPanel.Renderer = oVistaRendered

        m_oZoomUndoRenderer = New AppUtilities.ZoomRenderer
        tspUndo.Renderer = m_oZoomUndoRenderer

        My.Application.SetLoadingStatus(StringFormatter.Format("loading.preparingmenusandlibraries,,", New String() {}), False)

        ' A second lookup is tried when the first gives no friendly name. Concatenating with
        ' String.Empty makes a Nothing name compare as empty.
        m_tBrowserInfo = AppUtilities.GetApplicationInfo(StringTable.GetString("", 61858))
        If (String.Empty & m_tBrowserInfo.FriendlyName) = String.Empty Then
            m_tBrowserInfo = AppUtilities.GetApplicationInfo(StringTable.GetString("", 62493))
        End If
        m_tEmailInfo = AppUtilities.GetApplicationInfo(StringTable.GetString("", 61772))
        m_tTxtInfo = AppUtilities.GetApplicationInfo(StringTable.GetString("", 60291))

        BackColor = AppUtilities.TOOL_INTERFACE_COLOUR

        pnlStyleTools.BackColor = AppUtilities.TOOL_INTERFACE_COLOUR

        BlocksComboBox.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        BlocksComboBox.ForeColor = Color.White
        ContentComboBox1.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        ContentComboBox1.ForeColor = Color.White
        ContentComboBox3.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        ContentComboBox3.ForeColor = Color.White
        ContentComboBox2.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        ContentComboBox2.ForeColor = Color.White
        ContentComboBox4.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        ContentComboBox4.ForeColor = Color.White

        ' Labels in pnlStyles get white text on a transparent background and picture boxes only a
        ' transparent background; other controls are left as they are.
        For Each oControl As Control In pnlStyles.Controls
            If TypeOf oControl Is Label Then
                oControl.ForeColor = Color.White
                oControl.BackColor = Color.Transparent
            ElseIf TypeOf oControl Is PictureBox Then
                oControl.BackColor = Color.Transparent
            End If
        Next

        tlpStyles.BackColor = Color.Transparent

        StyleBackColorLabel.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        StylePaletteLabel.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        StyleExpandLabel.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        SavePagePicture.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        DeletePagePicture.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        StyleExtraPicture.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR

        icbFontFamily.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        icbFontFamily.ForeColor = Color.White
        cbxFontSize.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        cbxFontSize.ForeColor = Color.White
        LibrariesTitleLabel.ForeColor = Color.White
        StylesTitleLabel.ForeColor = Color.White

        PageBackColorCombo.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        PageBackColorCombo.ForeColor = Color.White
        PageBackColorCombo.CueText = AppUtilities.USERINSTRUCT_STYLESAVE

        LogoPanel.BackColor = Color.White
        MenuExportPanel.BackColor = Color.White
        MenuHelpPanel.BackColor = Color.White
        MenuNewPanel.BackColor = Color.White
        MenuExtraPanel1.BackColor = Color.White
        MenuExtraPanel2.BackColor = Color.White
        MenuOpenPanel.BackColor = Color.White
        MenuPreviewPanel.BackColor = Color.White
        MenuSavePanel.BackColor = Color.White

        cbxTATextSizes.ForeColor = Color.White

        ContentComboBox4.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        ' Each library search button takes the same style-menu background as its combo box.
        SocialsSearchButton.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        ContentComboBox2.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        ButtonsSearchButton.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        ContentComboBox3.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        ImagesSearchButton.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        BlocksComboBox.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        BlocksSearchButton.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        ContentComboBox1.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        TextsSearchButton.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR

        ' Each header panel copies the colour of the library panel it sits over.
        BlocksHeaderPanel.BackColor = BlocksPanel.BackColor
        ImagesHeaderPanel.BackColor = ContentPanel3.BackColor
        TextsHeaderPanel.BackColor = ContentPanel1.BackColor
        ButtonsHeaderPanel.BackColor = ContentPanel2.BackColor
        SocialsHeaderPanel.BackColor = ContentPanel4.BackColor

        tlpTPFields.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        templateBox.BackColor = AppUtilities.TOOL_INTERFACE_COLOUR

        btnTempSaveAs.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        btnTempImportTemplate.BackColor = AppUtilities.STYLEMENU_BACKGROUNDCOLOUR
        MelroliaTPAdvLibButton.BackColor = AppUtilities.SPECIAL_TEMPLATETOOL_BUTTON_COLOUR
        MelroliaTPAdvStyleButton.BackColor = AppUtilities.SPECIAL_TEMPLATETOOL_BUTTON_COLOUR
        MelroliaTPAdvSelectorButton.BackColor = AppUtilities.SPECIAL_TEMPLATETOOL_BUTTON_COLOUR
        ' tlpStyles goes at BlocksComboBox's left edge, 21 scaled pixels below tlpStyleSave.
        tlpStyles.Location = New Point(BlocksComboBox.Location.X, tlpStyleSave.Bottom + DpiScaler.Scale(21))

        cbxTATextSizes.DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable

        ' The style panel's open state is restored before its height, image and position are
        ' computed from it.
        m_bIsStyleOpen = CBool(AppUtilities.GetSetting("is_style_open", False))
        UpdateStylePanelHeight()
        RefreshStyleImage(True)
        PositionStylePanel()
        TextPanel.BackColor = Me.BackColor
        ' Each strip gets the form colour plus an overflow button with the same heading text and
        ' an interface-coloured drop-down.
        With TextPanel.OverflowButton
            .Text = StringFormatter.Format("toolstrip.toolbartitle.texttoolsheading,,", New String() {})
            .DropDown.BackColor = AppUtilities.TOOL_INTERFACE_COLOUR
        End With
        ToolPanel1.BackColor = Me.BackColor
        With ToolPanel1.OverflowButton
            .Text = StringFormatter.Format("toolstrip.toolbartitle.texttoolsheading,,", New String() {})
            .DropDown.BackColor = AppUtilities.TOOL_INTERFACE_COLOUR
        End With
        ToolPanel2.BackColor = Me.BackColor
        With ToolPanel2.OverflowButton
            .Text = StringFormatter.Format("toolstrip.toolbartitle.texttoolsheading,,", New String() {})
            .DropDown.BackColor = AppUtilities.TOOL_INTERFACE_COLOUR
        End With
        ToolPanel3.BackColor = Me.BackColor
        With ToolPanel3.OverflowButton
            .Text = StringFormatter.Format("toolstrip.toolbartitle.texttoolsheading,,", New String() {})
            .DropDown.BackColor = AppUtilities.TOOL_INTERFACE_COLOUR
        End With
        ToolPanel4.BackColor = Me.BackColor
        With ToolPanel4.OverflowButton
            .Text = StringFormatter.Format("toolstrip.toolbartitle.texttoolsheading,,", New String() {})
            .DropDown.BackColor = AppUtilities.TOOL_INTERFACE_COLOUR
        End With
        BlockPanel.BackColor = Me.BackColor
        With BlockPanel.OverflowButton
            .Text = StringFormatter.Format("toolstrip.toolbartitle.texttoolsheading,,", New String() {})
            .DropDown.BackColor = AppUtilities.TOOL_INTERFACE_COLOUR
        End With
        tspUndo.BackColor = Me.BackColor
        ' The drag handle form is created once here and kept hidden until needed.
        BlockDragHandler = New DragHandleForm
        BlockDragHandler.Hide()

        My.Application.SetLoadingStatus(StringFormatter.Format("loading.hintsenginewhichmaydelaystartup,,", New String() {}), False)

        BlocksComboBox.AutoCompleteSource = AutoCompleteSource.ListItems
        BlocksComboBox.AutoCompleteMode = AutoCompleteMode.SuggestAppend

        My.Application.SetLoadingStatus(StringFormatter.Format("loading.registeringeasydropeventtoolsets,,", New String() {}), False)

        ContentComboBox1.AutoCompleteSource = AutoCompleteSource.ListItems
        ContentComboBox1.AutoCompleteMode = AutoCompleteMode.SuggestAppend

        ContentPicture1.Cursor = CursorHelper.GetHandCursor(Me.Cursor)
        ' Tagged as the add-new tile of the text library. Its move, up and down mouse events each
        ' go to a separate handler.
        ContentPicture1.Tag = TEXTLIBRARY_ADDNEW
        ContentPicture1.Image = CreateViewButtonImage(False, MelroliaLibraryViewEnum.Texts, 0)
        AddHandler ContentPicture1.MouseMove, AddressOf OnLibraryItemMouseDown
        AddHandler ContentPicture1.MouseUp, AddressOf ShowItemContextMenu
        AddHandler ContentPicture1.MouseDown, AddressOf OnItemDragStart

        My.Application.SetLoadingStatus(StringFormatter.Format("loading.registeringeasydropeventsocial,,", New String() {}), False)

        ContentComboBox3.AutoCompleteSource = AutoCompleteSource.ListItems
        ContentComboBox3.AutoCompleteMode = AutoCompleteMode.SuggestAppend

        ContentPicture3.Image = CreateViewButtonImage(False, MelroliaLibraryViewEnum.Images, 0)
        ContentPicture3.Cursor = CursorHelper.GetHandCursor(Me.Cursor)
        ' The images tile is tagged as the drag-from-PC entry rather than an add-new one.
        ContentPicture3.Tag = IMAGELIBRARY_DRAG_FROM_PC
        AddHandler ContentPicture3.MouseMove, AddressOf OnImageMouseMove
        AddHandler ContentPicture3.MouseUp, AddressOf pcbLibrary_MouseUp
        AddHandler ContentPicture3.MouseDown, AddressOf pcbLibrary_MouseDown

        My.Application.SetLoadingStatus(StringFormatter.Format("loading.registeringeasydropeventbutton,,", New String() {}), False)

        ContentComboBox2.AutoCompleteSource = AutoCompleteSource.ListItems
        ContentComboBox2.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        ContentPicture2.Cursor = CursorHelper.GetHandCursor(Me.Cursor)
        ContentPicture2.Tag = BUTTONLIBRARY_ADDNEW
        ContentPicture2.Image = CreateViewButtonImage(False, MelroliaLibraryViewEnum.Buttons, 0)
        AddHandler ContentPicture2.MouseMove, AddressOf OnButtonMouseMove
        AddHandler ContentPicture2.MouseUp, AddressOf ShowButtonContextMenu
        AddHandler ContentPicture2.MouseDown, AddressOf OnButtonMouseDown

        My.Application.SetLoadingStatus(StringFormatter.Format("loading.registeringeasydropeventforms,,", New String() {}), False)

        ContentComboBox4.AutoCompleteSource = AutoCompleteSource.ListItems
        ContentComboBox4.AutoCompleteMode = AutoCompleteMode.SuggestAppend

        ContentPicture4.Cursor = CursorHelper.GetHandCursor(Me.Cursor)
        ContentPicture4.Tag = SOCIALLIBRARY_ADDNEW
        ContentPicture4.Image = CreateViewButtonImage(False, MelroliaLibraryViewEnum.Socials, 0)
        AddHandler ContentPicture4.MouseMove, AddressOf Social_MouseMove
        AddHandler ContentPicture4.MouseUp, AddressOf ShowItemContextMenu2
        AddHandler ContentPicture4.MouseDown, AddressOf OnItemMouseDown

        SetLibraryView(MelroliaLibraryViewEnum.Blocks)
        cbxDeviceWidthFreq.ForeColor = AppUtilities.SPECIAL_GREY

        ' GetCommandLineArgs puts the executable path at index 0. The upper bound is above 0 only
        ' when an argument was passed, and index 1 is then the first one.
        Dim sArgs() As String = Environment.GetCommandLineArgs
        If sArgs.GetUpperBound(0) > 0 Then
            m_sCmdLineArgs = StringFormatter.SafeString(sArgs(1))
        End If

        Dim bIsLoadLastSession As Boolean = True
        Dim eDefaultSession As ExportKind = ExportKind.FactoryDefault
        ' Five listed arguments and an empty one keep the last-session load. One further argument
        ' also sets the run mode to Ms2007, and any other argument skips the load.
        Select Case m_sCmdLineArgs
            Case StringTable.GetString("", 59050), StringTable.GetString("", 58232), StringTable.GetString("", 62445), StringTable.GetString("", 57837), StringTable.GetString("", 57880)
            Case StringTable.GetString("", 61602)
                m_eRunMode = msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum.Ms2007
            Case String.Empty
            Case Else
                bIsLoadLastSession = False
        End Select

        ApplyButtonTags()
        ' eDefaultSession is always FactoryDefault here, so the flag is True for the LoadDocument
        ' call and reset straight after.
        m_bIsLoadTemplate = (eDefaultSession = ExportKind.FactoryDefault)
        If bIsLoadLastSession Then LoadDocument(eDefaultSession, True, m_eRunMode, "", False)
        m_bIsLoadTemplate = False

        If AppUtilities.glb_bLicenceRefNoMsg = True Then
            LibrariesTitleLabel.Cursor = Cursors.Hand
        End If

        MainToolTip.OwnerDraw = True
        LibrariesElements.HeaderType = StyleLibraryControl.HeaderKind.Library
        StylesElements.HeaderType = StyleLibraryControl.HeaderKind.Style
        jai.HeaderType = StyleLibraryControl.HeaderKind.Selector

        My.Application.SetLoadingStatus(StringFormatter.Format("loading.templatewizardinterface,,", New String() {}), False)

        LoadPreviewIcons()
        SetupTemplateEditing(True)
        ' Undo and redo start disabled, with their images updated to the disabled state; paste
        ' ends up enabled only if CanPasteFromClipboard.
        UndoButton.Enabled = False
        RedoButton.Enabled = False
        UpdateItemImageForState(UndoButton)
        UpdateItemImageForState(RedoButton)
        CopyButton.Enabled = False
        PasteButton.Enabled = False
        PasteButton.Enabled = CanPasteFromClipboard
        TextPanel.CanOverflow = True
        ToolPanel1.CanOverflow = True
        ToolPanel2.CanOverflow = True
        ToolPanel3.CanOverflow = True
        ToolPanel4.CanOverflow = True
        BlockPanel.CanOverflow = True

        ' From here the Google-fonts flag follows AdvancedMode; the font list above was built from
        ' its earlier value.
        SetupUseAdvancedGoogle()

        m_bLoaded = True
        ' Set before the geometry restore and cleared once it is done.
        m_bSkipCoorRegSave = True

        My.Application.SetLoadingStatus(StringFormatter.Format("loading.containerizingreadytousermode,,", New String() {}), False)

        ' Holding Ctrl during start skips restoring window state, position and size.
        If My.Computer.Keyboard.CtrlKeyDown = False Then
            Dim eWindowState As FormWindowState = CType(AppUtilities.GetSetting("display_window_state", FormWindowState.Maximized), FormWindowState)
            Dim sLast As String = CStr(AppUtilities.GetSetting("display_window_size", String.Empty))
            ' A non-empty value is split on "|" into x, y, width and height. For example,
            ' "100|50|1280|800" gives location (100,50) and size 1280x800; any other number of
            ' parts skips the restore, and Val turns non-numeric parts into 0.
            If sLast.Length Then
                Dim sEntries() As String = sLast.Split("|"c)
                If sEntries.Length = 4 Then
                    ' Saved geometry is used only when the stored screen count equals the current
                    ' one.
                    If AppUtilities.GetSetting("last_screen_count", 0) = Screen.AllScreens.Length Then
                        Location = New Point(CInt(Val(sEntries(0))), CInt(Val(sEntries(1))))
                        Size = New Size(CInt(Val(sEntries(2))), CInt(Val(sEntries(3))))
                    Else
                        'Screen returned has changed. Maximizing to given screen size seems to fail
                        'So set screen position coordinates to 0,0 for fall back
                        Location = New Point(0, 0)
                        Size = MinimumSize
                    End If
                End If
            End If

            If eWindowState = FormWindowState.Maximized Then
                Dim iLastScreen As Integer = CInt(AppUtilities.GetSetting("last_screen_active", 0))

                If iLastScreen >= 0 AndAlso iLastScreen < Screen.AllScreens.Length Then
                    eWindowState = FormWindowState.Maximized
                End If

            End If
            ' The state is applied after location and size and defaults to Maximized when nothing
            ' is stored.
            WindowState = eWindowState
        End If
        m_bSkipCoorRegSave = False

        AppUtilities.g_BrowserEventSink = New AppUtilities.BrowserEventSink(Me)
        ' The text drag timer fires every 250 ms.
        TextDragTimer.Interval = 250

        ' IsLoaded becomes true only after the UI set-up; the jump list, session backup and font
        ' list build follow it.
        My.Application.IsLoaded = True

        RebuildTaskbarJumpList()
        AppUtilities.SetupSessionBackupHandlerSystem()
        StartFontListBuild()

        ' States below 1 store a setting, the same condition as the panel visibility check at the
        ' start for integral states.
        If eRegState < 1 Then
            AppUtilities.SaveSetting(StringTable.GetString("", 63315), True)
        End If

    End Sub

    ''' <summary>Shows the time the start took (since the process started) in the window title; False leaves the title as it is.</summary>
    Private Sub DisplayFrequencyCounter(ByVal bShow As Boolean)
        ' Load passes False, so the title stays as SetWindowTitle left it. With True and a start
        ' 1,234.6 ms ago, " [1235 ms]" is appended.
        If Not bShow Then Return
        Text &= " [" & CLng((Now - Process.GetCurrentProcess().StartTime).TotalMilliseconds) & " ms]"
    End Sub

    ''' <summary>
    ''' The Google fonts are offered (AppUtilities.glb_bFontUseGoogleFonts) in the advanced mode; using
    ''' one still asks for the "Use Google Fonts" preference (ApplyStyleSelection).
    ''' </summary>
    Private Sub SetupUseAdvancedGoogle()
        ' Runs after the font list is built, so the new value affects only later reads of the
        ' flag.
        AppUtilities.glb_bFontUseGoogleFonts = AppUtilities.AdvancedMode
    End Sub

End Class
