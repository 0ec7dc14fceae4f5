Option Explicit On
Imports msplugin
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports HiQPdf.HtmlToPdf
Imports Microsoft.Office.Interop
Imports System.Web
Imports System.Text
Imports System.Threading
Imports System.Guid
Imports HtmlAgilityPack
Imports FindDominantColour.clsDominantColour
Imports FindDominantColour

Partial Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Implements IEditorHost
    Implements IDocumentHost
    ''' <summary>
    ''' Set when the user asks for a recheck. It decides whether the follow-up messages about the
    ''' recheck result are shown.
    ''' </summary>
    Private m_bCodeRechecking As Boolean
    ''' <summary>
    ''' True when an Advanced download starts while the library holds fewer than 2048 items.
    ''' </summary>
    Private m_bLibraryUpgrade As Boolean
    ''' <summary>
    ''' The download mode recorded by StartLibraryDownload when a library download begins.
    ''' </summary>
    Private m_eDownloadImageLibrary As DownloadImageSource

    Private Sub OnRegistrationChecked(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker4.RunWorkerCompleted
        Try
            Dim oResult As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset
            Dim iRetry As Int32 = New Random().Next(1, 4)
            Select Case iRetry
                Case 1
                    oResult = My.Application.VerifyRegistration(False)
                Case 2
                    oResult = My.Application.VerifyRegistration(False)
                Case 3
                    oResult = My.Application.VerifyRegistration(False)
                Case 4
                    oResult = My.Application.VerifyRegistration(False)
            End Select
            ' The state is verified again here; if it no longer equals m_eStateBeforeCheck, the
            ' worker's answer is discarded unused.
            If m_eStateBeforeCheck <> oResult Then
                Exit Sub
            End If
            Dim cState As RegistrationResult = TryCast(e.Result, RegistrationResult)
            If Not cState Is Nothing Then
                Dim bIsDemo As Boolean = True
                Dim oDialogResult As LicenseWarningForm.WarningChoice = LicenseWarningForm.WarningChoice.Invalid
                ' Only states from 0 up to Server are handled here. A state outside that range
                ' leaves bIsDemo True, so the application falls back to demo.
                If cState.State > -1 AndAlso cState.State <= AppUtilities.MelroliaRegistrationStateEnum.Server Then
                    'successful check
                    If cState.RetryFailed Then
                        'retry failed
                        If m_bCodeRechecking And cState.State < AppUtilities.MelroliaRegistrationStateEnum.Demo Then
                            Dim sText As String = StringTable.GetString("", 63406)
                            ShowMessageBox(StringFormatter.Format(sText), AppUtilities.MessageSeverity.Exclamation, True)
                        End If
                        ' The warning dialog repeats until the user picks something other than
                        ' Invalid. Recheck restarts BackgroundWorker4 and leaves, so this handler
                        ' runs again with the new result. Quit ends the process at once through
                        ' End. Any other choice exits the loop.
                        Do
                            'ask user
                            Using oDialog As New LicenseWarningForm
                                SetLightboxVisible(True, True, 0)
                                oDialog.ShowDialog(Me)
                                oDialogResult = oDialog.SelectedAction
                                SetLightboxVisible(False, True, 0)
                            End Using
                            Select Case oDialogResult
                                Case LicenseWarningForm.WarningChoice.Recheck
                                    'try again
                                    m_bCodeRechecking = True
                                    BackgroundWorker4.RunWorkerAsync()
                                    Exit Sub
                                Case LicenseWarningForm.WarningChoice.Quit
                                    'quit app
                                    End
                                Case LicenseWarningForm.WarningChoice.Invalid
                                    'show dialog again
                                    Dim sText As String = StringTable.GetString("", 57989)
                                    ShowMessageBox(StringFormatter.Format(sText), AppUtilities.MessageSeverity.Exclamation, True)
                                Case Else
                                    'continue
                                    Exit Do
                            End Select
                        Loop
                    End If
                    ' oDialogResult stays Invalid unless the dialog was shown, so the RevertToDemo
                    ' message below can appear only after a failed retry.
                    bIsDemo = cState.State = AppUtilities.MelroliaRegistrationStateEnum.Demo
                End If
                If bIsDemo Then
                    'demo
                    Dim oCode As New AppUtilities.RegistrationData With {
                        .Code = New String("0"c, 19)
                    }
                    My.Application.ProductCode = oCode
                    AppUtilities.ApplyRegistration()
                    If oDialogResult = LicenseWarningForm.WarningChoice.RevertToDemo Then
                        Dim sText As String = StringTable.GetString("", 62965)
                        ShowMessageBox(StringFormatter.Format(sText, My.Application.Info.Title), AppUtilities.MessageSeverity.Exclamation, True)
                    End If
                Else
                    If m_bCodeRechecking Then
                        Dim sText As String = StringTable.GetString("", 62580)
                        sText = StringFormatter.Format(sText, My.Application.Info.Title, AppUtilities.SupportContact)
                        ShowMessageBox(sText, AppUtilities.MessageSeverity.Information, True)
                    End If
                End If
                ' The lightbox surrounds ProcessStateDescriptor only when the descriptor carries a
                ' message.
                If Not cState.StateDescriptor Is Nothing Then
                    If cState.StateDescriptor.Message <> String.Empty Then
                        SetLightboxVisible(True, True, 0)
                    End If
                    AppUtilities.ProcessStateDescriptor(Me, cState.StateDescriptor)
                    If cState.StateDescriptor.Message <> String.Empty Then
                        SetLightboxVisible(False, True, 0)
                    End If
                End If
                ' The panel is made visible for states of 0 or below.
                SetPanelVisibility(cState.State <= 0)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 61527), "", False)
        End Try
    End Sub

    Private Sub StartRegistrationCheck(sender As Object, e As System.EventArgs) Handles Timer2.Tick
        ' Disabling the timer makes each tick start exactly one background check until the timer
        ' is enabled again.
        Timer2.Enabled = False
        BackgroundWorker5.RunWorkerAsync()
    End Sub

    Private Sub RunRegistrationCheck(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker5.DoWork
        Dim oResult As AppUtilities.MelroliaRegistrationStateEnum = Nothing
        Try
            Dim iRetry As Int32 = New Random().Next(1, 4)
            Select Case iRetry
                Case 1
                    oResult = My.Application.VerifyRegistration(False)
                Case 2
                    oResult = My.Application.VerifyRegistration(False)
                Case 3
                    oResult = My.Application.VerifyRegistration(False)
                Case 4
                    oResult = My.Application.VerifyRegistration(False)
            End Select
            ' Only states below Demo go on to contact the registration service; Demo and higher
            ' end the work with no Result.
            If oResult >= AppUtilities.MelroliaRegistrationStateEnum.Demo Then
                Exit Sub
            End If
            Dim cCodeDetails As RegistrationStore.CodeDetails = New RegistrationStore.CodeDetails
            If Not cCodeDetails Is Nothing Then
                If cCodeDetails.HasRegistration Then
                    ' The day count uses DateDiff with an interval taken from the string table,
                    ' plus 1. A negative value skips the request.
                    Dim iLeftDays As Int32 = CInt(DateDiff(StringTable.GetString("", 58408), Now, cCodeDetails.ExpiryDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                    If iLeftDays >= 0 Then
                        Dim sCode As String = String.Empty
                        Dim cResult As AppUtilities.ValidationResponse = AppUtilities.RequestRegistration(cCodeDetails.SerialNumber, cCodeDetails.UserKey, sCode)
                        ' An empty sCode means success: the expiry is saved as the response's
                        ' check date plus 15 days. Any returned code is thrown as the exception
                        ' message.
                        If sCode.Length = 0 Then
                            'success
                            My.Application.SaveRegistrationExpiry(cResult.CheckDate.AddDays(15), cCodeDetails.UserKey)
                        Else
                            'error
                            Throw New Exception(sCode)
                        End If
                        e.Result = cResult
                    End If
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 57739), "", False)
            ' The exception is rethrown after logging so that it reaches OnRegistrationFailed as
            ' e.Error.
            Throw ex
        Finally
            ' This uses the same wait as the other worker: completion is held back while the form
            ' owns any forms, polling every 500 ms.
            While OwnedForms.Length <> 0
                Threading.Thread.Sleep(500)
                My.Application.DoEvents()
            End While
        End Try
    End Sub

    Private Sub OnRegistrationFailed(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker5.RunWorkerCompleted
        Try
            Dim oError As Exception = e.Error
            ' Only a failed request is handled; a successful result is not read here.
            If Not oError Is Nothing Then
                'communication failed
                Dim sTxt As String = StringFormatter.Format(StringTable.GetString("", 63195)) &
                    StringTable.GetString("", 62646) & e.Error.Message & StringTable.GetString("", 63510) &
                    StringFormatter.Format(StringTable.GetString("", 59018), My.Application.Info.Title) & StringTable.GetString("", 62646) &
                    StringFormatter.Format(StringTable.GetString("", 57359), My.Application.Info.Title) & StringTable.GetString("", 63510) &
                    StringFormatter.Format(StringTable.GetString("", 57365), My.Application.Info.Title)
                ' Yes restarts BackgroundWorker5 for another attempt; No closes the form.
                If ShowMessageBox(sTxt, CType(MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AppUtilities.MessageSeverity), True) = MsgBoxResult.Yes Then
                    BackgroundWorker5.RunWorkerAsync()
                Else
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59930), "", False)
            SetLightboxVisible(False, True, 0)
        End Try
    End Sub

    Private ReadOnly Property LibraryUrl As String
        Get
            Dim sUrl As String = AppUtilities.DecodeUrl(New Byte() {})
            Return sUrl
        End Get
    End Property

    Private ReadOnly Property SetupUrl As String
        Get
            Dim sUrl As String = AppUtilities.DecodeUrl(New Byte() {})
            Return sUrl
        End Get
    End Property

    Private WithEvents LibraryWebClient As System.Net.WebClient

    Friend Sub StartLibraryDownload(dlg As System.Windows.Forms.Form, bAskUser As Boolean, oMode As DownloadImageSource)
        Try
            ' Only one library or setup download may run at a time; otherwise the user is warned
            ' and nothing starts.
            If IsLibraryDownloading Or IsSetupDownloading Then
                SetLightboxVisible(True, True, 0)
                AppUtilities.ShowMessage(dlg, StringFormatter.Format(StringTable.GetString("", 61683)), AppUtilities.MessageSeverity.Exclamation)
                SetLightboxVisible(False, True, 0)
                Exit Sub
            End If
            Dim lLibraryContentCount As Int32
            ' The library item count is read from the first row of the ScreenInfo table.
            lLibraryContentCount = CInt(AppUtilities.ScreenInfo.Tables(0).Rows(0).Item(StringTable.GetString("", 59936)))
            Dim bSkipAsIncompatible As Boolean = False
            Select Case oMode
                Case DownloadImageSource.Demo
                    ' A download is refused only when the ScreenInfo row count equals
                    ' DefaultLayoutCount. In Demo mode it is refused below 2048 items; in Advanced
                    ' mode, above 800. For example, Advanced mode with 1500 items and the default
                    ' layout count is refused.
                    If lLibraryContentCount < 2048 AndAlso AppUtilities.ScreenInfo.Tables(0).Rows.Count = My.Application.DefaultLayoutCount Then
                        bSkipAsIncompatible = True
                    End If
                Case DownloadImageSource.Advanced
                    If lLibraryContentCount > 800 AndAlso AppUtilities.ScreenInfo.Tables(0).Rows.Count = My.Application.DefaultLayoutCount Then
                        bSkipAsIncompatible = True
                    End If
            End Select
            If bSkipAsIncompatible Then
                SetLightboxVisible(True, True, 0)
                AppUtilities.ShowMessage(dlg, StringFormatter.Format(StringTable.GetString("", 59992)), AppUtilities.MessageSeverity.Exclamation)
                SetLightboxVisible(False, True, 0)
                Exit Sub
            End If

            Dim msg2 As String = StringFormatter.Format(StringTable.GetString("", 62964))
            ' A busy download worker raises an exception, which the catch below logs and shows to
            ' the user.
            If BackgroundWorker6.IsBusy Then
                Throw New Exception(msg2)
            End If
            If bAskUser Then
                'ask the user if his internet connection is ok, then continue
                Dim sLibraryName As String = StringTable.GetString("", 58248)
                If oMode = DownloadImageSource.Advanced Then
                    sLibraryName = StringTable.GetString("", 60031)
                End If
                SetLightboxVisible(True, True, 0)
                If AppUtilities.ShowMessage(dlg, StringFormatter.Format(StringTable.GetString("", 58667), sLibraryName), CType(MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, AppUtilities.MessageSeverity)) = MsgBoxResult.Cancel Then
                    SetLightboxVisible(False, True, 0)
                    Exit Sub
                End If
                SetLightboxVisible(False, True, 0)
            End If
            ' The state is recorded before the worker starts. The first row of tlpMain is enlarged
            ' to 96 DPI-scaled pixels, and PaintProgressBar is attached to MenuLayout's Paint
            ' event, so progress can be drawn while BackgroundWorker6 runs.
            IsLibraryDownloading = True
            m_eDownloadImageLibrary = oMode
            ' For example, an Advanced download with 1000 library items marks this download as an
            ' upgrade.
            m_bLibraryUpgrade = lLibraryContentCount < 2048 AndAlso oMode = DownloadImageSource.Advanced
            tlpMain.RowStyles(0).Height = AppUtilities.ScaleDpi(96)

            AddHandler MenuLayout.Paint, AddressOf PaintProgressBar
            BackgroundWorker6.RunWorkerAsync()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 63739), "", False)
            AppUtilities.ShowMessage(dlg, ex.Message, AppUtilities.MessageSeverity.Critical)
        End Try
    End Sub

End Class
