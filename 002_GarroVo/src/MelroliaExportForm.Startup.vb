Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports System.Security.Permissions
Imports System.Runtime.InteropServices

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost,
                IEditorHost,
                IDocumentHost
    Private m_frmWelcome As LanguageDialog

    Private m_bShowingWelcome As Boolean
    ''' <summary>
    ''' Command line text handed to the form; OnStartupLoad reads it, and once one of the five jump
    ''' list commands has run it is cleared so it is not handled again.
    ''' </summary>
    Private m_sCmdLineArgs As String = String.Empty
    ''' <summary>
    ''' Starts as Unset and receives the result of the second registration check,
    ''' VerifyRegistration(True), in OnStartupLoad.
    ''' </summary>
    Private m_eStateBeforeCheck As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset
    ''' <summary>
    ''' Lower bound in milliseconds for the random tmrRecent interval; with the upper bound of 60000
    ''' and Random.Next excluding its upper bound, the interval lands between 5000 and 59999 ms.
    ''' </summary>
    Private Const AUTOSAVE_RPTDELAY As Integer = 5000
    '  Sets taskbar icon actions
    Private Sub RebuildTaskbarJumpList()

        Try

            ' Jump lists exist only from Windows 7 on, so on older systems the taskbar is left
            ' untouched.
            If Not My.Application.IsWin7OrMore Then
                Return
            End If

            ' Every link below starts this one file and takes its icon from it; the IconReference
            ' index picks which icon inside the file is shown.
            Dim sIconPath As String = My.Computer.FileSystem.CombinePath(My.Application.Info.DirectoryPath, My.Application.Info.AssemblyName & StringTable.GetText("", 62987))
            Dim jumplist1 As JumpList = JumpList.CreateJumpList()

            ' Start from an empty task list so the jump list holds only what this call adds.
            jumplist1.ClearAllUserTasks()

            'Recent Docs category
            '**************************************************************
            Dim lsDocs As New List(Of String)

            ' One setting per recent-file slot, numbered 1 to DESIGN_MENU_BORDER; the key is a
            ' fixed prefix with the slot number appended, so slot 3 reads the prefix followed by
            ' "3".
            For i As Integer = 1 To DESIGN_MENU_BORDER
                Dim sProfileFile As String = CStr(AppUtilities.GetSetting(StringTable.GetText("", 57813) & CStr(i), String.Empty))
                ' Blank slots, files that no longer exist, files that Dir with the Hidden
                ' attribute does not find, and paths already taken from an earlier slot are
                ' skipped, so each path appears once in slot order.
                If Not sProfileFile = String.Empty Then
                    If My.Computer.FileSystem.FileExists(sProfileFile) Then
                        If Dir(sProfileFile, FileAttribute.Hidden) <> String.Empty Then
                            If Not lsDocs.Contains(sProfileFile) Then
                                lsDocs.Add(sProfileFile)
                            End If
                        End If
                    End If
                End If
            Next

            ' The recent category is created only when at least one file passed the checks;
            ' otherwise no empty category is shown.
            If lsDocs.Count <> 0 Then
                Dim MyRecents As New JumpListCustomCategory(StringFormatter.Format(StringTable.GetText("", 58786)))
                For Each ls As String In lsDocs
                    Dim oFileInfo As IO.FileInfo = New IO.FileInfo(ls)
                    ' The link is shown by file name only but passes the full path as its
                    ' argument; at startup such an argument falls to the Case Else branch and is
                    ' loaded as a document.
                    Dim oLink As New JumpListLink(sIconPath, oFileInfo.Name) With {.IconReference = New IconReference(sIconPath, 0), .Arguments = ls}
                    MyRecents.AddJumpListItems(oLink)
                Next
                jumplist1.AddCustomCategories(MyRecents)
            End If
            '***************************************************************

            Dim wta1 As JumpListLink = New JumpListLink(sIconPath, StringFormatter.Format(StringTable.GetText("", 62297))) With {.IconReference = New IconReference(sIconPath, 4), .Arguments = StringTable.GetText("", 62445)}

            Dim wta2 As JumpListLink = New JumpListLink(sIconPath, StringFormatter.Format(StringTable.GetText("", 57400))) With {.IconReference = New IconReference(sIconPath, 5), .Arguments = StringTable.GetText("", 57837)}

            Dim wta3 As JumpListLink = New JumpListLink(sIconPath, StringFormatter.Format(StringTable.GetText("", 60971))) With {.IconReference = New IconReference(sIconPath, 7), .Arguments = StringTable.GetText("", 57880)}

            Dim wta4 As JumpListLink = New JumpListLink(sIconPath, StringFormatter.Format(StringTable.GetText("", 63393))) With {.IconReference = New IconReference(sIconPath, 1), .Arguments = StringTable.GetText("", 59050)}

            Dim wta5 As JumpListLink = New JumpListLink(sIconPath, StringFormatter.Format(StringTable.GetText("", 60895))) With {.IconReference = New IconReference(sIconPath, 6), .Arguments = StringTable.GetText("", 58232)}

            ' The five task links pass the same argument strings that HandleCommandLine matches,
            ' so picking one runs the templates dialog, the open step, the save, the export or the
            ' preview.
            Dim tasks3 As JumpListCustomCategory = New JumpListCustomCategory(StringFormatter.Format(StringTable.GetText("", 58586)))
            tasks3.AddJumpListItems(wta1, wta2, wta3, wta4, wta5)

            jumplist1.AddCustomCategories(tasks3)

            ' Neither hides the system's own recent and frequent lists, so only the custom
            ' categories built here appear.
            jumplist1.KnownCategoryToDisplay = JumpListKnownCategoryType.Neither

            ' Nothing changes on the taskbar until Refresh commits the list.
            jumplist1.Refresh()

        Catch ex As Exception

        End Try


    End Sub

