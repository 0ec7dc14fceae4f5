Imports Google.Apis.Auth.OAuth2.Responses
Imports Google.Apis.Util.Store

Public Class GmailUploaderTests
    Implements IDisposable

    Private Const ACCOUNT As String = "reader@example.com"
    ''' <summary>
    ''' The server knows ACCOUNT and the refresh token "refresh-1". Token folders holding that token
    ''' can sign in, while any other token, such as "revoked", is refused.
    ''' </summary>
    Private ReadOnly m_oServer As New GmailServer.GmailServer(ACCOUNT, "refresh-1")
    ''' <summary>
    ''' One folder per test instance, holding the message file and the token folder, deleted in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "zenmemex-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' The uploader's service address setting points at the local stand-in.
        Dim oSettings = CType(GetType(GmailUploader).Assembly.GetType("ZenmeMex.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        ' ServiceAddress makes the uploader's requests go to this test's GmailServer.
        oSettings("ServiceAddress") = m_oServer.Address
        Directory.CreateDirectory(m_sDir)
        ' A minimal message: a Subject line, a Content-Type line, a blank line, then an HTML body.
        File.WriteAllText(Path.Combine(m_sDir, "newsletter.eml"), "Subject: News" & vbCrLf & "Content-Type: text/html" & vbCrLf & vbCrLf & "<p>Hello</p>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oServer.Dispose()
        Directory.Delete(m_sDir, True)
    End Sub

    ''' <summary>A token folder as the sign-in leaves it: a refresh token and an access token long expired.</summary>
    Private Function TokenFolder(ByVal sRefreshToken As String) As String
        Dim sFolder As String = Path.Combine(m_sDir, "token")
        ' IssuedUtc lies far in the past and the token lives only 3600 seconds, so the access
        ' token is expired and the uploader must use the refresh token first.
        Dim oToken As New TokenResponse With {.AccessToken = "expired", .RefreshToken = sRefreshToken, .ExpiresInSeconds = 3600, .IssuedUtc = New DateTime(2020, 1, 1, 0, 0, 0, DateTimeKind.Utc)}
        ' True makes FileDataStore take sFolder as a full path rather than a folder name under the
        ' user's application data.
        Dim oStore As New FileDataStore(sFolder, True)
        ' The token is stored under the key "user".
        oStore.StoreAsync("user", oToken).Wait()
        Return sFolder
    End Function

    <Fact>
    Public Sub UploadPutsTheMessageIntoTheAccount()
        Dim oResult = New GmailUploader().AuthenticateAndUpload(TokenFolder("refresh-1"), Path.Combine(m_sDir, "newsletter.eml"))

        ' ErrorDescription serves as the assertion message, so a failed upload shows its reason.
        Assert.True(oResult.PropertyResult, oResult.ErrorDescription)
        Assert.Equal(ACCOUNT, oResult.Account)
        ' The server keeps each message under its id, and the stored text must equal the file as
        ' read from disk.
        Assert.Equal(File.ReadAllText(Path.Combine(m_sDir, "newsletter.eml")), m_oServer.Messages(oResult.MessageId))
    End Sub

    <Fact>
    Public Sub MissingMessageFileIsReported()
        Dim sMissing As String = Path.Combine(m_sDir, "missing.eml")
        ' The token is valid, so the missing file is the only failure, and its path must appear in
        ' the error.
        Dim oResult = New GmailUploader().AuthenticateAndUpload(TokenFolder("refresh-1"), sMissing)

        Assert.False(oResult.PropertyResult)
        Assert.Contains(sMissing, oResult.ErrorDescription)
        Assert.Empty(m_oServer.Messages)
    End Sub

    <Fact>
    Public Sub RefusedSignInIsReported()
        ' "revoked" is not the server's refresh token, so sign-in is refused. The error must carry
        ' "invalid_grant", Account stays Nothing and nothing is uploaded.
        Dim oResult = New GmailUploader().AuthenticateAndUpload(TokenFolder("revoked"), Path.Combine(m_sDir, "newsletter.eml"))

        Assert.False(oResult.PropertyResult)
        Assert.Contains("invalid_grant", oResult.ErrorDescription)
        Assert.Null(oResult.Account)
        Assert.Empty(m_oServer.Messages)
    End Sub
End Class
