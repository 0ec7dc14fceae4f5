#Region "Imports"
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

#End Region

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost,
                IEditorHost, IDocumentHost
    ''' <summary>
    ''' When false, the up-to-date message and error messages are shown to the user; when true,
    ''' these stay silent, expired-subscription prompts are throttled by stored settings, and the
    ''' expiry reminder is allowed.
    ''' </summary>
    Private m_bAsyncUpdateCheck As Boolean
    ''' <summary>
    ''' Set to true just before the form closes after the terminal-server expiry notice.
    ''' </summary>
    Private m_bShown As Boolean

    ''' <summary>
    ''' Turns a worker error, a missing result, or an Exception stored in Result by CheckForUpdates
    ''' into a throw that the outer Catch logs; a valid UpdateCheckResult is dispatched on its
    ''' Status, followed by the expiry reminder and the tier nag.
    ''' </summary>
    Private Sub OnWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker2.RunWorkerCompleted
        Try
            Dim ex As Exception
            If Not (e.Error Is Nothing) Then
                Throw e.Error
            ElseIf e.Result Is Nothing Then
                Throw New Exception(StringFormatter.Format(StringTable.GetString("", 59171)))
            Else
                ex = TryCast(e.Result, Exception)
                If ex IsNot Nothing Then
                    Throw ex
                Else

                    Dim updateCheckResults As UpdateCheckResult = TryCast(e.Result, UpdateCheckResult)
                    If updateCheckResults Is Nothing Then Throw New Exception(StringFormatter.Format(StringTable.GetString("", 62665)))

                    If updateCheckResults.Status = UpdateStatus.SubscriptionExpired AndAlso SystemInformation.TerminalServerSession Then

                        'MSI doesn't run on TS, show notification about the product expiring
                        SetLightboxVisible(True, True, 0UI)

                        Dim caption As String = StringFormatter.Format(StringTable.GetString("", 60570))
                        Dim messageText As String = StringFormatter.Format(StringTable.GetString("", 62186)) & StringTable.GetString("", 62646) & StringFormatter.Format(StringTable.GetString("", 62564)) & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 57807))


                        ' If this flag is true after the dialog returns, the renewal page is
                        ' opened with the result's Link and the install folder appended.
                        Dim chklConnectToServer As Boolean = False
                        AppUtilities.ShowMessage(Me, messageText, AppUtilities.MessageSeverity.Exclamation, chklConnectToServer, caption)

                        SetLightboxVisible(False, True, 0UI)

                        If chklConnectToServer Then
                            AppUtilities.OpenUrl(StringTable.GetString("", 59215) & AppUtilities.ProductName & StringTable.GetString("", 63417) & updateCheckResults.Link & StringTable.GetString("", 57595) & LocaleSettings.GetValue(LocaleSettings.InstallFolder))
                        End If

                        ' Return skips the status handling, the expiry reminder and the nag,
                        ' because the form is closing.
                        m_bShown = True
                        Me.Close()

                        Return
                    End If

                    ' Records whether a dialog has already been shown, so that the expiry reminder
                    ' below shows no second dialog.
                    Dim bIconUpdated As Boolean = False
                    Select Case updateCheckResults.Status
                        Case UpdateStatus.Invalid
                            ' An Invalid status (the default set by CheckForUpdates) is reported
                            ' through the outer Catch, that is, logged, and shown only for a
                            ' manual check.
                            Throw New Exception(StringFormatter.Format(StringTable.GetString("", 61748)))
                        Case UpdateStatus.UpdateAvailable, _
                                UpdateStatus.RevisionAvailable
                            Dim caption As String = String.Empty

                            If updateCheckResults.Status = UpdateStatus.RevisionAvailable Then
                                caption = StringTable.GetString("", 59360).ToString
                            Else
                                caption = StringTable.GetString("", 58102).ToString
                            End If

                            ' When the setup can be downloaded, the user is asked whether to
                            ' download it; otherwise only an informational message is shown.
                            If AppUtilities.CanDownloadSetup() Then


                                Me.Cursor = Cursors.Default

                                SetLightboxVisible(True, True, 0UI)

                                Dim messageText As String = caption & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 59623))

                                Dim answer As MsgBoxResult = MsgBoxResult.Cancel

                                ' A revision gets a plain Yes/No question, while a full update
                                ' gets a dialog that also carries a product link.
                                If (updateCheckResults.Status = UpdateStatus.RevisionAvailable) Then
                                    answer = AppUtilities.ShowMessage(Me,
                                        messageText,
                                        AppUtilities.MessageSeverity.Question Or AppUtilities.MessageSeverity.YesNo)
                                Else
                                    Dim caption2 As String = StringFormatter.Format(StringTable.GetString("", 57849))

                                    Dim linkUrl As String = StringTable.GetString("", 59215) & AppUtilities.ProductName & StringTable.GetString("", 59782) & LocaleSettings.GetValue(LocaleSettings.InstallFolder)

                                    Dim chklConnectToServer As Boolean = False

                                    answer = AppUtilities.ShowMessageWithLink(Me,
                                            messageText,
                                            AppUtilities.MessageSeverity.Question Or AppUtilities.MessageSeverity.YesNo,
                                            String.Empty,
                                            chklConnectToServer,
                                            caption2,
                                            linkUrl
                                            )
                                End If

                                ' On Yes, the first row of tlpMain is enlarged to a DPI-scaled 96,
                                ' plTipIcon's Paint event is handled by OnPaintProgressBar, and
                                ' BackgroundWorker3 starts the download; IsSetupDownloading is set
                                ' first.
                                If answer = MsgBoxResult.Yes Then
                                    IsSetupDownloading = True

                                    tlpMain.RowStyles.Item(0).Height = AppUtilities.ScaleDpi(96.0F)
                                    AddHandler plTipIcon.Paint, AddressOf OnPaintProgressBar

                                    BackgroundWorker3.RunWorkerAsync()
                                End If
                                SetLightboxVisible(False, True, 0UI)

                                bIconUpdated = True

                            Else

                                Me.Cursor = Cursors.Default

                                Dim t As String = caption & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 62351), My.Application.Info.Title)
                                ShowMessageBox(t, AppUtilities.MessageSeverity.Information, True)
                                bIconUpdated = True
                            End If


                        ' For an automatic check, the expiry prompt appears only if the latest
                        ' version differs from the stored one or more than 7 days have passed
                        ' since the stored check day; a manual check always prompts.
                        Case UpdateStatus.SubscriptionExpired

                            Dim bQuietFlag As Boolean = False

                            Dim current As Date = Now()

                            ' The integer part of the OLE date is a day number: a stored day of
                            ' 45000 with today 45008 gives 8 > 7, so the prompt shows, whereas
                            ' 45007 gives 7 and it does not.
                            Dim iToday As Integer = CType(current.ToOADate, Integer)
                            Dim iLatestCheck As Integer

                            Dim addtMsg As String = String.Empty

                            If m_bAsyncUpdateCheck Then

                                Dim sLatestVersion As String = CStr(AppUtilities.GetSetting(StringTable.GetString("", 58955), String.Empty))

                                ' The previous latest version is read before the new one
                                ' overwrites it, so the comparison below sees any change.
                                AppUtilities.SaveSetting(StringTable.GetString("", 58955), updateCheckResults.LatestVersion)
                                iLatestCheck = CType(AppUtilities.GetSetting(StringTable.GetString("", 57814), 0), Integer)

                                bQuietFlag = (sLatestVersion <> updateCheckResults.LatestVersion) OrElse (iToday - iLatestCheck > 7)

                                addtMsg = StringTable.GetString("", 61839)
                            Else

                                bQuietFlag = True
                                addtMsg = StringTable.GetString("", 60442)
                            End If

                            If bQuietFlag Then

                                AppUtilities.OpenUrl(StringTable.GetString("", 59215) & AppUtilities.ProductName & StringTable.GetString("", 61627) & LocaleSettings.GetValue(LocaleSettings.InstallFolder) & addtMsg)

                                Dim bClose As Boolean = False
                                Me.Cursor = Cursors.Default
                                Dim msg As String = StringFormatter.Format(StringTable.GetString("", 57682))
                                Dim caption As String = StringFormatter.Format(StringTable.GetString("", 60570))

                                SetLightboxVisible(True, True, 0UI)

                                AppUtilities.ShowMessage(Me, msg, AppUtilities.MessageSeverity.Exclamation, bClose, caption)

                                SetLightboxVisible(False, True, 0UI)

                                bIconUpdated = True

                                If bClose Then
                                    AppUtilities.OpenUrl(StringTable.GetString("", 59215) & AppUtilities.ProductName & StringTable.GetString("", 63417) & updateCheckResults.Link & StringTable.GetString("", 57595) & LocaleSettings.GetValue(LocaleSettings.InstallFolder))
                                End If

                                ' Today is stored only when the prompt was shown, so the 7-day
                                ' throttle counts from the last prompt, not from the last check.
                                AppUtilities.SaveSetting(StringTable.GetString("", 57814), iToday)

                            End If

                        ' An up-to-date result is announced only for a manual check.
                        Case UpdateStatus.VersionUpToDate

                            If Not m_bAsyncUpdateCheck Then

                                Me.Cursor = Cursors.Default

                                ShowMessageBox(StringFormatter.Format(StringTable.GetString("", 58625)), AppUtilities.MessageSeverity.Information, True)
                            End If
                    End Select

                    ' The reminder applies to automatic checks whose expiry date is set (a Nothing
                    ' date equals MinValue and fails the check) and lies within one month; for
                    ' example, an expiry 20 days away qualifies, and one 40 days away does not.
                    If DateTime.Compare(updateCheckResults.ExpiryDate, DateTime.MinValue) > 0 AndAlso updateCheckResults.ExpiryDate.AddMonths(-1) <= Now AndAlso m_bAsyncUpdateCheck Then

                        ' The stored flag is true while the subscription is within a month of
                        ' expiry, and set false otherwise.
                        AppUtilities.SaveSetting(StringTable.GetString("", 62674), True)
                        Dim bContinue As Boolean = True
                        If Not bIconUpdated Then
                            Dim bShowToolTip As Boolean = False
                            Dim bContinueWork As Boolean = False

                            Me.Cursor = Cursors.Default

                            Dim sTooltip As String = String.Empty
                            ' The difference is counted in the interval named by the string table,
                            ' from now until expiry; a positive value means the expiry is still
                            ' ahead.
                            Dim diff As Integer = CType(DateDiff(StringTable.GetString("", 58408), Now(), updateCheckResults.ExpiryDate), Integer)
                            If diff > 0 Then

                                ' Before expiry, the reminder shows unless the user earlier ticked
                                ' the checkbox that is saved under this setting.
                                bShowToolTip = AppUtilities.GetSetting(StringTable.GetString("", 63359), False) = False

                                If diff = 1 Then
                                    sTooltip = StringFormatter.Format(StringTable.GetString("", 62378)) & StringTable.GetString("", 63510)
                                Else
                                    sTooltip = StringFormatter.Format(StringTable.GetString("", 62036), CStr(diff)) & _
                                        StringTable.GetString("", 63510)
                                End If
                            Else
                                ' After expiry, the notice uses its own stored day and repeats
                                ' only after more than 7 days; it opens the product page and
                                ' clears bContinue, so the dialog below has no checkbox.
                                Dim iLatestCheck As Integer = CType(AppUtilities.GetSetting(StringTable.GetString("", 57643), 0), Integer)

                                Dim iToday As Integer = CType(Now().ToOADate, Integer)

                                bShowToolTip = (iToday - iLatestCheck > 7)

                                If bShowToolTip Then

                                    sTooltip = StringFormatter.Format(StringTable.GetString("", 62186)) & StringTable.GetString("", 63510)

                                    Dim addMsg As String = String.Empty
                                    Dim currentVersion As String = String.Empty
                                    With My.Application.Info.Version
                                        currentVersion = Format(.Major, StringTable.GetString("", 61625)) & Format(.Minor, StringTable.GetString("", 61625)) & Format(.Build, StringTable.GetString("", 61625)) & Format(.Revision, StringTable.GetString("", 61625))
                                    End With
                                    ' The extra URL part depends on whether the latest version is
                                    ' numerically newer than the running one.
                                    If CInt(Val(updateCheckResults.LatestVersion)) > CInt(Val(currentVersion)) Then
                                        addMsg = StringTable.GetString("", 60442)
                                    Else
                                        addMsg = StringTable.GetString("", 61839)
                                    End If

                                    AppUtilities.OpenUrl(StringTable.GetString("", 59215) & AppUtilities.ProductName & StringTable.GetString("", 61627) & LocaleSettings.GetValue(LocaleSettings.InstallFolder) & addMsg)

                                    AppUtilities.SaveSetting(StringTable.GetString("", 57643), iToday)
                                    bContinue = False
                                End If
                            End If
                            If bShowToolTip Then
                                sTooltip &= StringFormatter.Format(StringTable.GetString("", 57766))

                                Dim caption As String = StringFormatter.Format(StringTable.GetString("", 60570))
                                Dim msg As String = StringFormatter.Format(StringTable.GetString("", 60558))
                                Dim bCheck As Boolean = False
                                SetLightboxVisible(True, True, 0UI)
                                ' Only the checkbox dialog returns bCheck, so the "don't show
                                ' again" setting is saved only in that case.
                                If bContinue Then
                                    AppUtilities.ShowMessage(Me, sTooltip, AppUtilities.MessageSeverity.Exclamation, msg, bCheck, caption, bContinueWork)
                                Else
                                    AppUtilities.ShowMessage(Me, sTooltip, AppUtilities.MessageSeverity.Exclamation, bContinueWork, caption)
                                End If
                                SetLightboxVisible(False, True, 0UI)
                                bIconUpdated = True
                                If bContinue Then
                                    AppUtilities.SaveSetting(StringTable.GetString("", 63359), bCheck)
                                End If
                                ' The dialog's second flag starts another update check through
                                ' CheckForUpdate.
                                If bContinueWork Then
                                    CheckForUpdate()
                                End If
                            End If

                        End If

                        RefreshRegistrationState()
                    Else

                        AppUtilities.SaveSetting(StringTable.GetString("", 62674), False)
                    End If


                    ' The nag shows only when the OS setting enables it, the result's tier is
                    ' below 1, and the user has not suppressed it; a ticked checkbox saves that
                    ' suppression.
                    If OsVersion.IsNagEnabled AndAlso updateCheckResults IsNot Nothing AndAlso updateCheckResults.Tier < 1 AndAlso AppUtilities.GetSetting(StringTable.GetString("", 60018), False) = False Then
                        Dim msg As String = StringFormatter.Format(StringTable.GetString("", 59407))
                        Dim caption As String = StringFormatter.Format(StringTable.GetString("", 62176))
                        Dim checkBoxText As String = StringFormatter.Format(StringTable.GetString("", 60558))

                        Dim chklConnectToServer As Boolean = False
                        Dim launchComparison As Boolean = False

                        SetLightboxVisible(True, True, 0UI)
                        AppUtilities.ShowMessage(Me, msg,
                                            AppUtilities.MessageSeverity.Exclamation,
                                            checkBoxText, chklConnectToServer, caption, launchComparison)
                        SetLightboxVisible(False, True, 0UI)
                        If launchComparison Then
                            AppUtilities.OpenUrl(StringTable.GetString("", 59215) & AppUtilities.ProductName & StringTable.GetString("", 63577) & LocaleSettings.GetValue(LocaleSettings.InstallFolder))
                        End If
                        If chklConnectToServer Then
                            AppUtilities.SaveSetting(StringTable.GetString("", 60018), True)
                        End If
                    End If
                End If
            End If

        Catch x As Exception
            ' Every failure is logged, but a message box appears only for a manual check and only
            ' when no unhandled exception has already occurred.
            AppUtilities.LogError(x, StringTable.GetString("", 61476), "", False)

            If Not m_bAsyncUpdateCheck Then
                Me.Cursor = Cursors.Default

                If Not AppUtilities.UnhandledExceptionOccurred Then
                    ShowMessageBox(x.Message, AppUtilities.MessageSeverity.Critical, True)
                End If
            End If
        End Try
    End Sub

End Class
