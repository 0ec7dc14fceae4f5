' Runs the sign-in and stage navigation of the export dialog, then the export itself. The Back and
' Next handlers move _currentStage through Login or Credentials, Target, Options and Upload, and
' call UpdateStage after each move. Reaching Target requires LoadCampaigns to succeed, which
' fetches two lists from the web API into the two context menus with the entered or saved
' credentials. Credentials are kept encrypted in the registry, and ExecuteExport later reads them
' from SavedUserName and SavedPassword. The fetch and export loops change _totalProgressSteps and
' _completedProgressSteps, and OnProgressPaint turns those counters into a drawn progress bar.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports msplugin

Partial Public Class frmExportQuameRia
    Inherits Form

    ''' <summary>
    ''' Only one panel occupies cell (1, 1) at a time. Whatever is there is hidden and reparented to
    ''' the form itself, so it leaves the layout but stays alive for later reuse. The incoming panel
    ''' gets Dock None before it joins the layout and Fill only after its cell is set.
    ''' </summary>
    Private Sub PlaceInContentLayout(ByVal panel As TableLayoutPanel)
        ' Show one panel in the content cell, hiding the previous one
        Dim position As New TableLayoutPanelCellPosition(1, 1)
        Dim current As Control = ContentLayout.GetControlFromPosition(1, 1)
        If Not current Is Nothing Then
            current.Visible = False
            panel.Dock = DockStyle.None
            current.Parent = Me
        End If
        panel.Parent = ContentLayout
        ContentLayout.SetCellPosition(panel, position)
        panel.Dock = DockStyle.Fill
        panel.Visible = True
    End Sub

    ''' <summary>
    ''' Login and Credentials have no earlier stage. Case Else returns before UpdateStage, so Back
    ''' does nothing there. From Target, Back goes to the stage that fits the credential state:
    ''' Credentials when they were already validated, otherwise Login.
    ''' </summary>
    Private Sub GoToPreviousStage(ByVal sender As Object, ByVal e As EventArgs) Handles BackLabel.Click
        ' Backtrack from a state
        Select Case _currentStage
            Case ExportStage.Target
                If CredentialsValidated = True Then
                    _currentStage = ExportStage.Credentials
                Else
                    _currentStage = ExportStage.Login
                End If
            Case ExportStage.Options
                _currentStage = ExportStage.Target
            Case ExportStage.Upload
                _currentStage = ExportStage.Target
            Case Else
                Exit Sub
        End Select
        UpdateStage()
    End Sub

    ''' <summary>
    ''' Each stage either stays put by exiting early or advances and falls through to UpdateStage.
    ''' Login and Credentials advance only when LoadCampaigns succeeds. The Upload case instead
    ''' cancels and closes the dialog.
    ''' </summary>
    Private Sub OnActionClicked(ByVal sender As Object, ByVal e As EventArgs) Handles NextLabel.Click
        ' Forward from a state
        Select Case _currentStage
            Case ExportStage.Login
                ' In auto-responder mode the login stage is the last step, so Next just closes the
                ' dialog. UpdateActionEnabled enables StoreLabel instead of NextLabel in this
                ' mode.
                Dim isAutoResponder As Boolean = _isAutoResponderExport
                If isAutoResponder = True Then
                    Me.Close()
                Else
                    ' Validate the entered data
                    If (LoginUsernameBox.Text.Trim = String.Empty) Then
                        LoginUsernameBox.Focus()
                        ' Blank or whitespace-only input is caught here, before any network call.
                        ' Focus goes back to the offending box.
                        _pluginHost.HostMsgBox(Me, ExportHelpers.GetLocalizedString(StringTable.GetString(12423), StringTable.GetString(9838)), clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Exclamation)
                        Exit Sub
                    ElseIf (LoginPasswordBox.Text.Trim = String.Empty) Then
                        LoginPasswordBox.Focus()
                        _pluginHost.HostMsgBox(Me, ExportHelpers.GetLocalizedString(StringTable.GetString(12444)), clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Exclamation)
                        Exit Sub
                    Else
                        ' Try out the authentication using a test API access to retrieve the lists data
                        If LoadCampaigns(LoginUsernameBox.Text.Trim, LoginPasswordBox.Text.Trim, LoginProgressLabel) = True Then
                            ' Forget stored credentials
                            If RememberCheckBox.Checked = False Then
                                ' The clear must come before the assignments below.
                                ' ClearSavedCredentials also empties SavedUserName and
                                ' SavedPassword and resets CredentialsValidated, and the following
                                ' lines then refill them from the boxes.
                                ClearSavedCredentials()
                            End If
                            ' Loop forward
                            CredentialsValidated = True
                            SavedPassword = LoginPasswordBox.Text.Trim
                            SavedUserName = LoginUsernameBox.Text.Trim
                            If RememberCheckBox.Checked = True Then
                                ' Save credentials to registry
                                SaveCredentials(String.Empty)
                            End If
                            _currentStage = ExportStage.Target
                        Else
                            Exit Sub
                        End If
                    End If
                End If

            Case ExportStage.Credentials
                ' Re-validates the stored credentials against the API and fills the menus. On
                ' failure LoadCampaigns or FetchCampaigns has already shown a message, so this
                ' only stays on the stage.
                If LoadCampaigns(SavedUserName, SavedPassword, CredentialsProgressLabel) = False Then
                    Exit Sub
                End If
                _currentStage = ExportStage.Target
            Case ExportStage.Target
                _currentStage = ExportStage.Options
            Case ExportStage.Options
                _currentStage = ExportStage.Upload
            Case ExportStage.Upload
                ' Cancel the running export
                _cancelRequested = True
                MainWorker.CancelAsync()
                NextLabel.Enabled = False
                BackLabel.Enabled = True
                Me.Cursor = Cursors.Default
                DialogResult = DialogResult.Cancel
                Me.Close()
                Exit Sub
        End Select
        UpdateStage()
    End Sub

    Private Sub OnSignupLinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LoginLink.LinkClicked
        ' We need an account!
        ExportHelpers.OpenInBrowser(StringTable.GetString(12468))
    End Sub

    Private Sub OnHelpLinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LoginInfoLink.LinkClicked
        ' Need to see the help?
        ExportHelpers.OpenInBrowser(StringTable.GetString(12373))
    End Sub


    ''' <summary>
    ''' Parses the registry record that SaveCredentials writes: 8 random characters, then the app
    ''' hash read at offset 8 with length 32, then 16 random characters. The user name and password
    ''' start at offset 56, separated by a tab. Any mismatch, a missing value or an exception leaves
    ''' the saved fields untouched.
    ''' </summary>
    Private Sub LoadSavedCredentials()
        Try

            ' Load password/username from registry 
            Dim stored As Byte() = DirectCast(ExportHelpers.ReadRegistryValue(StringTable.GetString(12394), Nothing), Byte())
            If stored Is Nothing Then
                Exit Sub
            End If
            Dim decrypted As String = ExportHelpers.DecryptString(stored)
            ' 56 = 8 + 32 + 16, the length of the fixed prefix. A shorter record cannot hold
            ' credentials.
            If decrypted.Length < 56 Then
                Exit Sub
            End If
            If ExportHelpers.ComputeAppHash() <> decrypted.Substring(8, 32) Then
                Exit Sub
            End If
            ' A record written by ClearSavedCredentials has nothing after offset 56. Split then
            ' yields a single empty part, so the parts count check rejects it.
            Dim parts As String() = decrypted.Substring(56).Split(Chr(9))
            If parts.Length <> 2 Then
                Exit Sub
            End If
            SavedUserName = parts(0)
            SavedPassword = parts(1)
            ' Valid credentials stored
            CredentialsValidated = (SavedUserName.Length > 0 AndAlso SavedPassword.Length > 0)

        Catch ex As Exception
            ' Exception - do not load credentials
        End Try

    End Sub

    ''' <summary>
    ''' Returns False and puts the exception message into errorText if encryption or the registry
    ''' write fails. The record has the same random prefix and hash that LoadSavedCredentials
    ''' checks, followed by the box contents as typed, without trimming.
    ''' </summary>
    Private Function SaveCredentials(ByRef errorText As String) As Boolean
        Try

            ' Save password
            Dim encrypted As Byte() = ExportHelpers.EncryptString(
                                              ExportHelpers.GenerateRandomString(8) &
                                              ExportHelpers.ComputeAppHash() &
                                              ExportHelpers.GenerateRandomString(16) &
                                              LoginUsernameBox.Text &
                                              StringTable.GetString(12411) &
                                              LoginPasswordBox.Text)
            ExportHelpers.WriteRegistryValue(StringTable.GetString(12394), encrypted)
            Return True

        Catch ex As Exception
            errorText = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites the registry value with a record that has the valid prefix but no credentials,
    ''' instead of deleting the value. Any failure is swallowed, and the in-memory fields are then
    ''' left as they were.
    ''' </summary>
    Private Sub ClearSavedCredentials()
        Try
            ' Delete credentials from registry
            ExportHelpers.WriteRegistryValue(StringTable.GetString(12394), ExportHelpers.EncryptString(
                                   ExportHelpers.GenerateRandomString(8) &
                                   ExportHelpers.ComputeAppHash() &
                                   ExportHelpers.GenerateRandomString(16)))
            SavedPassword = String.Empty
            SavedUserName = String.Empty
            CredentialsValidated = False
        Catch ex As Exception
            ' Delete credentials failed
        End Try
    End Sub

    Private Sub OnChangeCredentialsClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles CredentialsChangeLink.LinkClicked
        ' Enter other credentials
        _currentStage = ExportStage.Login
        UpdateStage()
    End Sub

    ''' <summary>
    ''' Returns True only when both list fetches succeed. Before fetching it stops the thumbnail
    ''' worker and resets the thumbnail state. Afterwards it restarts the worker and restores the
    ''' previous selection by name.
    ''' </summary>
    Private Function LoadCampaigns(
                 ByVal userName As String,
                 ByVal password As String,
                 ByVal statusLabel As Label
                 ) As Boolean

        Try
            ' The credentials go into the query string, so they are URL-encoded. For example, an
            ' ampersand in a password would otherwise split the query.
            Dim encodedUser As String = HttpUtility.UrlEncode(userName)
            Dim encodedPassword As String = HttpUtility.UrlEncode(password)

            ' Stop background fetches
            If ThumbsWorker.IsBusy = True Then
                ' A BackgroundWorker throws if RunWorkerAsync is called while it is still busy.
                ' The loop pumps messages until the cancelled run has fully ended so the restart
                ' below can succeed.
                ThumbsWorker.CancelAsync()
                ' Wait for the worker to finish before it is restarted below
                While ThumbsWorker.IsBusy
                    Application.DoEvents()
                End While
            End If

            ' Empty pictures
            _campaignItems.Clear()
            ThumbsImageList.Images.Clear()
            ' The placeholder is stored under the same key that FetchCampaigns assigns as ImageKey
            ' to every menu item. Each item therefore shows it until the thumbnail worker supplies
            ' a real image.
            ThumbsImageList.Images.Add(StringTable.GetString(12409), ExportHelpers.LoadImage(My.Resources.BinaryResource17, RotateFlipType.RotateNoneFlipNone,
                                                        ThumbsImageList.ImageSize, ExportHelpers.PaleGrey, True, 0) _
                                            )
            ' Fetch data from the API
            If FetchCampaigns(ApiBaseUrl & StringTable.GetString(12301) & encodedUser & StringTable.GetString(12330) & encodedPassword, ImageMenu, False, statusLabel) = False Then
                Return False
            End If
            ' The second fetch fills the auto-responder menu and marks its entries as
            ' auto-responders. A failure in either fetch ends validation.
            If FetchCampaigns(ApiBaseUrl & StringTable.GetString(12337) & encodedUser & StringTable.GetString(12330) & encodedPassword, AutoResponderCampaignMenu, True, statusLabel) = False Then
                Return False
            End If

            DeleteStaleImages()

            ' Perform a background fetch
            ThumbsWorker.RunWorkerAsync()

            ' Validate last selection
            For Each menuItem As ToolStripMenuItem In ImageMenu.Items
                Dim campaign As QuameRiaCampaign = TryCast(menuItem.Tag, QuameRiaCampaign)
                If Not campaign Is Nothing AndAlso campaign.name = _campaignName Then
                    DestinationSelectionChange(False, False)
                    CampaignSelectPanel.Tag = 1
                    CampaignSelectPanel.BackColor = _accentColor
                    CampaignSelectPanel.Refresh()
                    CampaignSelectLabel.Text = campaign.name
                    _campaignName = campaign.name
                    _selectedCampaign = campaign
                    Exit For
                End If
            Next

            For Each menuItem As ToolStripMenuItem In AutoResponderCampaignMenu.Items
                Dim responder As QuameRiaCampaign = TryCast(menuItem.Tag, QuameRiaCampaign)
                If Not responder Is Nothing AndAlso responder.name = _campaignName Then
                    DestinationSelectionChange(False, False)
                    ResponderSelectPanel.Tag = 1
                    ResponderSelectPanel.BackColor = _accentColor
                    ResponderSelectPanel.Refresh()
                    ResponderSelectLabel.Text = responder.name
                    _campaignName = responder.name
                    _selectedCampaign = responder
                    Exit For
                End If
            Next

            ' Validate!
            Return True

        Catch ex As Exception
            ' Validation failed
            statusLabel.Text = String.Empty
            ' Zeroing the counters makes OnProgressPaint exit early, so no stale bar is drawn
            ' after the failure.
            _totalProgressSteps = 0
            _completedProgressSteps = 0
            statusLabel.Text = String.Empty
            statusLabel.Refresh()
            _pluginHost.HostMsgBox(Me, ex.Message, clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Critical)
            _campaignName = String.Empty
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Picks the export target from the first selection panel whose Tag is non-zero, checked in
    ''' this order: new campaign, existing campaign, new auto-responder, existing auto-responder. If
    ''' none is set, kind stays None and the campaign id stays empty.
    ''' </summary>
    Private Sub RunExport()
        Try
            Dim kind As ExportRequest.ExportKind = ExportRequest.ExportKind.None
            Dim campaignId As String = String.Empty

            ' Work out the chosen target
            Select Case True
                Case Val(CampaignNewPanel.Tag) <> 0
                    kind = ExportRequest.ExportKind.NewCampaign
                Case Val(CampaignSelectPanel.Tag) <> 0
                    ' An existing-target choice without a fetched campaign object is reported
                    ' through the Catch below as an error box.
                    If _selectedCampaign Is Nothing Then
                        Throw New Exception(ExportHelpers.GetLocalizedString(StringTable.GetString(16342)))
                    End If
                    campaignId = _selectedCampaign.id
                    kind = ExportRequest.ExportKind.ExistingCampaign
                Case Val(ResponderNewPanel.Tag) <> 0
                    kind = ExportRequest.ExportKind.NewAutoResponder
                Case Val(ResponderSelectPanel.Tag) <> 0
                    If _selectedCampaign Is Nothing Then
                        Throw New Exception(ExportHelpers.GetLocalizedString(StringTable.GetString(16374)))
                    End If
                    campaignId = _selectedCampaign.id
                    kind = ExportRequest.ExportKind.ExistingAutoResponder
            End Select

            Dim result As String = ExecuteExport(kind, campaignId)
            ' ExecuteExport returns an empty string after it has already shown its own error. A
            ' blank result therefore ends here without a second message.
            If result = String.Empty Then
                Exit Sub
            End If
            If _cancelRequested Then
                Exit Sub
            End If
            UploadProgressLabel.Text = String.Empty
            If CopyToClipboardCheck.Checked Then
                ' The result is known to be non-empty here, which Clipboard.SetText requires.
                Clipboard.SetText(result)
            End If
            If ShellTemplateCheck.Checked Then
                Application.DoEvents()
                OpenLoginRedirect()
            End If

            ' Success reports this flag, so the caller sees True only when the run got this far.
            _exportSucceeded = True
            CompleteExport()

        Catch ex As Exception
            _pluginHost.HostMsgBox(Me, ex.Message, clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Critical)
        End Try
    End Sub

    Public ReadOnly Property Success As Boolean
        Get
            Return _exportSucceeded
        End Get
    End Property

    ''' <summary>
    ''' Maps a duration to one of four localized phrases using the bands below 30, below 60, below
    ''' 90, and everything else. For example, 45 falls into the second band and 90 into the last.
    ''' </summary>
    Private Function GetEstimateText(ByVal duration As Long) As String
        Dim result As String
        Select Case duration
            Case Is < 30
                result = ExportHelpers.GetLocalizedString(StringTable.GetString(13112))
            Case Is < 60
                result = ExportHelpers.GetLocalizedString(StringTable.GetString(12996))
            Case Is < 90
                result = ExportHelpers.GetLocalizedString(StringTable.GetString(13007))
            Case Else
                result = ExportHelpers.GetLocalizedString(StringTable.GetString(16276))
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Divides by 1024 once per unit step and truncates with Int. For example, 1536 gives Int(1.5)
    ''' = 1 with the 1024-band suffix, and 3145728 gives 3 with the 1048576-band suffix. Values
    ''' below 1024 are printed as they are.
    ''' </summary>
    Private Function FormatFileSize(ByVal size As Integer) As String
        Dim result As String
        Try
            If size >= 1073741824 Then
                result = Format(Int(size / 1024 / 1024 / 1024), StringTable.GetString(16273)) & StringTable.GetString(16284)
            ElseIf size >= 1048576 Then
                result = Format(Int(size / 1024 / 1024), StringTable.GetString(16273)) & StringTable.GetString(16280)
            ElseIf size >= 1024 Then
                result = Format(Int(size / 1024), StringTable.GetString(16273)) & StringTable.GetString(16292)
            Else
                result = CStr(size) & StringTable.GetString(16288)
            End If
        Catch ex As Exception
            result = StringTable.GetString(16299)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Double-clicking the password box toggles masking, so the user can check what was typed.
    ''' </summary>
    Private Sub OnTogglePasswordClicked(ByVal sender As Object, ByVal e As EventArgs) Handles LoginPasswordBox.DoubleClick
        LoginPasswordBox.UseSystemPasswordChar = Not LoginPasswordBox.UseSystemPasswordChar
    End Sub

    ''' <summary>
    ''' Keeps the action button disabled until both boxes contain non-blank text. This matches the
    ''' checks in OnActionClicked.
    ''' </summary>
    Private Sub UpdateActionEnabled(ByVal sender As Object, ByVal e As EventArgs) Handles LoginUsernameBox.TextChanged, LoginPasswordBox.TextChanged
        If _isAutoResponderExport Then
            StoreLabel.Enabled = (LoginUsernameBox.Text.Trim <> String.Empty AndAlso LoginPasswordBox.Text.Trim <> String.Empty)
        Else
            NextLabel.Enabled = (LoginUsernameBox.Text.Trim <> String.Empty AndAlso LoginPasswordBox.Text.Trim <> String.Empty)
        End If
    End Sub

    Private Sub OnSeparatorPaint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PositionCampaignPanel.Paint
        ' Draw the divider manually
        Try
            Using dividerPen As New Pen(_accentColor)
                dividerPen.Alignment = Drawing2D.PenAlignment.Inset
                ' Draws a vertical divider at the horizontal centre of the panel, from the logo's
                ' top down to the progress label's top. A 400-pixel-wide panel puts it at x = 200.
                e.Graphics.DrawLine(dividerPen, CInt(PositionCampaignPanel.Width / 2), LogoPictureBox.Top, CInt(PositionCampaignPanel.Width / 2), CredentialsProgressLabel.Top)
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Downloads a JSON array of campaigns from url and rebuilds the given menu from it. Only
    ''' entries whose new_dd is 0 are shown. Errors are shown to the user and returned as False, and
    ''' the Finally always resets progress and closes the response.
    ''' </summary>
    Private Function FetchCampaigns(
                        ByVal url As String,
                        ByVal menu As ContextMenuStrip,
                        ByVal isAutoResponder As Boolean,
                        ByVal statusLabel As Label
                        ) As Boolean

        Dim response As System.Net.WebResponse = Nothing
        Try
            _pluginHost.Win7TaskBarInit()
            Me.Cursor = Cursors.WaitCursor
            If isAutoResponder = False Then
                statusLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(16307))
            Else
                statusLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(16214))
            End If
            statusLabel.Refresh()

            ' Perform a web request
            Dim httpResponse As System.Net.HttpWebResponse
            response = System.Net.WebRequest.Create(url).GetResponse()

            httpResponse = TryCast(response, System.Net.HttpWebResponse)
            If httpResponse Is Nothing Then
                Throw New Exception(ExportHelpers.GetLocalizedString(StringTable.GetString(16232)))
            End If

            ' A response that arrives without an exception but with any status other than OK is
            ' still treated as a failure.
            If httpResponse.StatusCode <> System.Net.HttpStatusCode.OK Then
                Throw New Exception(ExportHelpers.GetLocalizedString(StringTable.GetString(16138), StringTable.GetString(9838)))
            End If
            If isAutoResponder = False Then
                statusLabel.Text = ExportHelpers.GetLocalizedString(StringTable.GetString(16165))
                statusLabel.Refresh()
            End If

            Dim campaigns As QuameRiaCampaign()
            Using reader As TextReader = New StreamReader(httpResponse.GetResponseStream())
                Dim serializer As New Newtonsoft.Json.JsonSerializer
                serializer.NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore
                ' Nulls in the JSON are skipped rather than assigned, so the matching fields keep
                ' their default values.
                campaigns = DirectCast(serializer.Deserialize(reader, GetType(QuameRiaCampaign())), QuameRiaCampaign())
            End Using

            ' The menu is cleared before the content check, so an empty or null array leaves the
            ' menu empty and still returns True.
            menu.Items.Clear()
            If Not campaigns Is Nothing AndAlso campaigns.Length <> 0 Then

                ' Count the entries to show
                Dim count As Integer = 0
                For Each campaign As QuameRiaCampaign In campaigns
                    If campaign.new_dd = 0 Then
                        count += 1
                    End If
                Next
                ' Progress has two steps per shown entry: one while building the menu items below
                ' and one while sizing them afterwards. For example, 5 shown entries give
                ' _totalProgressSteps 10, and each loop adds 5.
                _totalProgressSteps = count * 2
                statusLabel.Refresh()

                Dim itemFont As Font = ExportHelpers.CreateFont(11, FontStyle.Regular)
                Dim fillBackground As Boolean = True
                For Each campaign As QuameRiaCampaign In campaigns
                    If campaign.new_dd = 0 Then
                        _completedProgressSteps += 1
                        statusLabel.Refresh()

                        ' Shown entries alternate their background flag, so three shown entries
                        ' get True, False, True. Hidden entries do not affect the alternation.
                        campaign.FillBackground = fillBackground
                        campaign.IsAutoResponder = isAutoResponder
                        fillBackground = Not fillBackground

                        Dim menuItem As New ToolStripMenuItem(campaign.name)
                        menuItem.Font = itemFont
                        If isAutoResponder = False Then
                            AddHandler menuItem.Click, AddressOf CampaignMenuItem_Click
                        Else
                            AddHandler menuItem.Click, AddressOf ResponderMenuItem_Click
                        End If
                        menuItem.Tag = campaign
                        menuItem.ImageKey = StringTable.GetString(12409)
                        menu.Items.Add(menuItem)

                        ' CInt throws if the id cannot be converted to Integer. That exception
                        ' lands in the Catch and reports the whole fetch as failed.
                        _campaignItems.Add(New CampaignEntry With {.CampaignId = CInt(campaign.id), .ImageUrl = campaign.image_url, .IsAutoResponder = isAutoResponder})
                    End If
                Next

            End If
            For Each menuItem As ToolStripMenuItem In menu.Items
                _completedProgressSteps += 1
                statusLabel.Refresh()

                menuItem.AutoSize = False
                ' Each item gets a fixed height of 70 pixels scaled for the display, and the
                ' menu's width. AutoSize is turned off first so the size is not recalculated away.
                menuItem.Size = New Size(menu.Width, CInt(ExportHelpers.ToScaledPixels(70)))
            Next

            ' Done
            Me.Cursor = Cursors.Default
            Return True

        Catch ex As Exception
            ' Fetch failed
            Me.Cursor = Cursors.Default
            Dim message As String = ex.Message
            ' Known error text inside the exception message is replaced with a friendlier
            ' localized message. Any other message is shown as it is.
            If ex.Message.Contains(StringTable.GetString(16067)) = True Then
                message = ExportHelpers.GetLocalizedString(StringTable.GetString(16079))
            End If
            _pluginHost.HostMsgBox(Me, message, clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Critical)
            Return False

        Finally
            ' Clear the progress data state
            _pluginHost.Win7TaskBarReset()
            ' Resetting the counters to zero makes the next paint of the label skip the bar. The
            ' Refresh therefore clears the bar before the status text is emptied.
            _totalProgressSteps = 0
            _completedProgressSteps = 0
            statusLabel.Refresh()
            statusLabel.Text = String.Empty
            If Not response Is Nothing Then
                response.Close()
                response = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Paints the progress track and bar under whichever status label raised the event, using the
    ''' shared step counters. It also mirrors the progress to the taskbar.
    ''' </summary>
    Private Sub OnProgressPaint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles CredentialsProgressLabel.Paint, LoginProgressLabel.Paint
        Try
            ' Draw a nice progress bar when syncing
            If _totalProgressSteps = 0 Then
                Exit Sub
            End If

            Dim progressLabel As Label = TryCast(sender, Label)
            If progressLabel Is Nothing Then
                Exit Sub
            End If

            ' Clamps the completed steps so the bar and the taskbar value never pass the total.
            If _completedProgressSteps > _totalProgressSteps Then
                Me._completedProgressSteps = _totalProgressSteps
            End If

            Dim lineY As Integer = CInt(ExportHelpers.ToScaledPixels(24))

            Dim lineStart As New Point(0, lineY)
            Using trackPen As New Pen(_accentColor)
                trackPen.Alignment = Drawing2D.PenAlignment.Inset
                trackPen.Width = ExportHelpers.ToScaledPixels(1)
                e.Graphics.DrawLine(trackPen, lineStart, New Point(progressLabel.Width, lineY))
            End Using

            ' Scales the steps done to the label width. With a width of 300, _totalProgressSteps 10 and 4
            ' steps, the bar is 120 pixels. A zero _totalProgressSteps never reaches here because of the
            ' early exit.
            Dim barWidth As Integer = CInt(progressLabel.Width / _totalProgressSteps * _completedProgressSteps)
            If barWidth > progressLabel.Width Then
                barWidth = progressLabel.Width
            End If
            If barWidth = 0 Then
                Exit Sub
            End If

            Using barPen As New Pen(ExportHelpers.WarningOrange)
                barPen.Alignment = Drawing2D.PenAlignment.Inset
                barPen.Width = ExportHelpers.ToScaledPixels(1)

                ' In right-to-left layouts the bar grows from the right edge. With a width of 300
                ' and a 120-pixel bar, it runs from x = 180 to 300.
                If ExportHelpers.IsRightToLeft = True Then
                    e.Graphics.DrawLine(barPen, New Point(progressLabel.Width - barWidth, lineY), New Point(progressLabel.Width, lineY))
                Else
                    e.Graphics.DrawLine(barPen, lineStart, New Point(barWidth, lineY))
                End If

            End Using

            _pluginHost.Win7TaskBarProgress(_completedProgressSteps, _totalProgressSteps)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sends body as UTF-8 with the given method and returns the response text. It returns an empty
    ''' string on any exception, so callers cannot tell a failure from an empty reply.
    ''' </summary>
    Private Function SendRequest(ByVal address As Uri, ByVal method As String, ByVal body As String) As String

        ' Simple submit this form handling
        Dim result As String = String.Empty
        Dim response As System.Net.WebResponse = Nothing
        Try
            Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(body)
            Dim request As System.Net.WebRequest

            request = System.Net.WebRequest.Create(address)
            ' Casting a non-HTTP request fails here with an exception, which the Catch turns into
            ' an empty result.
            TryCast(request, System.Net.HttpWebRequest).ContentType = StringTable.GetString(16097)
            TryCast(request, System.Net.HttpWebRequest).Accept = StringTable.GetString(16097)
            request.Method = method
            ' ContentLength counts bytes, not characters. For example, "é" is one character but
            ' two UTF-8 bytes.
            request.ContentLength = data.Length
            Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(data, 0, data.Length)
                requestStream.Close()
            End Using

            ' Fetch response
            response = request.GetResponse()

            ' Load results
            Using responseStream As Stream = response.GetResponseStream()
                Using reader As TextReader = New StreamReader(responseStream)
                    result = reader.ReadToEnd()
                    reader.Close()
                    reader.Close()
                End Using
            End Using

        Catch ex As Exception
            ' Exceptions = no follow-up
        Finally
            If Not response Is Nothing Then
                response.Close()
                response = Nothing
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Outlines a target panel only while its Tag marks it as selected.
    ''' </summary>
    Private Sub OnPanelPaint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles ResponderSelectPanel.Paint, CampaignSelectPanel.Paint, ResponderNewPanel.Paint, CampaignNewPanel.Paint
        Try
            ' Draw headers rect in case we are connected
            Dim targetPanel As Panel = DirectCast(sender, Panel)
            If Val(targetPanel.Tag) = 0 Then
                Exit Sub
            End If

            Using borderPen As New Pen(ExportHelpers.HeadingGrey)
                borderPen.Alignment = Drawing2D.PenAlignment.Inset
                ' Width and height are reduced by one because DrawRectangle covers one extra pixel
                ' on the right and bottom. A 100×40 panel gets a 99×39 rectangle that fits inside
                ' pixels 0 to 99 and 0 to 39.
                Dim border As New Rectangle(targetPanel.ClientRectangle.Left, targetPanel.ClientRectangle.Top, targetPanel.ClientRectangle.Width - 1, targetPanel.ClientRectangle.Height - 1)
                e.Graphics.DrawRectangle(borderPen, border)
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Hands the export to MainWorker through CurrentRequest and blocks, while pumping messages,
    ''' until the worker finishes. It returns the worker's Html output, or an empty string after
    ''' showing an error. The note argument becomes the request's CampaignId.
    ''' </summary>
    Private Function ExecuteExport(ByVal kind As ExportRequest.ExportKind, ByVal note As String) As String

        Try
            _pluginHost.Win7TaskBarInit()
            Dim encodedUser As String = HttpUtility.UrlEncode(SavedUserName)
            Dim encodedPassword As String = HttpUtility.UrlEncode(SavedPassword)

            ' The worker reads the credentials and target from CurrentRequest, so it must be fully
            ' set up before RunWorkerAsync.
            CurrentRequest = New ExportRequest(encodedUser, encodedPassword, kind)
            CurrentRequest.CampaignId = note

            ' Launch the export logic
            ProgressMaximum = 0
            ProgressValue = 0
            _cancelRequested = False
            Me.Cursor = Cursors.AppStarting
            _pluginHost.CacheClientRects()
            MainWorker.RunWorkerAsync()

            ' Wait for the worker to start
            Dim deadline As ULong = CULng(AppUtilities.GetUptimeMilliseconds() + 2000)
            While Not MainWorker.IsBusy
                Application.DoEvents()
                If AppUtilities.GetUptimeMilliseconds() > deadline Then
                    Throw New Exception(StringTable.GetString(16126))
                End If
            End While
            ' Pump messages
            While MainWorker.IsBusy
                Application.DoEvents()
            End While

            ' Check for errors
            If CurrentRequest.ErrorMessage.Length <> 0 Then Throw New Exception(CurrentRequest.ErrorMessage)

            ' Return refined response
            Return CurrentRequest.Html

        Catch ex As Exception
            ProgressMaximum = 0
            Me.Cursor = Cursors.Default
            _pluginHost.HostMsgBox(Me, ex.Message, clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.Critical)
            Return String.Empty

        Finally
            ' The progress state is reset on both the success and failure paths. ButtonLayout is
            ' refreshed so any drawing that depends on these values is cleared.
            ProgressMaximum = 0
            ProgressValue = 0
            _pluginHost.Win7TaskBarReset()
            ButtonLayout.Refresh()
        End Try

    End Function

End Class
