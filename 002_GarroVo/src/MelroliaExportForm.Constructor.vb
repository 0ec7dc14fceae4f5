Imports System.Runtime.InteropServices

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Raised by WinForms on the UI thread; created disabled with a 500 ms interval in the
    ''' constructor.
    ''' </summary>
    Private WithEvents WindowMoveTimer As Timer
    Private KeyboardHook As BackgroundLoader
    Private m_bAutoSaveRtl As Boolean
    Private m_bWin7OrMore As Boolean
    Private m_bWelcomeInitRtl As Boolean
    Private m_bBlockNavigation As Boolean
    ''' <summary>
    ''' Handle of the next window in the clipboard viewer chain, as returned by SetClipboardViewer.
    ''' WndProc forwards each WM_DRAWCLIPBOARD to it, and replaces it when WM_CHANGECBCHAIN reports
    ''' that this window left the chain.
    ''' </summary>
    Private m_iPtrNextClipBoardViewerHWnd As IntPtr
    Private m_sDebugFile As String = String.Empty
    Private m_iTextZoom As Integer
    Private m_iFontListItemHgt As Integer
    Private m_iFilerIndexExport As Integer
    Private m_iCurrentMonitor As Integer
    ''' <summary>
    ''' 96 DPI is the Windows 100% scale baseline. WndProc compares the current DPI against this
    ''' value to decide whether the form must be rescaled.
    ''' </summary>
    Private m_snLastDpi As Single = 96.0F
    Private m_imgTPHtmlMobileV As Image
    Private m_imgTPHtmlMobileH As Image
    Private m_imgTPHtmlDesktop As Image
    Private m_eWelcomeInitLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum
    ''' <summary>
    ''' In milliseconds, so AutoSaveTimer's default interval is 60 seconds.
    ''' </summary>
    Private Const AUTOSAVE_STDDELAY As Integer = 60000
    ''' <summary>
    ''' These are the standard Windows message IDs that WndProc dispatches on: clipboard content
    ''' changed, clipboard viewer chain changed, and display settings changed.
    ''' </summary>
    Private Const WM_DRAWCLIPBOARD As Integer = &H308
    Private Const WM_CHANGECBCHAIN As Integer = &H30D
    Private Const WM_DISPLAYCHANGE As Integer = &H7E

    ''' <summary>
    ''' Raised from WndProc on each WM_DRAWCLIPBOARD; the constructor wires it to
    ''' OnClipboardChanged.
    ''' </summary>
    Private Event ClipboardChanged As ClipboardChangedHandler

    ''' <summary>
    ''' Host-interface event. GetProcessedHtml routes the document's image destination notifications
    ''' to OnProcessImageDestination, and only while it builds the export HTML.
    ''' </summary>
    Friend Event ProcessImageDestination As msplugin.clsMsPlugin.IMelroliaExportPluginHost.ProcessImageDestinationEventHandler Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost.ProcessImageDestination

    ''' <summary>
    ''' Clears the document's selection, wired to the ixv click. It does nothing when no document is
    ''' loaded; failures are logged rather than thrown.
    ''' </summary>
    Private Sub ResetEditorState()

        Try
            If Document Is Nothing Then
                Return
            End If
            Document.ClearSelection(False, False, StyleModel.StyleOption.None)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60009), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Ends the current text edit and records it for undo. ApplyStyle runs with the element's HTML
    ''' before the edit (fourth argument False) and again after (True). If the edit reports no text
    ''' change, or anything throws, UndoRedo.DiscardLast is called instead of the second ApplyStyle.
    ''' </summary>
    Private Sub ApplyTextEdit2()

        Try
            If Document Is Nothing Then
                Return
            End If

            ' Runs before the element's HTML is read, so the "before" snapshot is taken only after
            ' any pending edit is committed.
            CommitPendingTextEdit()

            Dim element As HtmlElement = Document.GetSelectedElement()
            If element Is Nothing Then
                Return
            End If

            Dim sHtml As String = Document.GetElementHtml(element.Id)
            ' First half of the undo pair. The HTML captured here is the element's state before
            ' EndTextEdit runs.
            ApplyStyle(StringTable.GetString("", 63565), HistoryState.ChangeKind.TextEdit, sHtml, False, ElementHelper.GetElementId(element), Nothing, "", "", False, Nothing, 0)

            ' Only a result of StyleModel.StyleOption.Text counts as a change. Any other result
            ' takes the DiscardLast branch, so no second ApplyStyle call is made.
            If Document.EndTextEdit(False) = StyleModel.StyleOption.Text Then
                sHtml = Document.GetElementHtml(element.Id)
                ApplyStyle(StringTable.GetString("", 63565), HistoryState.ChangeKind.TextEdit, sHtml, True, ElementHelper.GetElementId(element), Nothing, "", "", False, Nothing, 0)
                Document.UpdateSelection()
            Else
                ' Paired with the ApplyStyle call above, so that call is not left without its
                ' matching "after" call when nothing changed.
                UndoRedo.DiscardLast()
            End If

        Catch ex As Exception
            ' Also runs when the exception came from the first ApplyStyle or earlier. DiscardLast
            ' is therefore reached whether or not the "before" step completed.
            UndoRedo.DiscardLast()
            AppUtilities.LogError(ex, StringTable.GetString("", 60396), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Pastes into the selected element with the same before/after ApplyStyle pairing as
    ''' ApplyTextEdit2. It returns early when no document is loaded, when CanPasteFromClipboard is
    ''' False, or when nothing is selected.
    ''' </summary>
    Private Sub PasteTextEdit()

        Try
            If Document Is Nothing Then
                Return
            End If

            ' Checked before anything is committed or recorded, so an empty or unsupported
            ' clipboard leaves the edit state untouched.
            If Not CanPasteFromClipboard Then
                Return
            End If

            CommitPendingTextEdit()

            Dim element As HtmlElement = Document.GetSelectedElement()
            If element Is Nothing Then
                Return
            End If

            Dim sHtml As String = Document.GetElementHtml(element.Id)
            ApplyStyle(StringTable.GetString("", 60595), HistoryState.ChangeKind.TextEdit, sHtml, False, ElementHelper.GetElementId(element), Nothing, "", "", False, Nothing, 0)

            ' PasteFromClipboard returning False means no change, so the pending undo entry is
            ' discarded rather than completed.
            If Document.PasteFromClipboard() Then
                sHtml = Document.GetElementHtml(element.Id)
                ApplyStyle(StringTable.GetString("", 60595), HistoryState.ChangeKind.TextEdit, sHtml, True, ElementHelper.GetElementId(element), Nothing, "", "", False, Nothing, 0)
                Document.UpdateSelection()
            Else
                UndoRedo.DiscardLast()
            End If

        Catch ex As Exception
            UndoRedo.DiscardLast()
            AppUtilities.LogError(ex, StringTable.GetString("", 59157), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' True when the clipboard holds a DataObject that offers the format named by the string table
    ''' entry, or otherwise any text. It is False when the clipboard object is not a DataObject, or
    ''' when reading the clipboard throws; the exception is logged.
    ''' </summary>
    Private ReadOnly Property CanPasteFromClipboard As Boolean
        Get
            Dim bResult As Boolean = False

            Try
                Dim oData As Object = Clipboard.GetDataObject()
                If TypeOf oData Is DataObject Then
                    If DirectCast(oData, DataObject).GetDataPresent(StringTable.GetString("", 61638)) Then
                        bResult = True
                    Else
                        ' Fallback for clipboards without the custom format: plain text still
                        ' allows pasting.
                        bResult = Clipboard.ContainsText()
                    End If
                End If

            Catch ex As Exception
                AppUtilities.LogError(ex, StringTable.GetString("", 62288), "", False)
            End Try

            Return bResult
        End Get
    End Property

    ''' <summary>
    ''' Reports Document.IsModified. It yields False when no document is loaded or the read throws,
    ''' so callers cannot tell "unmodified" from "unavailable".
    ''' </summary>
    Private ReadOnly Property IsEditorModified As Boolean
        Get
            Dim bResult As Boolean = False

            Try
                If Document IsNot Nothing Then
                    bResult = Document.IsModified
                End If

            Catch ex As Exception
                AppUtilities.LogError(ex, StringTable.GetString("", 61903), "", False)
            End Try

            Return bResult
        End Get
    End Property

    ''' <summary>
    ''' Toolbar entry point. All checks and undo handling live in PasteTextEdit.
    ''' </summary>
    Private Sub OnPasteMenuClick(sender As Object, e As EventArgs) Handles PasteButton.Click
        PasteTextEdit()
    End Sub

    Private Sub OnResetMenuClick(sender As Object, e As EventArgs) Handles ixv.Click
        ResetEditorState()
    End Sub

    ''' <summary>
    ''' Every field is given its starting value before InitializeComponent runs. Timers are created
    ''' disabled, except TextDragTimer and LightboxTimer, which get default settings. Only after the
    ''' designer controls exist is the window joined to the clipboard chain.
    ''' </summary>
    Public Sub New()
        m_oContextMenuElm = Nothing
        m_sContextRow = String.Empty
        m_tLastTextContextMousePos = Nothing
        m_sLastTextContextWord = String.Empty
        ContextMenuPageBackColor = New ColorPicker()
        ContextMenuTextColor = New ColorPicker()
        ContextMenuTextBackColor = New ColorPicker()
        m_oLastTextForeColor = Color.Transparent
        m_oLastTextBackColor = Color.Transparent
        m_oOnOffBtnColl = New Collection()
        DropDownForeColorPicker = New ColorPicker()
        DropDownBackColorPicker = New ColorPicker()
        MenuOpenTimer = New System.Windows.Forms.Timer() With {.Interval = DESIGN_MENU_BORDER, .Enabled = False}
        m_ulMenuMinWait = 0UL
        m_bMenuOnQuickAction = False
        m_frmTemplates = Nothing
        m_sCloudFileName = String.Empty
        m_iStreamReadPercent = 0
        m_iFilerIndexExport = 0
        m_tBrowserInfo = Nothing
        m_tEmailInfo = Nothing
        m_tTxtInfo = Nothing
        m_bPreviewIsEml = False
        m_sPreheaderButtonCaption = String.Empty
        m_ePreheaderView = PreheaderView.Hidden
        m_ePreheaderState = PreheaderState.Empty
        m_ePreheaderPreviewMode = PreviewMode.Desktop
        m_ePreheaderPreviewMobile = MobileOrientation.Vertical
        m_ePreheaderMobileTransition = MobileTransition.None
        m_bPreheaderLoadingData = False
        PreheaderFieldsTimer = New System.Windows.Forms.Timer() With {.Enabled = False, .Interval = 200}
        ' Four panel heights. The last three pass through DpiScaler.Scale, while the first is used
        ' as written.
        m_aiTPPanelHeights = New Integer() {255, DpiScaler.Scale(69), DpiScaler.Scale(229), DpiScaler.Scale(37)}
        m_imgTPAnimation = Nothing
        m_sTPLastSavedTitle = String.Empty
        m_sTPLastSavedPreheader = String.Empty
        m_imgPreheader = Nothing
        m_imgTPLastImage = Nothing
        m_tPtPreheaderLastLocation = Point.Empty
        m_imgTPHtmlDesktop = Nothing
        m_imgTPHtmlMobileV = Nothing
        m_imgTPHtmlMobileH = Nothing
        m_dtPreheaderDateTime = Now
        IconTimer = New System.Windows.Forms.Timer() With {.Enabled = False, .Interval = 200}
        m_eTPLastField = EditField.None
        m_bTPHoldWindowBlur = False
        m_bTPDocComplete = False
        m_ofsTPNotifications = New GarroVo.ObjectForScriptingTitlePreheader()
        UndoRedo = Nothing
        m_tUndoRedoLastColor = Color.Empty
        m_bAsyncUpdateCheck = False
        IsSetupDownloading = False
        m_sSetupTempFile = String.Empty
        m_iSetupProgress = 0
        m_iSetupBytesReceived = 0
        m_iSetupTotBytes = 0
        m_bSetupComplete = False
        BlocksPanel = New FocusScrollTableLayoutPanel()
        m_eRunMode = msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum.Mailer
        m_sDebugFile = String.Empty
        m_bActivated = False
        m_bFormClosing = False
        m_bLoaded = False
        m_iFontListItemHgt = DpiScaler.Scale(WM_SETCURSOR)
        WindowMoveTimer = New System.Windows.Forms.Timer() With {.Enabled = False, .Interval = 500}
        m_bSkipCoorRegSave = False
        ' Starts at -1, a value no zero-based monitor index matches.
        m_iCurrentMonitor = -1
        m_snLastDpi = 96.0F
        m_oLibraryMenuIconNormal = Nothing
        m_oLibraryMenuIconHot = Nothing
        m_oMapCloseMenuIconNormal = Nothing
        m_oMapCloseMenuIconHot = Nothing
        icbFontFamily = New FontListComboBox()
        m_oHostFontList = New ToolStripControlHost(icbFontFamily)
        cbxFontSize = New ComboBox()
        m_oHostFontSize = New ToolStripControlHost(cbxFontSize)
        m_bIsLoadTemplate = False
        m_sCmdLineArgs = String.Empty
        m_bShown = False
        m_sNextTabSelection = String.Empty
        m_sLastFileTitle = String.Empty
        m_eRestoreWinState = FormWindowState.Normal
        m_frmWelcome = Nothing
        m_bShowingWelcome = False
        m_eWelcomeInitLang = msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.English
        m_bWelcomeInitRtl = False
        Document = Nothing
        m_bDocComplete = False
        KeyboardHook = New BackgroundLoader()
        m_bBlockNavigation = False
        m_objBrowserEvents = New GarroVo.ObjectForScriptingMainBrowser()
        m_bIsSelectionExtension = False
        CurrentEditMode = StyleModel.EditAction.Invalid
        m_sIdOfClickedElement = String.Empty
        m_bMouseIsDown = False
        m_sLastResizedColumn = String.Empty
        m_eLastResizedImageType = StyleModel.CompositeMode.None
        m_sLastResizedRow = String.Empty
        m_sLastResizedImage = String.Empty
        m_ulSelectionLastClickTime = 0UL
        m_sImageRectErrMsg = String.Empty
        TextDragTimer = New System.Windows.Forms.Timer()
        m_bTextDragStart = False
        m_fCellSize = Nothing
        m_sCurrentFile = String.Empty
        m_sNewProgressCaption = String.Empty
        m_sNewProgressPluginName = String.Empty
        m_oBlockHighLight = New HighlightState()
        m_oButtonHighLight = New HighlightState()
        m_oImageHighLight = New HighlightState()
        m_oTextHighLight = New HighlightState()
        m_oSocialHighLight = New HighlightState()
        m_iHighlightPenSize = 3
        m_iTextZoom = 2
        ' A 10-unit offset converted to pixels for the current DPI, then truncated to Integer by
        ' CInt.
        m_iPreviewListOffset = CInt(AppUtilities.ScaleDpi(10.0F))
        m_oAsyncSave = Nothing
        m_bAbortAsyncWait = False
        BlockDragHandler = Nothing
        m_iInsertLibraryId = 0
        m_bImageGalleryDragging = False
        m_sSelectionBeforeDrag = String.Empty
        m_bEscapePressed = False
        m_iLibraryDragInit = 0
        m_bLibraryDropPositionOk = False
        m_picLastDragItemClicked = Nothing
        m_sBlkDragInsertBefore = String.Empty
        m_sBlkDragInsertAfter = String.Empty
        m_oElmDragMove = Nothing
        m_oDragMoveImage = Nothing
        m_bDragMoveFormShown = False
        m_oBlockCopy = Nothing
        m_iBlockMoveSourceIndex = -1
        m_bTextDragInit = False
        m_bButtonDragInit = False
        m_bImageDragInit = False
        m_bSocialDragInit = False
        PanelFitTimer = New System.Windows.Forms.Timer() With {.Interval = 500, .Enabled = False}
        m_eMapStyleView = MapStyleView.Style
        ' Read from the saved settings with True as the default. CBool converts whatever value is
        ' stored.
        m_bMapShowWhenLarge = CBool(AppUtilities.GetSetting(StringTable.GetString("", 58727), True))
        m_bMapCanEnlarge = False
        m_imgPreviewMultiFrameOverlay = Nothing
        ' A VB upper bound of 5 gives six elements, indices 0 through 5, each a default
        ' PreviewState.
        m_atContinouosScrollPreviewData = New PreviewState(5) {}
        m_bLibraryScrollingTo = False
        LibraryTimer = New System.Windows.Forms.Timer() With {.Enabled = False, .Interval = 500}
        m_bIsNewsletterStyle = False
        m_eTextStyleFormTab = StyleModel.DocumentPart.Header
        m_oDtsPageStyles = Nothing
        m_oLastValidStyle = Nothing
        m_bIsStyleOpen = False
        m_oStyleAniImage = Nothing
        m_iStyleAniHeight = 0
        m_btAlphaBlend = 0
        m_iStyleMaxHeight = 0
        m_eLastSelectedObjectType = StyleModel.ElementKind.None
        QuickSelectTimer = New System.Windows.Forms.Timer() With {.Enabled = False, .Interval = 100}
        m_bSocialFormViewURL = True
        m_bMailHTMLViewerHooked = False
        ' Zero handle, the same value as IntPtr.Zero.
        m_ptrBrowserTooltipHwnd = CType(0, IntPtr)
        m_iLastEditedBlock = 0
        m_eStateBeforeCheck = AppUtilities.MelroliaRegistrationStateEnum.Unset
        m_bCodeRechecking = False
        IsLibraryDownloading = False
        m_iDLProgress = 0
        m_iDLBytesReceived = 0
        m_iDLTotBytes = 0
        m_bDLComplete = False
        LightboxTimer = New System.Windows.Forms.Timer() With {.Enabled = False}
        ' Read once here. ExportPluginHost_Win7TaskBarInit consults this flag rather than asking
        ' the application again.
        m_bWin7OrMore = My.Application.IsWin7OrMore
        m_oWin7Taskbar = Nothing
        m_eLibraryView = MelroliaLibraryViewEnum.Buttons
        m_iLoadingProgressCurrent = 0
        m_iLoadingProgressTotal = 0
        m_oUndoRedoProgressButton = Nothing
        m_oUndoRedoProgressImage = Nothing
        m_bUndoRedoProgressIsTemp = False
        m_ulTimedProgressStartTime = 0UL
        m_sSendEmailButtonCaption = String.Empty
        ' Uses AUTOSAVE_STDDELAY, so autosave fires every 60000 ms (one minute) once enabled.
        AutoSaveTimer = New System.Windows.Forms.Timer() With {.Enabled = False, .Interval = AUTOSAVE_STDDELAY}
        m_bAutoSaveRtl = False
        m_bAutoSaveError = False
        m_bFontListBuilt = False
        MapProcessTimer = New System.Windows.Forms.Timer() With {.Interval = 200, .Enabled = False}
        MapWaitTimer = New System.Windows.Forms.Timer() With {.Interval = 50, .Enabled = False}
        m_oMapThread = Nothing
        ' Lock object created once here and never replaced, so every use shares the same monitor.
        m_oMapSyncLock = New Object()
        m_eMapProcessStatus = MapProcessStatus2.Idle
        m_imgMapBase = Nothing
        m_bMapHoldOverlay = False
        MapOverlayTimer = New System.Windows.Forms.Timer() With {.Interval = 20, .Enabled = False}

        InitializeComponent()

        ' Reading Me.Handle forces the window handle to exist. SetClipboardViewer therefore
        ' receives a real HWND, and WndProc starts seeing clipboard messages from this point.
        AttachWindowHooks(Me.Handle)
        AddHandler ClipboardChanged, AddressOf OnClipboardChanged
    End Sub

    ''' <summary>
    ''' Handles three messages before passing every message, handled or not, to the base WndProc.
    ''' Display changes trigger a DPI rescale; clipboard messages keep this window's place in the
    ''' viewer chain.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)

        Select Case m.Msg
            Case WM_DISPLAYCHANGE
                ' The rescale path runs only when per-monitor DPI is supported and
                ' OsVersion.RuntimeLevel is at least 20. Otherwise display changes are left
                ' entirely to the base class.
                If My.Application.SupportsPerMonitorDpi AndAlso OsVersion.RuntimeLevel >= 20 Then
                    Dim oDpiSource As New AppUtilities.BrowserEventSink(Me)
                    ' The DPI is read through a fresh BrowserEventSink for this form. Nothing is
                    ' done when it equals the last recorded DPI, so a display change that keeps
                    ' the scale costs only this check.
                    If AppUtilities.GetDpi(oDpiSource) <> m_snLastDpi Then
                        AppUtilities.DpiSource = oDpiSource
                        ' Wait cursor for the whole rescale sequence: rescale the form, rearrange
                        ' panels, refresh DPI resources, then possibly reload templates. It is
                        ' reset to Default at the end.
                        Me.Cursor = Cursors.WaitCursor
                        AppUtilities.RescaleForm(Me, m_snLastDpi, True)
                        ArrangeLayout(False)
                        AppUtilities.RefreshDpiResources()
                        ' Templates are reloaded only when BackgroundWorker1 is idle and the
                        ' active form is not a TemplateSelectionForm. Otherwise the reload is
                        ' skipped for this display change.
                        If Not BackgroundWorker1.IsBusy Then
                            If Not TypeOf Form.ActiveForm Is TemplateSelectionForm Then
                                LoadTemplates()
                            End If
                        End If
                        Me.Cursor = Cursors.Default
                    End If
                End If

            ' Raises ClipboardChanged for this form, then passes the same message on, so later
            ' windows in the chain also hear of the change.
            Case WM_DRAWCLIPBOARD
                RaiseEvent ClipboardChanged()
                SendMessage(m_iPtrNextClipBoardViewerHWnd, m.Msg, m.WParam, m.LParam)

            ' WParam is the window leaving the chain and LParam the window that follows it. If the
            ' leaver is our next window, we relink to its successor; otherwise the message is
            ' forwarded down the chain.
            Case WM_CHANGECBCHAIN
                If m.WParam.Equals(m_iPtrNextClipBoardViewerHWnd) Then
                    m_iPtrNextClipBoardViewerHWnd = m.LParam
                Else
                    SendMessage(m_iPtrNextClipBoardViewerHWnd, m.Msg, m.WParam, m.LParam)
                End If
        End Select

        MyBase.WndProc(m)

    End Sub

    ''' <summary>
    ''' Runs on each clipboard change. It refreshes the selection when the document has pending
    ''' copies whose HTML starts with the string table prefix. It then sets the paste button's
    ''' enabled state from CanPasteFromClipboard.
    ''' </summary>
    Private Sub OnClipboardChanged()

        Try
            If Document IsNot Nothing Then
                ' PendingCopyCount is tested first; AndAlso then skips the StartsWith call when
                ' there are no pending copies.
                If Document.PendingCopyCount > 0 AndAlso Document.PendingCopyHtml.StartsWith(StringTable.GetString("", 62052)) Then
                    Document.UpdateSelection()
                End If
            End If

            ' Re-evaluated on every clipboard change, so the paste button follows the clipboard's
            ' current contents.
            PasteButton.Enabled = CanPasteFromClipboard

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 57637), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Host callback that asks StyleModel to cache the client rectangles from MainBrowser. Failures
    ''' are logged, not rethrown to the plugin.
    ''' </summary>
    Friend Sub ExportPluginHost_CacheClientRects() Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost.CacheClientRects

        Try
            StyleModel.CacheClientRects(MainBrowser)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 58916), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Host callback that turns a plugin's HTML into export HTML through Document.BuildExportHtml.
    ''' It decides first whether a watermark is shown. On any exception it logs, shows the message
    ''' unless in silent mode, and returns an empty string.
    ''' </summary>
    Friend Function ExportPluginHost_GetProcessedHtml(ByVal sHtml As String, ByVal IsRightToLeft As Boolean, ByVal PhysicalBodyWidth As Integer, ByVal ePlugin As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum, ByVal DefaultViewonlinHref As String) As String Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost.GetProcessedHtml

        Try
            Dim eState As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset

            ' Whichever branch is taken, eState comes from
            ' My.Application.VerifyRegistration(True).
            Select Case New Random().Next(1, 4)
                Case 1
                    eState = My.Application.VerifyRegistration(True)
                Case 2
                    eState = My.Application.VerifyRegistration(True)
                Case 3
                    eState = My.Application.VerifyRegistration(True)
                Case 4
                    eState = My.Application.VerifyRegistration(True)
            End Select

            ' The Newsletter plugin never gets a watermark. For every other plugin, the watermark
            ' is shown when the registration state's value is below 1, so Unset or any other value
            ' under 1 shows it.
            Dim bShowWatermark As Boolean = True
            If ePlugin = msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum.Newsletter Then
                bShowWatermark = False
            Else
                bShowWatermark = eState < 1
            End If

            ' Subscribed only for the BuildExportHtml call and removed right after, so image
            ' destination events raised during the build reach OnProcessImageDestination.
            AddHandler Document.ProcessImageDestination, AddressOf OnProcessImageDestination
            Dim sResult As String = Document.BuildExportHtml(sHtml, IsRightToLeft, bShowWatermark, StyleModel.MenuSource.None, PhysicalBodyWidth, False, False, String.Empty, String.Empty, DefaultViewonlinHref, False)
            RemoveHandler Document.ProcessImageDestination, AddressOf OnProcessImageDestination

            Return sResult

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 61195), "", False)
            ' In silent mode the failure is only logged; either way the caller receives
            ' String.Empty.
            If Not AppUtilities.SilentMode Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Fetches the TaskbarManager instance once, and only on systems flagged as Windows 7 or later.
    ''' Later calls reuse the stored instance.
    ''' </summary>
    Friend Sub ExportPluginHost_Win7TaskBarInit() Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost.Win7TaskBarInit

        Try
            If m_bWin7OrMore Then
                If m_oWin7Taskbar Is Nothing Then
                    m_oWin7Taskbar = Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager.Instance
                End If
            End If

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 62591), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Shows Progress out of Total on this window's taskbar button. It does nothing until
    ''' ExportPluginHost_Win7TaskBarInit has stored a taskbar instance, so Init must be called
    ''' first.
    ''' </summary>
    Friend Sub ExportPluginHost_Win7TaskBarProgress(Progress As Integer, Total As Integer) Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost.Win7TaskBarProgress

        Try
            If m_oWin7Taskbar IsNot Nothing Then
                m_oWin7Taskbar.SetProgressValue(Progress, Total, Me.Handle)
            End If

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 61683), "", False)
        End Try

    End Sub


    ''' <summary>
    ''' Unicode SendMessage, used by WndProc to forward clipboard chain messages to the next viewer.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageW" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    ''' <summary>
    ''' Adds a window to the clipboard viewer chain and returns the window that was previously
    ''' first, which becomes our next viewer.
    ''' </summary>
    Private Declare Function SetClipboardViewer Lib "user32" (ByVal hWndNewViewer As IntPtr) As IntPtr

    ''' <summary>
    ''' Lays the panels out anew, after the screen's scale changed.
    ''' </summary>
    Private Sub ArrangeLayout(ByVal bSkipIfUnchanged As Boolean)
        UpdatePreheader(bSkipIfUnchanged)
        PositionStylePanel()
        RefreshPanelState(True)
    End Sub

    ''' <summary>
    ''' Window most recently passed to AttachWindowHooks. It starts as a zero handle and is compared
    ''' there to avoid joining the chain twice.
    ''' </summary>
    Private m_hClipboardViewerWnd As IntPtr

    ''' <summary>
    ''' Joins the window hWnd to the clipboard viewer chain, so that WndProc hears of clipboard changes
    ''' (WM_DRAWCLIPBOARD); a window already joined is left as it is.
    ''' </summary>
    Private Sub AttachWindowHooks(ByVal hWnd As IntPtr)
        ' Joining twice with the same handle would overwrite m_iPtrNextClipBoardViewerHWnd with
        ' this window itself, so a repeat call returns early.
        If hWnd = m_hClipboardViewerWnd Then Return
        m_hClipboardViewerWnd = hWnd
        ' The returned handle is the window WndProc forwards WM_DRAWCLIPBOARD and WM_CHANGECBCHAIN
        ' to.
        m_iPtrNextClipBoardViewerHWnd = SetClipboardViewer(hWnd)
    End Sub

End Class