#Region "  ADDIN MOLDING FUNCTIONS"

    ''' <summary>
    ''' Maps the command word found in the argument text to one action; an unmatched command does
    ''' nothing. Unless ignoreFocus is True, the call is dropped when the form cannot take focus,
    ''' for instance while it is hidden or disabled.
    ''' </summary>
    Friend Sub HandleCommandLine(ByVal msCmdLineArgs As String, Optional ByVal ignoreFocus As Boolean = False)
        Try
            If Not ignoreFocus Then
                '** only do this if we can get focus
                If Not Me.CanFocus Then
                    Return
                End If
            End If

            ' The Case strings are the same table texts given as arguments to the jump list tasks.
            Select Case StringFormatter.GetCommand(msCmdLineArgs)
                Case StringTable.GetText("", 62445)
                    ShowTemplatesDialog()
                Case StringTable.GetText("", 57837)
                    LoadDocument("", False, True, True, True, True, Nothing, False, False)
                Case StringTable.GetText("", 57880)
                    SaveDocument(True, "")
                Case StringTable.GetText("", 59050)
                    ' The export mode follows m_eRunMode: the SendBlaster4 plugin mode gets its
                    ' own working mode, and every other mode uses Standard.
                    Select Case m_eRunMode
                        Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum.SendBlaster4
                            RunExport(ExportForm.WorkingMode.SendBlaster4)
                        Case Else
                            RunExport(ExportForm.WorkingMode.Standard)
                    End Select
                Case StringTable.GetText("", 58232)
                    ' Prepending String.Empty turns a Nothing name into "", so the preview opens
                    ' only when a browser name is actually known.
                    If String.Empty & m_tBrowserInfo.FriendlyName <> String.Empty Then
                        ExportAndOpenPreview(StyleModel.MenuSource.Smart)    '   Launch in external browser
                    End If
            End Select

        Catch ex As Exception
            ' Failures are logged without a message, and the caller carries on.
            AppUtilities.LogError(ex, StringTable.GetText("", 58549), "", False)

        End Try
    End Sub

    ''' <summary>
    ''' Runs when the form is first shown. The order is layout and focus, the registration checks,
    ''' background work and the timer, the command line, templates, first-run and update handling,
    ''' the welcome window, the prompts and the journal entry. m_bShown and UpdateMapOverlay run
    ''' after the Try, so they happen even when startup fails.
    ''' </summary>
    Private Sub OnStartupLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Dim regState As AppUtilities.MelroliaRegistrationStateEnum

        Try
            My.Application.EnsureInitialized()
            Me.m_bActivated = True
            ' Stopping before starting restarts the timer's interval from now.
            ResizeEndTimer.Stop()
            ResizeEndTimer.Start()
            ApplyPreheaderPanelLayout()
            RefreshFormatControls()
            LayoutPreviewPanel(BlocksPanel)
            LayoutPreviewPanel(ContentPanel1)
            LayoutPreviewPanel(ContentPanel2)
            LayoutPreviewPanel(ContentPanel3)
            LayoutPreviewPanel(ContentPanel4)
            PageBackColorCombo.Visible = False
            AttachWindowHooks(Me.Handle)
            FocusBrowserDocument()

            ' Random.Next(1, 4) yields 1 to 3, and every branch makes the same call, so regState
            ' is set whichever value is drawn.
            Dim intx As Integer = New System.Random().Next(1, 4)
            Select Case intx
                Case 1
                    regState = My.Application.VerifyRegistration(False)
                Case 2
                    regState = My.Application.VerifyRegistration(False)
                Case 3
                    regState = My.Application.VerifyRegistration(False)
                Case 4
                    regState = My.Application.VerifyRegistration(False)
            End Select

            ' Only a state below Basic leads to asking the status, and only an Expired status
            ' produces a message.
            If regState < AppUtilities.MelroliaRegistrationStateEnum.Basic Then

                Try
                    Select Case My.Application.GetRegistrationStatus()
                        Case AppUtilities.ValidationResponse.ValidationCode.Expired

                            Dim blnOpenPage As Boolean = False
                            Dim MsgText As String = StringFormatter.Format(StringTable.GetText("", 61033)) & StringTable.GetText("", 62646) & StringFormatter.Format(StringTable.GetText("", 59070), My.Application.Info.Title) & StringTable.GetText("", 62093) & StringFormatter.Format(StringTable.GetText("", 57514)) & StringTable.GetText("", 61513) & StringFormatter.Format(StringTable.GetText("", 58872))
                            Dim sOptionText As String = StringFormatter.Format(StringTable.GetText("", 60067), My.Application.Info.Title)

                            ' The lightbox dims the form while the message is up; the Finally
                            ' hides it again even when ShowMessage throws.
                            SetLightboxVisible(True, True, 0UI)
                            ' blnOpenPage is read once the message closes to decide whether to
                            ' open the page.
                            AppUtilities.ShowMessage(Me, MsgText, AppUtilities.MessageSeverity.Exclamation, blnOpenPage, sOptionText)

                            If blnOpenPage Then
                                AppUtilities.OpenUrl(StringTable.GetText("", 59215) & AppUtilities.ProductName & StringTable.GetText("", 63577) & LocaleSettings.GetValue(LocaleSettings.InstallFolder))
                            End If
                            SetLightboxVisible(False, True, 0UI)

                        ' These codes need no message.
                        Case AppUtilities.ValidationResponse.ValidationCode.Invalid, AppUtilities.ValidationResponse.ValidationCode.Created, AppUtilities.ValidationResponse.ValidationCode.Valid

                    End Select
                Catch ex As Exception
                    AppUtilities.LogError(ex, StringTable.GetText("", 62067), "", False)
                Finally
                    SetLightboxVisible(False, True, 0UI)
                End Try

            End If

            ' The same pattern again, this time with True, and the result is kept in
            ' m_eStateBeforeCheck.
            intx = New System.Random().Next(1, 4)
            Select Case intx
                Case 1
                    Me.m_eStateBeforeCheck = My.Application.VerifyRegistration(True)
                Case 2
                    Me.m_eStateBeforeCheck = My.Application.VerifyRegistration(True)
                Case 3
                    Me.m_eStateBeforeCheck = My.Application.VerifyRegistration(True)
                Case 4
                    Me.m_eStateBeforeCheck = My.Application.VerifyRegistration(True)
            End Select

            ' The background work runs alongside the rest of this startup sequence.
            BackgroundWorker4.RunWorkerAsync()

            'Start up the automatic save timer
            intx = New System.Random().Next(AUTOSAVE_RPTDELAY, 60000)

            ' For example, a draw of 23000 fires tmrRecent every 23 seconds.
            tmrRecent.Interval = intx
            tmrRecent.Enabled = True

            ExportAndSendEmail()

            ' Two named commands and an empty argument do nothing, the five jump list commands are
            ' dispatched, and anything else is treated as a document path.
            Dim cArg As String = StringFormatter.GetCommand(m_sCmdLineArgs)
            Select Case cArg
                Case StringTable.GetText("", 62043), StringTable.GetText("", 61602), String.Empty
                    'do nothing
                Case StringTable.GetText("", 59050), StringTable.GetText("", 58232), StringTable.GetText("", 62445), StringTable.GetText("", 57837), StringTable.GetText("", 57880)
                    ' With ignoreFocus False the command is dropped if the form cannot take focus
                    ' yet, but the arguments are cleared either way.
                    HandleCommandLine(m_sCmdLineArgs, False)
                    'Now we want to delete the cmdlineargs as we only run this once.
                    m_sCmdLineArgs = String.Empty
                Case Else
                    LoadDocument(m_sCmdLineArgs, False, True, True, True, False, Nothing, False, False)
            End Select

            LoadTemplates()

            Dim blnUserHasBeenHere As Boolean = False
            ' An empty setting marks the first start on this system; its timestamp is written
            ' then, and the update check is skipped on that run only. blnUserHasBeenHere becomes
            ' True exactly on that first run.
            If AppUtilities.GetSetting(StringTable.GetText("", 59864), String.Empty) = String.Empty Then
                'This is the first time on this system
                blnUserHasBeenHere = True
                AppUtilities.SaveSetting(StringTable.GetText("", 59864), Format(Now, StringTable.GetText("", 61462)))
            Else
                StartUpdateCheck(True)
            End If
            ' This setting records the time of every start.
            AppUtilities.SaveSetting(StringTable.GetText("", 63272), Format(Now, StringTable.GetText("", 61462)))

            ' The welcome window appears while this setting is still False, which is also the
            ' default when the setting is missing.
            If AppUtilities.GetSetting(StringTable.GetText("", 61109), False) = False Then
                ShowWelcome(blnUserHasBeenHere)
                ' The welcome window is modeless, so this loop keeps pumping messages and holds
                ' back the rest of startup until OnWelcomeClosed clears m_bShowingWelcome.
                While m_bShowingWelcome
                    Application.DoEvents()
                End While
            End If

            ShowRegistrationPrompts()

            ' After a dispatched command m_sCmdLineArgs has been cleared, so the journal then
            ' records the default text; a document path is still present and is recorded with the
            ' prefix.
            Dim sModestString As String = StringFormatter.GetCommand(m_sCmdLineArgs)

            If sModestString = String.Empty Then
                sModestString = StringTable.GetText("", 60782)
            Else
                sModestString = StringTable.GetText("", 58624) & sModestString
            End If

            AppUtilities.AddJournalEntry(AppUtilities.CommandKind.Run, sModestString)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 62457), "", False)
            If Not AppUtilities.SilentMode Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If

        End Try

        ' Set outside the Try so the form counts as shown even after a startup error.
        m_bShown = True

        UpdateMapOverlay(True)

    End Sub


#End Region


#Region "  COMMON INITIALISATION"

    ''' <summary>
    ''' Chooses between two prompts by OS level. At 14 or above, a free edition is offered an
    ''' update; below 14, a notice naming the OS is shown. Each prompt has its own "don't ask again"
    ''' setting, which is saved when the user ticks it.
    ''' </summary>
    Private Sub ShowRegistrationPrompts()

        Try

            Dim edition As OsVersion.WindowsVersion = OsVersion.CurrentLevel
            If edition >= 14 Then
                If AppUtilities.IsFreeEdition AndAlso AppUtilities.GetSetting(StringTable.GetText("", 63252), False) = False Then

                    Dim sMsgA As String = StringTable.GetText("", 62365)
                    Dim sQuestion As String = StringFormatter.Format(StringTable.GetText("", 60558))
                    Dim blnNoMorequestions As Boolean = False
                    Dim sYesQuestion As String = StringFormatter.Format(StringTable.GetText("", 57695))
                    Dim blnUserWantsAnUpdate As Boolean = False

                    SetLightboxVisible(True, True, 0UI)
                    AppUtilities.ShowMessage(Me, StringFormatter.Format(sMsgA), AppUtilities.MessageSeverity.Exclamation, sQuestion, blnNoMorequestions, sYesQuestion, blnUserWantsAnUpdate)

                    ' Saving True stops this prompt on later starts.
                    If blnNoMorequestions Then
                        AppUtilities.SaveSetting(StringTable.GetText("", 63252), True)
                    End If
                    ' The lightbox is hidden before any page is opened.
                    SetLightboxVisible(False, True, 0UI)

                    If blnUserWantsAnUpdate Then
                        AppUtilities.OpenUrl(StringTable.GetText("", 57753) & LocaleSettings.GetValue(LocaleSettings.InstallFolder) & StringTable.GetText("", 57507))
                    End If

                End If
            Else
                If AppUtilities.GetSetting(StringTable.GetText("", 63341), False) = False Then
                    Dim urn As String = StringTable.GetText("", 59477)
                    Dim MsgThing As String = StringFormatter.Format(StringTable.GetText("", 60558))
                    Dim blnNoMorequestions As Boolean = False

                    SetLightboxVisible(True, True, 0UI)
                    AppUtilities.ShowMessage(Me, StringFormatter.Format(urn, OsVersion.Name), AppUtilities.MessageSeverity.Exclamation, MsgThing, blnNoMorequestions)

                    If blnNoMorequestions Then
                        AppUtilities.SaveSetting(StringTable.GetText("", 63341), True)
                    End If
                    SetLightboxVisible(False, True, 0UI)
                End If
            End If

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 59492), "", False)
        End Try


    End Sub

    ''' <summary>
    ''' Before the browser has loaded a document, Document is Nothing and only the control itself
    ''' gets focus.
    ''' </summary>
    Private Sub FocusBrowserDocument()
        Try
            MainBrowser.Focus()
            If Not (MainBrowser.Document Is Nothing) Then
                MainBrowser.Document.Focus()
            End If

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 59470), "", False)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Shows the welcome window (the language choice) beside the editor; m_bShowingWelcome stays True
    ''' until it closes.
    ''' </summary>
    Private Sub ShowWelcome(ByVal bUserHasBeenHere As Boolean)
        ' A second call brings the open window forward instead of creating another one;
        ' m_bShowingWelcome keeps its value.
        If m_frmWelcome IsNot Nothing AndAlso Not m_frmWelcome.IsDisposed Then
            m_frmWelcome.Activate()
            Return
        End If
        ' The language and text direction in effect before the window opens are saved so
        ' OnWelcomeClosed can tell whether they changed.
        m_bWelcomeInitRtl = LocaleSettings.IsRightToLeft
        m_eWelcomeInitLang = LocaleSettings.InstallFolder
        m_frmWelcome = New LanguageDialog()
        AddHandler m_frmWelcome.FormClosed, AddressOf OnWelcomeClosed
        m_bShowingWelcome = True
        ' Shown modeless with the editor as owner; OnStartupLoad waits for it through its DoEvents
        ' loop.
        m_frmWelcome.Show(Me)
    End Sub

    ''' <summary>
    ''' Clears both fields so a later ShowWelcome builds a fresh window; RefreshPanelState gets True
    ''' only when the text direction flipped.
    ''' </summary>
    Private Sub OnWelcomeClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        m_bShowingWelcome = False
        m_frmWelcome = Nothing
        ' A language chosen in the welcome window is taken over by the panels, as ChangeLanguage does.
        If m_eWelcomeInitLang <> LocaleSettings.InstallFolder Then RefreshPanelState(m_bWelcomeInitRtl <> LocaleSettings.IsRightToLeft)
    End Sub

    ''' <summary>
    ''' The welcome window closes with the editor (its owner).
    ''' </summary>
    Private Sub CloseWelcomeWithEditor(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Closing raises the window's FormClosed, so OnWelcomeClosed still clears the fields.
        If m_frmWelcome IsNot Nothing Then m_frmWelcome.Close()
    End Sub
End Class
