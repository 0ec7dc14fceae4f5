Imports System.Runtime.InteropServices
Imports System.ComponentModel

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    Private m_iLastEditedBlock As Integer
    Private m_sIdOfClickedElement As String = String.Empty
    Private m_ptrBrowserTooltipHwnd As IntPtr
    Private Const WM_USER As Integer = &H400
    Private Const WM_POSTPAINT As Integer = WM_USER + 1
    Private Const WM_AFTERLMOUSEDOWN As Integer = WM_USER + 2
    Private Const WM_NOTIFY As Integer = &H4E
    Private Const WM_L_BUTTON_DOWN As Integer = &H201
    Private Const TTN_SHOW As Integer = -521

    ''' <summary>
    ''' Windows proc, für containing browser oder editorbrowser.
    ''' </summary>
    Private Sub HandleWindowMessage(ByRef e As Message, ByRef m As Boolean)
        ' The ByRef flag m is only ever set to True in this method and is never reset, so a True
        ' left by an earlier handler stays True; a message that matches no case leaves it
        ' unchanged.
        Try

            Select Case e.Msg
                Case WM_CONTEXTMENU 'RECHTSKLICK = kontextmenü
                    m = True

                Case WM_SETCURSOR
                    If Document IsNot Nothing AndAlso (Document.CurrentDragKind = StyleModel.DragKind.DragCopy OrElse Document.CurrentDragKind = StyleModel.DragKind.DragMove) Then
                        m = True
                    End If

                Case WM_NOTIFY 'tooltip-message
                    ' The notification header is copied out of the pointer in LParam, so its code
                    ' and hwndFrom fields can be read as managed values.
                    Dim nmhdr As CharacterPickerDialog.NotifyHeader = DirectCast(Runtime.InteropServices.Marshal.PtrToStructure(e.LParam, GetType(CharacterPickerDialog.NotifyHeader)), CharacterPickerDialog.NotifyHeader)
                    ' The first tooltip shown is subclassed when no tooltip handle has been stored
                    ' yet or no subclass object exists; m_ptrBrowserTooltipHwnd remembers which
                    ' window that is.
                    If nmhdr.code = TTN_SHOW AndAlso (m_ptrBrowserTooltipHwnd = IntPtr.Zero OrElse TooltipSubClass Is Nothing) Then
                        TooltipSubClass = New CharacterPickerDialog.WindowSubclass(nmhdr.hwndFrom)
                        TooltipSubClass.Subclassed = True
                        m_ptrBrowserTooltipHwnd = nmhdr.hwndFrom
                    ElseIf nmhdr.code = TTN_SHOW AndAlso TooltipSubClass.Handle <> nmhdr.hwndFrom Then
                        TooltipSubClass.ReleaseHandle() : TooltipSubClass = Nothing
                        TooltipSubClass = New CharacterPickerDialog.WindowSubclass(nmhdr.hwndFrom)
                        TooltipSubClass.Subclassed = True
                        m_ptrBrowserTooltipHwnd = nmhdr.hwndFrom
                    End If

                Case &H206
                    m = True

                Case WM_L_BUTTON_DOWN

                    ' PostMessage queues WM_AFTERLMOUSEDOWN (&H402) to the clicked window, so it
                    ' is handled after the current button-down message has finished being
                    ' processed.
                    Dim lhwnd = e.HWnd.ToInt32
                    cfh(lhwnd, WM_AFTERLMOUSEDOWN, 0, 0)

                ' &H401 equals WM_USER + 1, the same value as WM_POSTPAINT.
                Case &H401
                    ' Selects the element whose id is held in m_sIdOfClickedElement, then empties
                    ' the field so a later &H401 does not select the same element again.
                    Document.Cursor_SelectElmById(m_sIdOfClickedElement)
                    m_sIdOfClickedElement = String.Empty

            End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 62255), "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Kustome REndering von tooltips
    ''' </summary>
    Private Sub DrawOverlayText(ByRef e As Message, ByRef m As Boolean)
        Try

            Select Case e.Msg
                Case WM_PAINT
                    ' Paint is not replaced: a WM_POSTPAINT is queued to the same window, so the
                    ' overlay text is drawn only after the default painting has completed.
                    Dim lhwnd = e.HWnd
                    cfh(lhwnd.ToInt32, WM_POSTPAINT, 0, 0)

                Case WM_POSTPAINT
                    ' The buffer is WM_USER (&H400 = 1024) spaces long, and the same value is
                    ' passed as the maximum length, so at most 1024 characters of window text are
                    ' read.
                    Dim lss As String = New String(Chr(32), WM_USER)
                    ' GetWindowTextW writes the window's text into the buffer and returns the
                    ' number of characters written; 0 means there is no text or the call failed,
                    ' and in either case nothing is drawn.
                    Dim llen As Integer = cfl(e.HWnd, lss, WM_USER)
                    If llen = 0 Then Return
                    lss = lss.Substring(0, llen)
                    Dim lrc As New ScreenRect
                    ' GetWindowRect returns screen coordinates, and a return value of 0 means
                    ' failure. Only the width and height are kept below, because Graphics.FromHwnd
                    ' draws relative to the window's own origin; for example, Left 100 and Right
                    ' 340 give a width of 240.
                    Dim lr = cfk(e.HWnd, lrc)
                    If lr = 0 Then Return
                    Dim leg = System.Drawing.Graphics.FromHwnd(e.HWnd)
                    Try
                        Dim lRect As New Rectangle(0, 0, lrc.Right - lrc.Left, lrc.Bottom - lrc.Top)
                        AppUtilities.DrawSimpleTooltip(leg, lss, Me.Font, lRect)
                    Finally
                        ' The Graphics object is disposed even if drawing throws, and any
                        ' exception is then logged by the outer handler.
                        If leg IsNot Nothing Then leg.Dispose()
                    End Try
            End Select

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 58207), "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Textelement-context menu
    ''' </summary>
    Private Sub BuildContextMenu(ByVal e As Object, ByVal m As EventArgs) Handles LibrariesTitleLabel.Click
        ' Outside developer mode, clicking the label does nothing.
        If Not AppUtilities.DeveloperMode Then Return
        Try
            Using loDs = My.Application.BlockLibraryCopy
                ' Ctrl+click reopens the editor directly for the block saved most recently, but
                ' only if that id is still a row of the library; otherwise the full menu is built.
                ' This path returns before the wait cursor is set.
                If My.Computer.Keyboard.CtrlKeyDown Then
                    For Each lrow As DataRow In loDs.Tables(0).Rows
                        If lrow(StringTable.htk("", 57912)) = m_iLastEditedBlock Then
                            EditBlock(m_iLastEditedBlock)
                            Return
                        End If
                    Next
                End If

                Me.Cursor = Cursors.WaitCursor
                If loDs.Tables(0).Rows(0).IsNull(StringTable.htk("", 63057)) = False Then
                    Dim lBlockToEdit As Integer = CType(loDs.Tables(0).Rows(0)(StringTable.htk("", 63057)), Integer)

                End If

                ' Category entries are created below whenever the category value changes from one
                ' row to the next. The rows must therefore arrive grouped by category from this
                ' Select, or the same category would appear more than once at the top level.
                Dim loRows() As DataRow = loDs.Tables(0).Select(StringTable.htk("", 62795) & 1000000, StringTable.htk("", 62579))
                Dim loCms = BlockEditorContextMenu
                ' The same context menu object is reused on every click, so its previous items are
                ' cleared before it is rebuilt.
                loCms.Items.Clear()
                loCms.ImageScalingSize = New Size(48, 48)
                ' This first entry has Tag 0. It goes through the same click handler as the block
                ' entries, so choosing it calls EditBlock(0).
                Dim loM = DirectCast(loCms.Items.Add(StringTable.htk("", 63079)), ToolStripMenuItem)
                loM.Tag = 0
                loM.BackColor = Color.White
                loM.ForeColor = AppUtilities.MenuHighlightColor
                AddHandler loM.Click, AddressOf OnContextMenuItemClick6
                Dim loSep = DirectCast(loCms.Items.Add(StringTable.htk("", 61008)), ToolStripSeparator)
                loSep.BackColor = Color.White
                Dim lsCategory = String.Empty
                ' Because lsCategory starts empty, the first row creates a category item before
                ' any sub-item needs one, unless that row's category is itself empty.
                Dim loCategory As ToolStripMenuItem = Nothing
                For Each lrow As DataRow In loRows

                    If lsCategory <> lrow(StringTable.htk("", 58765)) Then
                        lsCategory = lrow(StringTable.htk("", 58765))
                        loCategory = DirectCast(loCms.Items.Add(lsCategory), ToolStripMenuItem)
                        loCategory.BackColor = Color.White
                        loCategory.ForeColor = AppUtilities.MenuHighlightColor
                    End If
                    ' The block's entry is created under the current category through a late-bound
                    ' member of DropDownItems. Its text is built from the block id, a separator
                    ' string and another column, and the returned object must be a
                    ' ToolStripMenuItem for the cast to succeed.
                    Dim loSubMenuItem = DirectCast(CallByName(loCategory.DropDownItems, StringTable.htk("", 61894), CallType.Get, lrow(StringTable.htk("", 57912)) & StringTable.htk("", 59433) & lrow(StringTable.htk("", 58577))), ToolStripMenuItem)
                    ' The Tag holds the block id; OnContextMenuItemClick6 turns it back into a
                    ' number with Val.
                    loSubMenuItem.Tag = lrow(StringTable.htk("", 57912))
                    loSubMenuItem.BackColor = Color.White
                    loSubMenuItem.ForeColor = AppUtilities.MenuHighlightColor
                    ' A preview image is attached only when both the block's folder under
                    ' BlockLibraryPath and the image file inside it exist; otherwise the entry has
                    ' no image.
                    Dim lsSnippetPath = IO.Path.Combine(AppUtilities.BlockLibraryPath, lrow(StringTable.htk("", 60941)))
                    If IO.Directory.Exists(lsSnippetPath) = True Then
                        lsSnippetPath = IO.Path.Combine(lsSnippetPath, StringTable.htk("", 62810))
                        If IO.File.Exists(lsSnippetPath) = True Then
                            Dim ltBytes = IO.File.ReadAllBytes(lsSnippetPath)
                            ' The image is fitted into a 128-pixel white square. ImageScaling None
                            ' keeps it at that size instead of shrinking it to the menu's 48×48
                            ' ImageScalingSize.
                            loSubMenuItem.Image = DpiScaler.FitImageToSquare(DpiScaler.ImageFromBytes(ltBytes, True), Color.White, 128)
                            loSubMenuItem.ImageScaling = ToolStripItemImageScaling.None
                            ltBytes = Nothing
                        End If
                    End If
                    AddHandler loSubMenuItem.Click, AddressOf OnContextMenuItemClick6
                Next

                ' Only the local reference is dropped; the rebuilt menu stays reachable through
                ' BlockEditorContextMenu.
                loCms = Nothing
            End Using

            ' The cast to Label holds because this handler is wired only to LibrariesTitleLabel's
            ' Click event.
            Dim lblSender = DirectCast(e, Label)
            ' The menu opens just below the label's bottom-left corner; the label's coordinates
            ' are converted through tlpMain, its parent coordinate space.
            Dim lo = Me.tlpMain.PointToScreen(New Point(lblSender.Left, lblSender.Top + lblSender.Height))
            Me.Cursor = Cursors.Default
            BlockEditorContextMenu.Show(lo)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 60049), "", False)
            ' The cursor is reset on the error path as well, because it may still be the wait
            ' cursor set earlier.
            Me.Cursor = Cursors.Default
            ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
        End Try
    End Sub
    ''' <summary>
    ''' block-snippet
    ''' </summary>
    Private Sub OnContextMenuItemClick6(ByVal e As Object, ByVal m As EventArgs)
        ' Val accepts either the Integer 0 or a block id from the table, and the result is
        ' converted back to Integer.
        Dim li = CType(Val(DirectCast(e, ToolStripMenuItem).Tag), Integer)
        EditBlock(li)
    End Sub
    ''' <summary>
    ''' Snippet to insert
    ''' </summary>
    Private Sub EditBlock(ByVal e As Integer)
        Try
            ' The editor is shown modally and disposed on exit; the document is changed only when
            ' the dialog closes with OK.
            Using loDyn As New BlockEditorForm(e)
                Dim loResult = loDyn.ShowDialog(Me)
                If loResult = DialogResult.OK Then
                    ' The saved id is kept so that a later Ctrl+click on the library label can
                    ' reopen this block.
                    m_iLastEditedBlock = loDyn.SavedBlockId
                    Dim lb As Boolean = False

                    LockInterface(lb)

                    PopulateLibraryCombo(loDyn.CategoryComboBox.Text, False)

                    HandleWindowRefresh(m_iLastEditedBlock, True)

                    ' The document is emptied one block at a time by always removing Item(1). The
                    ' loop ends only if each fue call removes that block; otherwise Count never
                    ' reaches 0.
                    Do While Document.Blocks.Count <> 0
                        Document.Blocks.fue(Document.Blocks.Item(1).Id, Document.Composits)
                    Loop

                    ' The saved block is loaded from the factory library into a new asynchronous
                    ' save job, after the old blocks have been removed and before the block is
                    ' added back to the library view.
                    Me.m_oAsyncSave = New AsyncSaveJob(AsyncSaveJob.JobType.FactoryBlockAdd, Document.LoadFactoryBlock(m_iLastEditedBlock))

                    AddLibraryBlock(m_iLastEditedBlock, String.Empty, String.Empty)

                    ResetBlockNavigation()
                End If
            End Using
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 61956), "", False)
            AppUtilities.ShowMessage(Me, ex.Message, AppUtilities.MessageSeverity.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' registrierung checken
    ''' </summary>
    Private Function CheckRegistration() As Boolean

        Dim lRegState As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset
        Dim lStandard As New Random

        ' Random.Next(1, 4) returns 1, 2 or 3. Every branch makes the same
        ' VerifyRegistration(True) call, so the result does not depend on which branch is chosen.
        Select Case lStandard.Next(1, 4)
            Case 1 : lRegState = My.Application.VerifyRegistration(True)
            Case 2 : lRegState = My.Application.VerifyRegistration(True)
            Case 3 : lRegState = My.Application.VerifyRegistration(True)
            Case 4 : lRegState = My.Application.VerifyRegistration(True)
        End Select

        Select Case lRegState
            ' Any state whose numeric value is below 1 counts as unregistered. The user is told,
            ' the method returns False, and the other states return True.
            Case Is < 1
                Dim loRes As Boolean = False

                ' The lightbox is shown only for as long as the modal message is open.
                SetLightboxVisible(True, True, 0UI)
                AppUtilities.ShowMessage(Me, StringFormatter.Format(StringTable.htk("", 63653), New String() {My.Application.Info.Title}), AppUtilities.MessageSeverity.Information, loRes, StringFormatter.Format(StringTable.htk("", 60067), New String() {My.Application.Info.Title}))
                SetLightboxVisible(False, True, 0UI)
                ' loRes is filled by ShowMessage from the user's choice. When it is True, a URL
                ' built from table strings, the product name and the install-folder locale setting
                ' is opened.
                If loRes Then

                    AppUtilities.OpenUrl(StringTable.htk("", 59215) & AppUtilities.ProductName & StringTable.htk("", 63577) & LocaleSettings.GetValue(LocaleSettings.InstallFolder))
                End If
                Return False

            Case Else
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Assync registrierung holen.
    ''' </summary>
    Private Sub ValidateRegistrationInBackground(ByVal e As Object, ByVal m As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker4.DoWork
        Try
            With m
                ' Result is preset to the Demo enum value, so every early Return leaves a plain
                ' enum rather than a RegistrationResult. OnRegistrationChecked's TryCast then
                ' yields Nothing, and it does nothing.
                .Result = AppUtilities.MelroliaRegistrationStateEnum.Demo
            End With
            Dim ldmayaReg = AppUtilities.MelroliaRegistrationStateEnum.Unset
            Dim lRandom As New Random
            Dim li = lRandom.Next(1, 4)
            Dim lre As AppUtilities.RegistrationData = Nothing
            Select Case li
                Case 1 : ldmayaReg = My.Application.VerifyRegistration(False) : lre = My.Application.ProductCode
                Case 2 : ldmayaReg = My.Application.VerifyRegistration(False) : lre = My.Application.ProductCode
                Case 3 : ldmayaReg = My.Application.VerifyRegistration(False) : lre = My.Application.ProductCode
                Case 4 : ldmayaReg = My.Application.VerifyRegistration(False) : lre = My.Application.ProductCode
            End Select

            If ldmayaReg = AppUtilities.MelroliaRegistrationStateEnum.Unset Then Return
            If lre Is Nothing Then Return
            'Fehlerhaften key abfangen
            Dim lVal As DateTime = DateTime.MinValue
            ' The expiration string must be exactly 8 characters and must pass hot. It is then
            ' split by position: characters 0–3 are the year, 4–5 the month and 6–7 the day. An
            ' impossible date makes New Date throw, the error is logged, and Result stays Demo.
            If lre.ExpirationDate.Length <> 8 Then Return
            If AppUtilities.hot(lre.ExpirationDate) = False Then Return

            Dim ly = lre.ExpirationDate.Substring(0, 4)
            Dim lm = lre.ExpirationDate.Substring(4, 2)
            Dim ld = lre.ExpirationDate.Substring(6)
            lVal = New Date(CInt(ly), CInt(lm), CInt(ld))
            Dim lsLine As String = String.Empty
            Dim lenma = AppUtilities.hoh(lre.Code, lsLine)
            If lenma = AppUtilities.MelroliaRegistrationStateEnum.Unset Then Return
            ' lDayDiff is the number of days from the expiration date to today, so it is negative
            ' before expiry and positive after it.
            Dim lDayDiff As Integer = DateDiff(DateInterval.Day, lVal, Now.Date)
            Dim lResult As String = String.Empty
            Dim lRsa = AppUtilities.hol(lsLine, AppUtilities.LicenseAction.Check, lResult, String.Empty, lre.Email)
            ' A missing license answer or a non-empty lResult counts as a failed check. Up to 14
            ' days past expiry the decoded state lenma is kept; from 15 days on, for example 20
            ' days past, the result becomes Demo with the retry-failed flag set.
            If lRsa Is Nothing OrElse lResult.Length > 0 Then
                If lDayDiff < 15 Then
                    m.Result = New RegistrationResult(New AppUtilities.LicenseInfo(StringTable.htk("", 60053), String.Empty, String.Empty), lenma)
                Else
                    m.Result = New RegistrationResult(New AppUtilities.LicenseInfo(StringTable.htk("", 60053), String.Empty, String.Empty), AppUtilities.MelroliaRegistrationStateEnum.Demo, True)
                End If

                Return
            End If
            Dim lsBrandingType As String = String.Empty
            If lRsa IsNot Nothing Then lsBrandingType = lRsa.lhk
            Select Case lsBrandingType
                ' These seven branding values always produce Demo, whatever the expiry.
                Case StringTable.htk("", 61793), StringTable.htk("", 61199), StringTable.htk("", 57802), StringTable.htk("", 60108), StringTable.htk("", 61062), StringTable.htk("", 60140), StringTable.htk("", 62639)
                    m.Result = New RegistrationResult(lRsa, AppUtilities.MelroliaRegistrationStateEnum.Demo)

                Case StringTable.htk("", 59654)
                    ' Only this branding value stores the registration data as the application's
                    ' product code, and it keeps lenma regardless of the day count.
                    My.Application.ProductCode = lre
                    m.Result = New RegistrationResult(lRsa, lenma)

                Case Else
                    If lDayDiff < 15 Then
                        m.Result = New RegistrationResult(lRsa, lenma)
                    Else
                        m.Result = New RegistrationResult(lRsa, AppUtilities.MelroliaRegistrationStateEnum.Demo, True)
                    End If

            End Select
            ' The hub flag is set only when the license check returned an answer; every early
            ' Return above skips it.
            My.Application.hub = True

        Catch ex As Exception : AppUtilities.LogError(ex, StringTable.htk("", 59333), "", False)
        Finally
            ' The finally block waits on the worker thread, polling every 500 ms until the form
            ' owns no forms. This delays completion, so RunWorkerCompleted, which opens dialogs,
            ' runs only once no owned form is open.
            Do While OwnedForms.Length
                Threading.Thread.Sleep(500)
                My.Application.DoEvents()
            Loop
        End Try
    End Sub


    Private Declare Function cfh Lib "user32" Alias "PostMessageW" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    Private Declare Unicode Function cfl Lib "user32" Alias "GetWindowTextW" (ByVal hWnd As IntPtr, ByVal lpString As String, ByVal nMaxCount As Integer) As Integer
    Private Declare Function cfk Lib "user32" Alias "GetWindowRect" (ByVal hWnd As IntPtr, ByRef lpRect As ScreenRect) As Integer
End Class
