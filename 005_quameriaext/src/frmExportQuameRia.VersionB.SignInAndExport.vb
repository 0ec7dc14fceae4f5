' Handles sign-in and export for the form. Login details are encrypted into one registry value and
' read back only when an embedded hash matches the current one. Remote campaign and autoresponder
' lists are fetched as JSON into context menus, and the chosen option panel drives a background
' export job. LoadCampaigns advances the shared _imageCount and _progressStepsDone counters and
' PaintProgressBar draws them, while RunExportJob resets its own pair. SelectCampaign must fill
' both menus before it can match _destinationName, and StartExport relies on the panel Tag values
' and _selectedMenuCampaign that selection leaves behind.
Imports System.IO
Imports System.Net
Imports System.Web
Imports Newtonsoft.Json

Partial Public Class frmExportQuameRia
    Inherits System.Windows.Forms.Form

#Region "Login"

    ''' <summary>
    ''' Load saved login details
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadCredentials()
        ' Any failure, missing value or mismatch leaves _userName, _password and _hasCredentials
        ' unchanged, because every early exit and the empty Catch come before they are assigned.
        Try
            Dim savedCampaign As Byte() = CType(AppHelpers.ReadRegistrySetting(ResourceStrings.GetString2(17459), Nothing), Byte())
            If savedCampaign Is Nothing Then
                Exit Sub
            End If
            Dim decryptedData As String = AppHelpers.DecryptToString(savedCampaign)
            ' The stored layout is 8 random characters, a 32-character hash slot and 16 random
            ' characters, followed by the login text, so anything shorter than 56 characters
            ' cannot hold the header.
            If decryptedData.Length < 56 Then
                Exit Sub
            End If
            ' A value written under a different hash is ignored, so details are read back only
            ' where ComputeCompanyHash returns what it returned when they were saved.
            If AppHelpers.ComputeCompanyHash() <> decryptedData.Substring(8, 32) Then
                Exit Sub
            End If

            ' After ClearCredentials the value is exactly 56 characters, so loginData is empty,
            ' Split returns one element and the method exits at the next test; a name or password
            ' containing a tab gives more than two parts and is ignored the same way.
            Dim loginData As String = decryptedData.Substring(56)
            Dim loginDetails As String() = loginData.Split(ControlChars.Tab)
            If loginDetails.Length <> 2 Then
                Exit Sub
            End If

            _userName = loginDetails(0)
            _password = loginDetails(1)
            ' Both parts must be non-empty for the flag; an entry with an empty password still
            ' loads the name but leaves _hasCredentials False.
            _hasCredentials = (_userName.Length > 0 AndAlso _password.Length > 0)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Save the login details in the host options
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SaveCredentials(ByRef res As String) As Boolean
        ' Writes the same header layout that LoadCredentials checks, then name, separator and
        ' password. On failure the exception message goes back through res and the function
        ' returns False, so the caller decides how to report it.
        Try
            Dim toSave As String() = New String(5) {}
            toSave(0) = AppHelpers.GenerateRandomString(8)
            toSave(1) = AppHelpers.ComputeCompanyHash()
            toSave(2) = AppHelpers.GenerateRandomString(16)
            toSave(3) = LoginUsernameBox.Text
            ' LoadCredentials splits the tail on a tab and expects exactly two parts, so reading
            ' back depends on this separator splitting the text once.
            toSave(4) = ResourceStrings.GetString2(17442)
            toSave(5) = LoginPasswordBox.Text
            Dim toStore As String = String.Concat(toSave)
            Dim encryptedData As Byte() = AppHelpers.EncryptString(toStore)
            AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(17459), encryptedData)
            Return True
        Catch ex As Exception
            res = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Overwrites the stored value with a valid header but no login text instead of deleting it, so
    ''' LoadCredentials passes the length and hash checks and then exits at the two-part test. The
    ''' in-memory fields are cleared only if the registry write succeeds, since a throw jumps past
    ''' them into the empty Catch.
    ''' </summary>
    Private Sub ClearCredentials()
        Try
            Dim length As Integer = 8
            Dim startOption As String = AppHelpers.GenerateRandomString(length)
            Dim machineID As String = AppHelpers.ComputeCompanyHash()
            Dim endOption As String = AppHelpers.GenerateRandomString(16)
            Dim toSave As String = startOption & machineID & endOption
            Dim encryptedData As Byte() = AppHelpers.EncryptString(toSave)
            AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(17459), encryptedData)

            _password = ""
            _userName = ""
            _hasCredentials = False
        Catch
        End Try
    End Sub

