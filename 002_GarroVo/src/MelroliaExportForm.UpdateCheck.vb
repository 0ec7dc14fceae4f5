Imports System.ComponentModel
Imports System.Net
Imports System.Threading

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Implements IEditorHost, IDocumentHost
#Region "Update check"
    ''' <summary>
    ''' Every outcome, including failures, ends up in e.Result rather than escaping as an exception,
    ''' because OnWorkerCompleted rethrows an Exception it finds in Result and otherwise expects an
    ''' UpdateCheckResult.
    ''' </summary>
    Private Sub CheckForUpdates(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        Try
            Dim requestVersion As Integer = 1
            Dim response As String = String.Empty
            Dim versionKey = CursorHelper.FormatVersion(My.Application.Info.Version)
            Dim versionParts() As String
            ' The download is relative to the backend base address, and the query carries
            ' requestVersion and the formatted running version; any network failure throws and is
            ' caught below.
            Using client As New WebClient
                With client
                    .Proxy = AppUtilities.DefaultProxy
                    .BaseAddress = AppUtilities.BackendBaseUrl
                    response = .DownloadString(StringTable.GetString("", 57387) & requestVersion & StringTable.GetString("", 62542) & versionKey)
                End With
            End Using
            ' Surrounding whitespace is removed, so a reply of only whitespace counts as empty and
            ' is rejected.
            response = response.Trim
            If response = String.Empty Then Throw New Exception(StringFormatter.Format(StringTable.GetString("", 58563)))
            versionParts = response.Split(CChar("."))
            If versionParts.Length <> 4 Then Throw New Exception(StringFormatter.Format(StringTable.GetString("", 62289)))
            For Each part In versionParts
                If Not AppUtilities.IsValidNumber(part.Trim) Then Throw New Exception(StringFormatter.Format(StringTable.GetString("", 57825)))
            Next
            ' Every branch of the Select assigns the same two values: the result of
            ' VerifyRegistration(False) and the application's product code.
            Dim registrationState As AppUtilities.MelroliaRegistrationStateEnum = AppUtilities.MelroliaRegistrationStateEnum.Unset
            Dim productIndex = New Random().Next(1, 4)
            Dim product As AppUtilities.RegistrationData = Nothing
            Select Case productIndex
                Case 1
                    registrationState = My.Application.VerifyRegistration(False)
                    product = My.Application.ProductCode
                Case 2
                    registrationState = My.Application.VerifyRegistration(False)
                    product = My.Application.ProductCode
                Case 3
                    registrationState = My.Application.VerifyRegistration(False)
                    product = My.Application.ProductCode
                Case 4
                    registrationState = My.Application.VerifyRegistration(False)
                    product = My.Application.ProductCode
            End Select
            ' Invalid is stored first, so if no later branch assigns a result (for example, a
            ' lookup status other than the four handled), the completed handler sees Invalid and
            ' reports an error.
            e.Result = New UpdateCheckResult(UpdateStatus.Invalid, String.Empty, String.Empty, Nothing, registrationState)
            Dim latestVersion As String = String.Empty
            ' Each part is converted with Val and formatted with the same format string, and the
            ' pieces are concatenated, so the latest and current versions are built the same way
            ' and can be compared as strings or as numbers.
            For i = versionParts.GetLowerBound(0) To versionParts.GetUpperBound(0)
                latestVersion += Format(Val(versionParts(i)), StringTable.GetString("", 61625))
            Next
            Dim currentVersion = String.Empty
            With My.Application.Info.Version
                currentVersion = Format(.Major, StringTable.GetString("", 61625)) & Format(.Minor, StringTable.GetString("", 61625)) & Format(.Build, StringTable.GetString("", 61625)) & Format(.Revision, StringTable.GetString("", 61625))
            End With
            ' If the concatenated digits exceed the Integer range, CInt throws OverflowException,
            ' which the Catch returns as the result.
            Dim latestNumber As Integer = CInt(Val(latestVersion))
            Dim currentNumber As Integer = CInt(Val(currentVersion))
            ' A newer version whose first nine characters match the current version's counts as a
            ' revision; a shorter string makes Substring throw, which ends up in the Catch.
            Dim isRevision As Boolean = (currentVersion.Substring(0, 9) = latestVersion.Substring(0, 9))
            ' Registered users (Basic or above) have their subscription looked up, and its status
            ' decides the result; unregistered users get only the version comparison.
            If registrationState >= AppUtilities.MelroliaRegistrationStateEnum.Basic Then
                Dim licenseCode = String.Empty
                ' The subscription lookup uses the licence code stored under the product's code; a
                ' non-empty lookup error aborts the check.
                AppUtilities.ReadLicenseCode(product.Code, licenseCode)
                Dim lookupError As String = String.Empty
                Dim expiryDate As Date = Nothing
                Dim lookupStatus As AppUtilities.CodeStatus = AppUtilities.LookupSubscription(licenseCode, expiryDate, lookupError)
                If lookupError.Length <> 0 Then Throw New Exception(lookupError)
                ' The subscription status matters only when a newer version exists; otherwise the
                ' result is VersionUpToDate, still carrying the licence code and expiry date for
                ' the reminder logic.
                If latestNumber > currentNumber Then
                    Select Case lookupStatus
                        Case AppUtilities.CodeStatus.CodeNotFound
                            Throw New Exception(StringFormatter.Format(StringTable.GetString("", 62864)))
                        Case AppUtilities.CodeStatus.Expired
                            e.Result = New UpdateCheckResult(UpdateStatus.SubscriptionExpired, latestVersion, licenseCode, expiryDate, registrationState)
                        Case AppUtilities.CodeStatus.Invalid
                            Throw New Exception(StringFormatter.Format(StringTable.GetString("", 60378)))
                        Case AppUtilities.CodeStatus.Valid
                            If isRevision Then
                                e.Result = New UpdateCheckResult(UpdateStatus.RevisionAvailable, latestVersion, licenseCode, expiryDate, registrationState)
                            Else
                                e.Result = New UpdateCheckResult(UpdateStatus.UpdateAvailable, latestVersion, licenseCode, expiryDate, registrationState)
                            End If
                    End Select
                Else
                    e.Result = New UpdateCheckResult(UpdateStatus.VersionUpToDate, latestVersion, licenseCode, expiryDate, registrationState)
                End If
            ElseIf latestNumber > currentNumber Then
                If isRevision Then
                    e.Result = New UpdateCheckResult(UpdateStatus.RevisionAvailable, latestVersion, String.Empty, Nothing, registrationState)
                Else
                    e.Result = New UpdateCheckResult(UpdateStatus.UpdateAvailable, latestVersion, String.Empty, Nothing, registrationState)
                End If
            Else
                e.Result = New UpdateCheckResult(UpdateStatus.VersionUpToDate, latestVersion, String.Empty, Nothing, registrationState)
            End If
        Catch ex As Exception
            ' Storing the exception, rather than rethrowing it, lets OnWorkerCompleted handle it
            ' through its own Catch.
            e.Result = ex
        Finally : While OwnedForms.Length > 0
                Thread.Sleep(500)
                My.Application.DoEvents()
            End While
        End Try
    End Sub
#End Region 'Update check
End Class
