Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

    Private Sub RunExport(ByVal nCampaign As ExportForm.WorkingMode)
        Try
            ' Random().Next(1, 4) yields 1, 2 or 3, and each of the three cases makes the same
            ' call, so VerifyRegistration(True) runs on every export whatever number is drawn.
            Dim x As Integer = New Random().Next(1, 4)
            Select Case x
                Case 1
                    My.Application.VerifyRegistration(True)
                Case 2
                    My.Application.VerifyRegistration(True)
                Case 3
                    My.Application.VerifyRegistration(True)
            End Select

            ' Modes whose enum value lies from 1 to 5 need CheckRegistration to pass before
            ' anything else happens; any other mode value goes straight on to the mail client
            ' lookup.
            Select Case nCampaign
                Case 1 To 5
                    If Not CheckRegistration() Then
                        Exit Sub
                    End If
            End Select

            ' These locals are filled only by the matching mode case below and read again after
            ' the export dialog, so their paths are located before any work is done.
            Dim sSendEXE As String = String.Empty
            Dim sThunderbirdEXE As String = String.Empty
            ' Despite its name, this holds the Outlook lookup result; only the Outlook case uses
            ' it.
            Dim nThunderbirdStatus As MailClientLocator.MailSearchResult

            Select Case nCampaign
                Case ExportForm.WorkingMode.SendBlaster4
                    ' An empty path means the sender program was not located; the user is told
                    ' where the product should be installed and the export is abandoned before any
                    ' file is produced.
                    sSendEXE = MailClientLocator.SendBlastEXE
                    If sSendEXE = String.Empty Then
                        AppUtilities.ShowNotification(ResStrings.DesktopAlertsMessages_Common10 & AppUtilities.ProductName & ResStrings.DesktopAlertsMessages_Common11 & LocaleSettings.GetValue(LocaleSettings.InstallFolder))
                        Exit Sub
                    End If

                Case ExportForm.WorkingMode.Thunderbird
                    sThunderbirdEXE = MailClientLocator.ThunderbirdEXE
                    If sThunderbirdEXE = String.Empty Then
                        Dim bDoNotAskAgain As Boolean = False
                        Dim strBody As String = ResStrings.DesktopAlertsMessages_Thunderbird4
                        Dim strDoNotAskAgainReply As String = ResStrings.DesktopAlertsMessages_DoNotAskAgain

                        ' The lightbox dims the editor only while the modal warning is up, and is
                        ' cleared straight after so the form is usable again.
                        SetLightboxVisible(True, True, 0UI)
                        AppUtilities.ShowMessage(Me, StringFormatter.Format(strBody), AppUtilities.MessageSeverity.Exclamation, bDoNotAskAgain, StringFormatter.Format(strDoNotAskAgainReply))
                        SetLightboxVisible(False, True, 0UI)

                        ' bDoNotAskAgain is checked once the dialog closes; a ticked box only
                        ' triggers an extra notification here, and the export stops either way.
                        If bDoNotAskAgain Then
                            AppUtilities.ShowNotification(ResStrings.DesktopAlertsMessages_Common3)
                        End If

                        ' Without a Thunderbird path there is nothing to hand the file to, so the
                        ' method returns before CommitFields and the export dialog.
                        Exit Sub
                    End If

                Case ExportForm.WorkingMode.Outlook
                    ' Only NotFound and FoundBuMSElevated are handled; any other result falls
                    ' through to the export with no warning.
                    nThunderbirdStatus = MailClientLocator.OutlookStatus
                    Select Case nThunderbirdStatus
                        Case MailClientLocator.MailSearchResult.NotFound
                            Dim bDoNotAskAgain As Boolean = False
                            Dim strBody As String = ResStrings.DesktopAlertsMessages_Common8
                            Dim strDoNotAskAgainReply As String = ResStrings.DesktopAlertsMessages_DoNotAskAgain

                            SetLightboxVisible(True, True, 0UI)
                            AppUtilities.ShowMessage(Me, StringFormatter.Format(strBody), AppUtilities.MessageSeverity.Exclamation, bDoNotAskAgain, StringFormatter.Format(strDoNotAskAgainReply))
                            SetLightboxVisible(False, True, 0UI)

                            If bDoNotAskAgain Then
                                AppUtilities.ShowNotification(ResStrings.DesktopAlertsMessages_Common7)
                            End If

                            Exit Sub
                        ' The elevated-Outlook warning appears only while the OutlookElevated
                        ' setting is False (its default); once the user ticks do-not-ask, the
                        ' setting is saved and later runs go straight to export.
                        Case MailClientLocator.MailSearchResult.FoundBuMSElevated
                            If AppUtilities.GetSetting("OutlookElevated", False) = False Then
                                Dim strBody As String = StringFormatter.Format(ResStrings.DesktopAlertsMessages_CannotConnectMSOutlook1) & " The Hidden Factor extension does not work with the elevated Outlook program. " & vbCrLf & StringFormatter.Format(ResStrings.DesktopAlertsMessages_CannotConnectMSOutlook3) & vbCrLf & StringFormatter.Format(ResStrings.DesktopAlertsMessages_CannotConnectMSOutlook4)
                                SetLightboxVisible(True, True, 0UI)
                                Dim strDoNotAskAgainReply As String = StringFormatter.Format(ResStrings.DesktopAlertsMessages_DoNotAskAgain)
                                Dim bDoNotAskAgain As Boolean = False
                                ' The reply is OK or Cancel: OK continues with the export, Cancel
                                ' returns once the lightbox is cleared.
                                Dim nReply As MsgBoxResult = AppUtilities.ShowMessage(Me, strBody, CType(MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation, AppUtilities.MessageSeverity), strDoNotAskAgainReply, bDoNotAskAgain)
                                If bDoNotAskAgain Then
                                    AppUtilities.SaveSetting("OutlookElevated", True)
                                End If

                                SetLightboxVisible(False, True, 0UI)
                                If nReply = MsgBoxResult.Cancel Then Exit Sub
                            End If

                    End Select
            End Select

            ' Pending field edits are committed first so the body HTML passed to ExportForm on the
            ' next lines already holds them.
            CommitFields(True)
            SetLightboxVisible(True, True, 0UI)
            Dim sSavedFilename As String = String.Empty
            ' ExportForm runs modally with the current body HTML, file, mode, title and mailing
            ' filename; its Campaign property, read after the dialog closes, gives the path of the
            ' file it wrote.
            Using frmPostProcessor As ExportForm = New ExportForm(Document, MainBrowser.Document.Body.OuterHtml, CurrentFile, Me, nCampaign, Document.Title, Document.MailingFilename)
                frmPostProcessor.ShowDialog(Me)
                sSavedFilename = frmPostProcessor.Campaign
            End Using

            ' An empty saved filename means the export dialog produced no file, so SendBlaster and
            ' Thunderbird skip the launch; Outlook passes it on and SendMailWithAttachment returns
            ' on empty.
            Select Case nCampaign
                Case ExportForm.WorkingMode.SendBlaster4
                    If sSavedFilename = String.Empty Then Exit Select
                    If Not System.IO.File.Exists(sSavedFilename) Then Throw New Exception(StringFormatter.Format(ResStrings.Errors_Generic3))
                    If sSendEXE = String.Empty Then Throw New Exception(StringFormatter.Format(ResStrings.Errors_Generic4))
                    ' When the run mode equals enum value 3, the sender is started and this form
                    ' closes itself; in any other run mode an info message is shown first and the
                    ' form stays open.
                    If m_eRunMode = CType(3, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum) Then
                        ' The path is wrapped in double quotes inside --file:"…" so spaces in it
                        ' survive as one argument.
                        Process.Start(sSendEXE, "--file:""" & sSavedFilename & """")
                        Me.Close()
                    Else
                        ShowInfoMessage(ResStrings.SnackBarNotifications_CurrentFileSaved)
                        Process.Start(sSendEXE, "--file:""" & sSavedFilename & """")
                    End If
                Case ExportForm.WorkingMode.Thunderbird
                    If sSavedFilename = String.Empty Then Exit Select
                    If Not System.IO.File.Exists(sSavedFilename) Then Throw New Exception(StringFormatter.Format(ResStrings.Errors_Generic3))

                    If sThunderbirdEXE = String.Empty Then Throw New Exception(StringFormatter.Format(ResStrings.Errors_Generic2))
                    ShowInfoMessage(ResStrings.SnackBarNotifications_EML_file_created)
                    ' Straight quotes in the title are swapped for typographic ones so they cannot
                    ' end the quoted subject early: a title It's "New" becomes It’s ”New” in
                    ' subject='…'.
                    Process.Start(sThunderbirdEXE, " -compose subject='" & Replace(Replace(Document.Title, "'", "’"), """", ChrW(&H201D)) & "',message=""" & sSavedFilename & """")

                Case ExportForm.WorkingMode.Outlook
                    ' Any exception thrown while building the Outlook message reaches the Catch
                    ' below.
                    SendMailWithAttachment(sSavedFilename)
            End Select
            SetLightboxVisible(False, True, 0UI)
        Catch ex As Exception
            ' The lightbox is cleared on failure too, because any of the steps above may throw
            ' while it is shown.
            SetLightboxVisible(False, True, 0UI)
            AppUtilities.LogError(ex, ResStrings.Errors_ButtonClick, "", False)
            ' A message box is shown only when AppUtilities has not already shown one for this
            ' error, so the user does not see the same failure twice.
            If Not AppUtilities.ErrorMessageBoxWasShown AndAlso Not AppUtilities.ErrorMessageBoxWasShown Then ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an Outlook mail item from the exported file and opens it for the user; the file is
    ''' deleted once the message is displayed.
    ''' </summary>
    Private Sub SendMailWithAttachment(ByVal sMaiFileName As String)
        If sMaiFileName = String.Empty Then Exit Sub
        If Not System.IO.File.Exists(sMaiFileName) Then Throw New Exception(StringFormatter.Format(ResStrings.Errors_Generic3))
        'get a reference to the Application object
        Dim oApp As New Microsoft.Office.Interop.Outlook.Application()
        Dim oMessage As Microsoft.Office.Interop.Outlook.MailItem = CType(oApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem), Microsoft.Office.Interop.Outlook.MailItem)
        oMessage.Subject = Document.Title
        Dim strInternetHeaders As String = String.Empty
        ' GetInternetHeadersFromFile fills the message from the file; on failure
        ' strInternetHeaders carries the error text, with Errors_Generic4 used when it came back
        ' empty.
        If Not MailClientLocator.GetInternetHeadersFromFile(oMessage, sMaiFileName, strInternetHeaders) Then
            If strInternetHeaders = String.Empty Then
                strInternetHeaders = StringFormatter.Format(ResStrings.Errors_Generic4)
            End If
            Throw New Exception(strInternetHeaders)
        End If

        ShowInfoMessage(ResStrings.DesktopAlertsMessages_Common5)
        ' Display opens the draft for editing rather than sending it.
        oMessage.Display()

        ' The file is removed as soon as the draft is shown, so callers must not expect it to
        ' remain.
        AppUtilities.DeleteFile(sMaiFileName)
    End Sub

    Private Sub ShowInfoMessage(ByVal sMessage As String)
        Try
            ' Once the user ticks do-not-ask, InfoMessagesDisabled is saved as True and every
            ' later info message is skipped.
            If AppUtilities.GetSetting("InfoMessagesDisabled", False) = False Then
                Dim strBody As String = StringFormatter.Format(ResStrings.DesktopAlertsMessages_InfoFormat, sMessage)
                Dim strDoNotAskAgainReply As String = StringFormatter.Format(ResStrings.DesktopAlertsMessages_DoNotAskAgain)
                SetLightboxVisible(True, True, 0UI)
                Dim bDoNotAskAgain As Boolean = False
                AppUtilities.ShowMessage(Me, strBody, AppUtilities.MessageSeverity.Information, strDoNotAskAgainReply, bDoNotAskAgain)
                SetLightboxVisible(False, True, 0UI)
                If bDoNotAskAgain Then
                    AppUtilities.SaveSetting("InfoMessagesDisabled", True)
                End If
            End If
        Catch ex As Exception
            ' Failures here are only logged, never shown, so an info message can never interrupt
            ' the caller's flow; the lightbox is still cleared.
            SetLightboxVisible(False, True, 0UI)
            AppUtilities.LogError(ex, "ShowInfoMessage", "", False)
        End Try
    End Sub

    Private Sub ShowReportDialog()
        Try
            ' Reports need registration regardless of mode, unlike RunExport where only modes 1 to
            ' 5 check it.
            If Not CheckRegistration() Then
                Exit Sub
            End If
            ' Committing first makes the HTML handed to PdfExportForm match the latest edits.
            CommitFields(True)
            SetLightboxVisible(True, True, 0UI)
            Using frmReport As PdfExportForm = New PdfExportForm(Document, MainBrowser.Document.Body.OuterHtml, CurrentFile, Me, Document.Title, Document.MailingFilename)
                frmReport.ShowDialog(Me)
            End Using
            SetLightboxVisible(False, True, 0UI)
        Catch ex As Exception
            AppUtilities.LogError(ex, "ShowReportDialog", "", False)
            If Not AppUtilities.ErrorMessageBoxWasShown AndAlso Not AppUtilities.ErrorMessageBoxWasShown Then ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
        End Try
    End Sub

    Public Function ShowPluginSetup(ByVal ReStylingForm As Form) As Boolean
        Dim bResult As Boolean = False
        ' Only a MelroliaExportForm owner gets the editor dimmed; the Finally below undims it on
        ' every path, including exceptions.
        Dim bIsOwnForm As Boolean = TypeOf ReStylingForm Is MelroliaExportForm
        Try
            ' With no document the method returns False without opening the dialog.
            If Document IsNot Nothing Then
                Dim sTagName As String = ResStrings.StockPhotosTagName, nTagType As Integer = 18
                Dim nTagData() As Byte = DocumentBytes, bRtfTag As Boolean = False
                Dim strNewText As String = "", newTagData() As Byte = Nothing
                Dim sNewRTB_Plain As String = "", sNewRTB_RTF As String = "", bNewUsesHTML As Boolean = False
                Dim oldTagData() As Byte = Nothing, nOldPosition As Integer = 0
                ' The first ApplyStyle call uses change kind 18 with the current document bytes,
                ' before the links dialog opens.
                ApplyStyle(sTagName, CType(nTagType, HistoryState.ChangeKind), nTagData, bRtfTag, strNewText, newTagData, sNewRTB_Plain, sNewRTB_RTF, bNewUsesHTML, oldTagData, nOldPosition)

                Dim bMatchFound As Boolean = False
                Using frmSetup As LinksDialog = New LinksDialog(Document, Me)
                    If bIsOwnForm Then SetDialogMode(True)
                    ' Only an OK close whose SearchForExistingCells is True counts as a change;
                    ' Cancel or a False result leads to the undo branch.
                    If frmSetup.ShowDialog(ReStylingForm) = DialogResult.OK Then
                        bMatchFound = frmSetup.SearchForExistingCells
                    End If
                End Using

                If bMatchFound Then
                    ' The post-dialog bytes are applied as a ContentsChange and block navigation
                    ' is reset so it matches the new content.
                    ApplyStyle(ResStrings.StockPhotosTagName, HistoryState.ChangeKind.ContentsChange, DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0)
                    ResetBlockNavigation()
                    bResult = True
                Else
                    ' Without a match the pending undo step is cancelled, leaving no empty entry
                    ' in the undo history.
                    UndoRedo.CancelPendingStep()
                End If
            End If
        Catch ex As Exception
            ' Errors are logged but not shown, and the method then returns False.
            AppUtilities.LogError(ex, ResStrings.Errors_PreLoading, "", False)
        Finally
            If bIsOwnForm Then SetDialogMode(False)
        End Try
        Return bResult
    End Function


    ''' <summary>
    ''' Dims the editor behind a dialog of its own, and lights it again.
    ''' </summary>
    Private Sub SetDialogMode(ByVal bDialogOpen As Boolean)
        SetLightboxVisible(bDialogOpen, True, 0UI)
    End Sub
End Class