#End Region

#Region "Controls"

    ''' <summary>
    ''' Clicking the mapping link switches the form to the mapping stage and lets RefreshExportState
    ''' redraw for it.
    ''' </summary>
    Private Sub OnLinkClicked(ByVal e As Object, ByVal o As LinkLabelLinkClickedEventArgs) Handles MappingLinkLabel.LinkClicked
        CurrentStage = ExportStage.Mapping
        RefreshExportState()
    End Sub

    ''' <summary>
    ''' Find and select the remote item
    ''' </summary>
    ''' <param name="apiKey"></param>
    ''' <param name="groupName"></param>
    ''' <param name="lZero"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SelectCampaign(ByVal apiKey As String, ByVal groupName As String, ByVal lZero As Label) As Boolean
        ' Both values are URL-encoded before going into the query strings. If either LoadCampaigns
        ' call fails, it has already shown its own error, so this returns False without another
        ' message.
        Try
            apiKey = HttpUtility.UrlEncode(apiKey)
            groupName = HttpUtility.UrlEncode(groupName)

            If Not LoadCampaigns(BaseUrl & ResourceStrings.GetString2(17452) & apiKey & ResourceStrings.GetString2(17871) & groupName, CampaignMenu, False, lZero) Then Return False
            If Not LoadCampaigns(BaseUrl & ResourceStrings.GetString2(17904) & apiKey & ResourceStrings.GetString2(17871) & groupName, AutoResponderMenu, True, lZero) Then Return False

            ' A campaign whose name equals _destinationName marks BottomPanel with a Tag of 1,
            ' which StartExport later reads as a campaign export using this item's id.
            For Each mnuItem As ToolStripMenuItem In CampaignMenu.Items
                Dim tag As QuameRiaCampaign = TryCast(mnuItem.Tag, QuameRiaCampaign)
                If Not tag Is Nothing AndAlso tag.name = _destinationName Then
                    ResetOptionSelection(False, False)
                    BottomPanel.Tag = 1
                    BottomPanel.BackColor = _highlightColor
                    BottomPanel.Refresh()

                    HeaderLabel.Text = tag.name
                    _destinationName = tag.name
                    _selectedMenuCampaign = tag
                    Exit For
                End If
            Next

            ' This loop runs after the campaign loop and compares against the same _destinationName.
            ' An autoresponder with the same name replaces the campaign as the selection.
            For Each mnuItem As ToolStripMenuItem In AutoResponderMenu.Items
                Dim tag As QuameRiaCampaign = TryCast(mnuItem.Tag, QuameRiaCampaign)
                If Not tag Is Nothing AndAlso tag.name = _destinationName Then
                    ResetOptionSelection(False, False)
                    ' MiddlePanel's Tag of 1 makes StartExport choose the Group kind, with this
                    ' autoresponder's id as groupName.
                    MiddlePanel.Tag = 1
                    MiddlePanel.BackColor = _highlightColor
                    MiddlePanel.Refresh()

                    FooterLabel.Text = tag.name
                    _destinationName = tag.name

                    _selectedMenuCampaign = tag
                    Exit For
                End If
            Next

            Return True
        Catch ex As Exception
            ' On any exception the progress counters are zeroed so PaintProgressBar stops drawing,
            ' and _destinationName is cleared so later matching does not reuse the failed name.
            lZero.Text = ""
            _imageCount = 0
            _progressStepsDone = 0
            lZero.Text = ""
            lZero.Refresh()
            _pluginHost.HostMsgBox(Me, ex.Message, msplugin.clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.mMsgBxCritical)
            _destinationName = ""
            Return False
        End Try
    End Function

