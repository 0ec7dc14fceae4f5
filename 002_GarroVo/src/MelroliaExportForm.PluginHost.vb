Imports msplugin.clsMsPlugin

''' <summary>
''' Main Form
''' </summary>
Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Both taskbar methods act only when this field is set and then clear it. After either one
    ''' runs, both do nothing until the field is set again.
    ''' </summary>
    Private m_oWin7Taskbar As Microsoft.WindowsAPICodePack.Taskbar.TaskbarManager

    'Implement IMelroliaExportPluginHost
    Friend Sub ExportPluginHost_Win7TaskBarReset() Implements IMelroliaExportPluginHost.Win7TaskBarReset
        Try
            If m_oWin7Taskbar IsNot Nothing Then
                ' Clears the taskbar progress display for this form's window.
                m_oWin7Taskbar.SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.NoProgress, Me.Handle)
                m_oWin7Taskbar = Nothing
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("60R40QD064EupiYxlaqiuBLE", 62886), "", False)
        End Try
    End Sub
    Friend Sub ExportPluginHost_Win7TaskBarIndeterminate() Implements IMelroliaExportPluginHost.Win7TaskBarIndeterminate
        Try
            If m_oWin7Taskbar IsNot Nothing Then
                ' Switches the taskbar to indeterminate progress for this window, then drops the
                ' manager reference.
                m_oWin7Taskbar.SetProgressState(Microsoft.WindowsAPICodePack.Taskbar.TaskbarProgressBarState.Indeterminate, Me.Handle)
                m_oWin7Taskbar = Nothing
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("5RV4084B-J4ogpmnp3", 58739), "", False)
        End Try
    End Sub
    Friend Sub ExportPluginHost_TempFileAdd(ByVal File As String) Implements IMelroliaExportPluginHost.TempFileAdd
        ' The path is handed to AppUtilities to be registered as a temporary file.
        AppUtilities.RegisterTempFile(File)
    End Sub
    Private Sub OnProcessImageDestination(ByVal sender As Object, ByVal e As ImageDestinationEventArgs)
        ' Raises ProcessImageDestination again with the same sender and arguments.
        RaiseEvent ProcessImageDestination(sender, e)
    End Sub
    Friend Function ExportPluginHost_MsgBox(ByVal Owner As System.Windows.Forms.Form, ByVal Prompt As String, ByVal Style As IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum) As Microsoft.VisualBasic.MsgBoxResult Implements IMelroliaExportPluginHost.HostMsgBox
        ' The plugin's message boxes are shown through AppUtilities.ShowMessage, using the
        ' plugin's owner and style.
        Return AppUtilities.ShowMessage(Owner, Prompt, Style)
    End Function
    Friend Sub ExportFormShown(ByVal Owner As System.Windows.Forms.Form, ByVal ePlugin As IMelroliaExportPlugin.MelroliaPluginEnum) Implements IMelroliaExportPluginHost.ExportFormShown
        ShowRegistrationStatus(Owner, ePlugin)
    End Sub
    'Implement IMelroliaExportPluginHost properties
    Friend Shadows ReadOnly Property Version As String Implements IMelroliaExportPluginHost.Version
        Get
            ' The version is the application's assembly version, formatted by CursorHelper.
            Return CursorHelper.FormatVersion(My.Application.Info.Version)
        End Get
    End Property
    ''' <summary>
    ''' Skips the check for plugin value 1. Otherwise it verifies registration and, when the state
    ''' is below 1, shows an information message that names the product. If bSuppress is True after
    ''' the message, it opens a URL built from table strings, the product name and the install
    ''' folder setting.
    ''' </summary>
    Friend Sub ShowRegistrationStatus(ByVal Owner As System.Windows.Forms.Form, ByVal ePlugin As IMelroliaExportPlugin.MelroliaPluginEnum)
        Try
            If ePlugin = CType(1, IMelroliaExportPlugin.MelroliaPluginEnum) Then
                Exit Sub
            End If
            Dim oState As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset
            Dim oRand As New Random
            ' Random.Next(1, 4) returns a value from 1 to 3, and each branch makes the same
            ' VerifyRegistration(True) call, so the draw does not change the outcome.
            Dim iRand As Integer = oRand.Next(1, 4)
            Select Case iRand
                Case 1
                    oState = My.Application.VerifyRegistration(True)
                Case 2
                    oState = My.Application.VerifyRegistration(True)
                Case 3
                    oState = My.Application.VerifyRegistration(True)
                Case 4
                    oState = My.Application.VerifyRegistration(True)
            End Select
            Select Case oState
                ' A state of 1 or more needs no message.
                Case Is >= 1

                Case Else
                    Dim sMessage As String = StringTable.GetString("8YWXutHYxJjZwKu5sJ/Jq83f", 60228) & AppUtilities.ProductName & StringTable.GetString("7pZSt4zc1sera4fYrsO5w8ne2pumSaWrzKqKi-HgwJq-2dO117WkqeLa1fCevKOr4-C1wqzD1Y-DsJeZ3a20hQ", 57821)
                    Dim sTitle As String = StringFormatter.Format(StringTable.GetString("9pGSt4zc1sera4sVI", 60067), My.Application.Info.Title)
                    Dim bSuppress As Boolean = False
                    AppUtilities.ShowMessage(Owner, StringFormatter.Format(sMessage), AppUtilities.MessageSeverity.Information, bSuppress, sTitle)
                    If bSuppress Then
                        Dim sReg As String = StringTable.GetString("2JSotePFibOHxLM1BAbNhYj7ztqRrqPq1aqiicSUb7XfHmAV", 59215) & AppUtilities.ProductName & StringTable.GetString("-Jg5wJqUNRh", 63577) & LocaleSettings.GetValue(LocaleSettings.InstallFolder)
                        AppUtilities.OpenUrl(sReg)

                    End If
            End Select
        Catch exx As Exception
            AppUtilities.LogError(exx, StringTable.GetString("-Job1KPEuc_Jn4msiJfY2V4m", 59253), "", False)
        End Try
    End Sub
    ''' <summary>
    ''' Returns an empty string for a null owner, when ShowPluginSetup returns False, or when an
    ''' error is logged. Otherwise it returns the browser body's outer HTML.
    ''' </summary>
    Friend Function ExportPluginHost_ShowCheckLinks(ByVal Owner As System.Windows.Forms.Form) As String Implements IMelroliaExportPluginHost.ShowCheckLinks
        Dim sHtml As String = String.Empty
        Try
            If Owner Is Nothing Then Return sHtml
            If ShowPluginSetup(Owner) Then
                sHtml = MainBrowser.Document.Body.OuterHtml
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("w-zvNLCPXp07G-4L8Fvv", 57515), "", False)
        End Try
        Return sHtml
    End Function
    ''' <summary>
    ''' Reports False when there is no Document or when reading ContainsInvalidLinks throws.
    ''' </summary>
    Friend Function HasInvalidLinks() As Boolean Implements IMelroliaExportPluginHost.HasInvalidLinks
        Dim bReturn As Boolean = False
        Try
            If Document Is Nothing Then Return bReturn
            bReturn = Document.ContainsInvalidLinks
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("6ao2s8zZwOPO", 60279), "", False)
        End Try
        Return bReturn
    End Function
End Class