#End Region

#Region "Process Updating"

    ''' <summary>
    ''' Main Upload/Update entry Point
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StartExport()
        Try
            Dim state As ExportItem.ExportKind = ExportItem.ExportKind.None
            Dim groupName As String = ""

            ' determine option selected
            Select Case True
                ' Select Case True takes the first panel whose Tag is non-zero, in the order
                ' ActionPanel, BottomPanel, ContentPanel, MiddlePanel, so if several are tagged
                ' only the first counts; with none tagged the kind stays None and groupName stays
                ' empty.
                Case Val(ActionPanel.Tag) <> 0
                    state = ExportItem.ExportKind.AutoResponder
                Case Val(BottomPanel.Tag) <> 0
                    ' Campaign and Group exports need a menu item picked first, because its id
                    ' becomes the group passed to the job.
                    If _selectedMenuCampaign Is Nothing Then
                        Throw New Exception(AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17899)))
                    Else
                        groupName = _selectedMenuCampaign.id
                    End If
                    state = ExportItem.ExportKind.Campaign
                Case Val(ContentPanel.Tag) <> 0
                    state = ExportItem.ExportKind.Mapping
                Case Val(MiddlePanel.Tag) <> 0
                    If _selectedMenuCampaign Is Nothing Then
                        Throw New Exception(AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17803)))
                    Else
                        groupName = _selectedMenuCampaign.id
                    End If
                    state = ExportItem.ExportKind.Group
            End Select

            ' RunExportJob returns an empty string only after it has shown its own error, so
            ' nothing more is reported here and settings are not saved.
            Dim sURL As String = RunExportJob(state, groupName)
            If sURL = "" Then
                Exit Sub
            End If

            ' A cancelled run skips the follow-up question and SaveSettings even when a result
            ' came back.
            If _cancelRequested Then
                Exit Sub
            End If
            Dim message As String = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17750), ResourceStrings.GetString2(21194)) & ResourceStrings.GetString2(17737) & _
            AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17738))

            ' Pending window messages are processed before RequestOneTimeLogin runs when the user
            ' answers Yes.
            If _pluginHost.HostMsgBox(Me, message, msplugin.clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.mMsgBxQuestionYesNo Or msplugin.clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.mMsgBxApplicationModal) = MsgBoxResult.Yes Then
                Application.DoEvents()
                RequestOneTimeLogin()
            End If

            ' Settings are saved only on the path that reached the question, whatever the answer
            ' was.
            SaveSettings()
        Catch ex As Exception
            _pluginHost.HostMsgBox(Me, ex.Message, msplugin.clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.mMsgBxCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Create a readable string for a time span
    ''' </summary>
    ''' <param name="iSeconds"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FormatTimeRemaining(ByVal iSeconds As Long) As String
        ' determine the rough scale of the time elapsed
        Select Case iSeconds
            ' Cases are tested in order, so 45 seconds fails the first test and returns the second
            ' text, 89 returns the third and 90 or more the fourth; zero and negative values fall
            ' into the first case.
            Case Is < 30
                Return AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18052))

            Case Is < 60
                Return AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18048))

            Case Is < 90
                Return AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18057))

            Case Else
                Return AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17683))
        End Select
    End Function

    ''' <summary>
    ''' Create a readable string of size
    ''' </summary>
    ''' <param name="iSize"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FormatByteSize(ByVal iSize As Integer) As String
        Dim sOut As String
        Try
            ' The / operator gives a Double and Int drops the fraction, so 1536 becomes 1536 /
            ' 1024 = 1.5 and then 1 before formatting. Because iSize is an Integer, this first
            ' branch covers only 1073741824 up to Integer.MaxValue, which both give 1.
            If iSize >= 1073741824 Then
                sOut = Format(Int((iSize / 1024) / 1024 / 1024), ResourceStrings.GetString2(17694)) & ResourceStrings.GetString2(17691)
            ElseIf iSize >= 1048576 Then
                sOut = Format(Int((iSize / 1024) / 1024), ResourceStrings.GetString2(17694)) & ResourceStrings.GetString2(17671)
            ElseIf iSize >= 1024 Then
                sOut = Format(Int(iSize / 1024), ResourceStrings.GetString2(17694)) & ResourceStrings.GetString2(17667)
            Else
                ' Sizes below 1024 are shown as the raw count without the shared number format.
                sOut = CType(iSize, String) & ResourceStrings.GetString2(17679)
            End If
        Catch
            ' Any formatting error yields a fixed fallback text instead of an exception.
            sOut = ResourceStrings.GetString2(17716)
        End Try

        Return sOut
    End Function

#End Region

#Region "Form Load and Theming"

    ''' <summary>
    ''' Double-clicking the password box flips masking on and off.
    ''' </summary>
    Private Sub TogglePasswordVisibility(ByVal sender As Object, ByVal e As EventArgs) Handles LoginPasswordBox.DoubleClick
        LoginPasswordBox.UseSystemPasswordChar = Not LoginPasswordBox.UseSystemPasswordChar
    End Sub

    ''' <summary>
    ''' Set the enabled state of the login button based on whether credentials are present
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UpdateExportButtons(ByVal sender As Object, ByVal e As EventArgs) Handles LoginUsernameBox.TextChanged, LoginPasswordBox.TextChanged
        ' Which label is enabled depends on _hasPendingChanges; in both cases text made only of
        ' spaces counts as empty, so both boxes need real characters.
        If _hasPendingChanges Then
            ExportStatusLabel.Enabled = (LoginUsernameBox.Text.Trim <> "" AndAlso LoginPasswordBox.Text.Trim <> "")
        Else
            SiteExportLabel.Enabled = (LoginUsernameBox.Text.Trim <> "" AndAlso LoginPasswordBox.Text.Trim <> "")
        End If
    End Sub

    Private Sub PaintDivider(ByVal sender As Object, ByVal e As PaintEventArgs) Handles TopPanel.Paint
        Try
            ' Draws a vertical line at the horizontal middle of TopPanel from the logo's top edge
            ' to the progress label's top edge. Paint errors are swallowed so a failed draw does
            ' not interrupt painting.
            Using _pen As New Pen(_highlightColor)
                _pen.Alignment = Drawing2D.PenAlignment.Inset
                Dim startY As Integer = LogoBox.Top
                Dim endY As Integer = ProgressLabel.Top
                Dim startX As Integer = CInt(TopPanel.Width / 2)
                e.Graphics.DrawLine(_pen, startX, startY, startX, endY)
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Enumerate the remote campaigns or autoresponders into a menu
    ''' </summary>
    ''' <param name="sJSONURL"></param>
    ''' <param name="cmsMenu"></param>
    ''' <param name="autoResponder"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LoadCampaigns(ByVal sJSONURL As String, ByVal cmsMenu As ContextMenuStrip, ByVal autoResponder As Boolean, ByVal lZero As Label) As Boolean
        Dim myResp As WebResponse = Nothing
        ' The Finally block resets the taskbar, zeroes both progress counters, clears lZero and
        ' closes the response whether the load succeeded or not.
        Try
            ' subscribe to Win7 task bar if available
            _pluginHost.Win7TaskBarInit()
            Me.Cursor = Cursors.WaitCursor

            If Not autoResponder Then
                lZero.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(17724))
            Else
                lZero.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(19153))
            End If
            lZero.Refresh()

            Dim req As WebRequest = WebRequest.Create(sJSONURL)
            myResp = req.GetResponse()

            Dim r As HttpWebResponse = TryCast(myResp, HttpWebResponse)

            ' A response that is not an HTTP response is rejected before the status is read.
            If r Is Nothing Then
                Throw New Exception(AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(19184)))
            End If
            ' Only status 200 is accepted; error statuses usually surface earlier as a
            ' WebException from GetResponse, which the Catch reports.
            If r.StatusCode <> Global.System.Net.HttpStatusCode.OK Then
                Throw New Exception(AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(19094), ResourceStrings.GetString2(21194)))
            End If

            If Not autoResponder Then
                lZero.Text = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(19087))
                lZero.Refresh()
            End If

            Dim minfo As QuameRiaCampaign() = Nothing

            Using reader As TextReader = New StreamReader(r.GetResponseStream)
                Dim st As JsonSerializer = New JsonSerializer
                ' The body must be a JSON array of QuameRiaCampaign objects. The menu is cleared
                ' first, so a null or empty array leaves it empty rather than keeping old entries.
                minfo = CType(st.Deserialize(reader, GetType(QuameRiaCampaign())), QuameRiaCampaign())
            End Using

            cmsMenu.Items.Clear()
            If Not (minfo Is Nothing OrElse minfo.Length = 0) Then
                ' Each item advances _progressStepsDone twice, once when its menu entry is built and once
                ' when it is sized, so the maximum is twice the count. For example, 5 campaigns
                ' give a maximum of 10, reaching 5 after the first loop and 10 after the second.
                _imageCount = minfo.Length * 2
                lZero.Refresh()
                Dim f As Font = AppHelpers.CreateUiFont(11, FontStyle.Regular)
                ' fillBack alternates, so the first item fills its background, the second does
                ' not, the third does, and so on.
                Dim fillBack As Boolean = True
                For Each _minfo As QuameRiaCampaign In minfo
                    _progressStepsDone += 1
                    lZero.Refresh()
                    _minfo.FillBackground = fillBack
                    _minfo.IsAutoResponder = autoResponder
                    fillBack = Not fillBack
                    Dim mnuItem As New ToolStripMenuItem(_minfo.name)
                    mnuItem.Font = f
                    ' The click handler depends on which menu is being built, and the item itself
                    ' is kept in Tag so SelectCampaign can read its name and id.
                    If autoResponder Then
                        AddHandler mnuItem.Click, AddressOf OnAutoResponderMenuItemClick
                    Else
                        AddHandler mnuItem.Click, AddressOf OnCampaignMenuItemClick
                    End If
                    mnuItem.Tag = _minfo
                    cmsMenu.Items.Add(mnuItem)
                Next
            End If

            ' Each item gets a fixed height of 70 pixels at the menu's width, with AutoSize turned
            ' off first so the fixed size takes effect.
            For Each _minfo As ToolStripMenuItem In cmsMenu.Items
                _progressStepsDone += 1
                lZero.Refresh()
                _minfo.AutoSize = False
                _minfo.Size = New Size(cmsMenu.Width, 70)
            Next
            Me.Cursor = Cursors.Default
            Return True
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Dim sError As String = ex.Message
            ' Errors whose message contains one particular text are replaced by a localized
            ' message; all others are shown as they are.
            If (ex.Message.Contains(ResourceStrings.GetString2(19113))) Then
                sError = AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(19029))
            End If
            _pluginHost.HostMsgBox(Me, sError, msplugin.clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.mMsgBxCritical)
            Return False
        Finally
            _pluginHost.Win7TaskBarReset()
            _imageCount = 0
            _progressStepsDone = 0
            lZero.Refresh()
            lZero.Text = ""
            If Not myResp Is Nothing Then
                myResp.Close()
                myResp = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Handle spacing out the progress bar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PaintProgressBar(ByVal sender As Object, ByVal e As PaintEventArgs) Handles ProgressLabel.Paint, UploadProgressLabel.Paint
        Try
            ' A zero maximum means no progress is running, and returning here also keeps the
            ' division below from dividing by zero.
            If _imageCount = 0 Then Exit Sub
            Dim _sender As Label = TryCast(sender, Label)
            If _sender Is Nothing Then Exit Sub
            Dim progressValue As Integer = _progressStepsDone
            Dim progressMax As Integer = _imageCount
            ' The counter is clamped to the maximum so the bar and the taskbar never go past full.
            If progressValue > progressMax Then
                _progressStepsDone = _imageCount
            End If
            Dim yPos As Integer = CInt(AppHelpers.ScaleYToDpi(24))
            ' The filled length is the label width scaled by done over maximum: a 300-pixel label
            ' with 10 steps and 5 done gives 300 / 10 * 5 = 150 pixels.
            Dim xOffset As Integer = CInt(((_sender.Width / _imageCount) * _progressStepsDone))
            If xOffset > _sender.Width Then xOffset = _sender.Width
            Dim pt As New Point(0, yPos)
            Using ap As New Pen(_highlightColor)
                ap.Alignment = Drawing2D.PenAlignment.Inset
                ap.Width = 3
                ' The full-width track is drawn first in the highlight color, then the accent
                ' segment over it.
                e.Graphics.DrawLine(ap, pt, New Point(_sender.Width, yPos))
            End Using

            ' With nothing filled, the taskbar progress is not updated either.
            If xOffset = 0 Then
                Exit Sub
            End If

            Using _pen As New Pen(AppHelpers.AccentColor)
                _pen.Alignment = Drawing2D.PenAlignment.Inset
                _pen.Width = 3
                ' In right-to-left layouts the filled part grows from the right edge, so 150
                ' filled pixels on a 300-pixel label span 150 to 300.
                If AppHelpers.IsRightToLeft Then
                    e.Graphics.DrawLine(_pen, New Point(_sender.Width - xOffset, yPos), New Point(_sender.Width, yPos))
                Else
                    e.Graphics.DrawLine(_pen, pt, New Point(xOffset, yPos))
                End If
            End Using
            _pluginHost.Win7TaskBarProgress(_progressStepsDone, _imageCount)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Send some data to the URL in an HTTP POST
    ''' </summary>
    ''' <param name="sURI"></param>
    ''' <param name="sVerb"></param>
    ''' <param name="sPostData"></param>
    ''' <param name="bErr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SendRequest(ByVal sURI As Uri, ByVal sVerb As String, ByVal sPostData As String, ByVal bErr As Boolean) As String
        Dim tmpStr As String = ""
        Dim myResp As WebResponse = Nothing
        ' Every failure is passed on to the caller, so an empty string means an empty reply
        ' and not a failed request.
        Try
            Dim b As Boolean = bErr
            ' When bErr is False the body is wrapped in fixed prefix and suffix texts; when True
            ' it is sent unchanged.
            If Not b Then
                sPostData = ResourceStrings.GetString2(19019) & sPostData & ResourceStrings.GetString2(19067)
            End If

            Dim bByteArray As Byte() = System.Text.UTF8Encoding.UTF8.GetBytes(sPostData)

            Dim servrequest As WebRequest = WebRequest.Create(sURI)

            Dim request As HttpWebRequest = TryCast(servrequest, HttpWebRequest)
            ' The same media type is used for the request body and for the accepted reply.
            request.ContentType = ResourceStrings.GetString2(19045)
            request.Accept = ResourceStrings.GetString2(19045)
            servrequest.Method = sVerb
            ' ContentLength is the UTF-8 byte count, not the character count, so text with
            ' multi-byte characters is declared at its true length.
            servrequest.ContentLength = bByteArray.Length

            Using dataBack As Stream = servrequest.GetRequestStream()
                dataBack.Write(bByteArray, 0, bByteArray.Length)
                dataBack.Close()
            End Using
            ' The reply is read in full as text, and the response is closed in Finally whether
            ' reading succeeded or not.
            myResp = servrequest.GetResponse()

            Using sr As Stream = myResp.GetResponseStream()
                Using sReader As TextReader = New StreamReader(sr)
                    tmpStr = sReader.ReadToEnd()
                    sReader.Close()
                    sReader.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw
        Finally
            If Not myResp Is Nothing Then
                myResp.Close()
                myResp = Nothing
            End If
        End Try
        Return tmpStr
    End Function

    ''' <summary>
    ''' Draw a border around a selected option panel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PaintPanelBorder(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MiddlePanel.Paint, BottomPanel.Paint, ContentPanel.Paint, ActionPanel.Paint
        Try
            Dim pnl As Panel = DirectCast(sender, Panel)
            ' Only panels whose Tag is non-zero, the marker set by the selection code, get a
            ' border.
            If Val(pnl.Tag) = 0 Then Exit Sub
            Using _pen As New Pen(AppHelpers.DarkGreyColor)
                _pen.Alignment = Drawing2D.PenAlignment.Inset
                ' One pixel is taken off width and height because DrawRectangle places the right
                ' and bottom edges at x + width and y + height, just outside the client area.
                Dim rect As New Rectangle(pnl.ClientRectangle.Left, pnl.ClientRectangle.Top, pnl.ClientRectangle.Width - 1, pnl.ClientRectangle.Height - 1)
                e.Graphics.DrawRectangle(_pen, rect)
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Run the export job on the background worker and wait for it to finish
    ''' </summary>
    ''' <param name="kind"></param>
    ''' <param name="groupName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RunExportJob(ByVal kind As ExportItem.ExportKind, ByVal groupName As String) As String
        ' Runs ExportWorker while pumping UI messages on this thread so the form keeps repainting.
        ' The job signals failure by putting a message in ActiveJob.Tag and success through its
        ' Title, which is returned; any failure is shown here and becomes an empty string, which
        ' StartExport treats as stop.
        Dim result As String
        Try
            _pluginHost.Win7TaskBarInit()
            ' Credentials are URL-encoded before being handed to the job.
            Dim account As String = HttpUtility.UrlEncode(_userName)
            Dim token As String = HttpUtility.UrlEncode(_password)
            ActiveJob = New ExportItem(account, token, kind)
            ActiveJob.CampaignId = groupName
            ' The job's progress counters and the cancel flag are reset before the worker starts,
            ' so values from an earlier run do not carry into this one.
            _imageCount2 = 0
            _completedSteps = 0
            _cancelRequested = False
            Me.Cursor = Cursors.AppStarting
            ExportWorker.RunWorkerAsync()
            ' Waits about 2000 milliseconds at most for the worker to report busy, then throws;
            ' the second loop waits with no time limit until the worker finishes.
            Dim timeout As Integer = Environment.TickCount + 2000
            Do While Not ExportWorker.IsBusy
                Application.DoEvents()
                If Environment.TickCount > timeout Then
                    Throw New Exception(ResourceStrings.GetString2(18964))
                End If
            Loop
            Do While ExportWorker.IsBusy
                Application.DoEvents()
            Loop
            ' A non-empty Tag means the job failed, and its text becomes the message shown by the
            ' Catch.
            If ActiveJob.Tag.Length <> 0 Then
                Throw New Exception(ActiveJob.Tag)
            End If
            result = ActiveJob.Title
        Catch ex As Exception
            _imageCount2 = 0
            Me.Cursor = Cursors.Default
            _pluginHost.HostMsgBox(Me, ex.Message, msplugin.clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum.mMsgBxCritical)
            result = ""
        Finally
            ' The counters are zeroed again and CredentialsPanel is refreshed after both success
            ' and failure.
            _imageCount2 = 0
            _completedSteps = 0
            _pluginHost.Win7TaskBarReset()
            CredentialsPanel.Refresh()
        End Try
        Return result
    End Function

#End Region

End Class
