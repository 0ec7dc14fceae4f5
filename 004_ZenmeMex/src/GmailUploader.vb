Imports System.Net.Mail
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Gmail.v1
Imports Google.Apis.Gmail.v1.Data
Imports Google.Apis.Util.Store

Public Class GmailUploader

    Private Const CLIENT_ID As String = "YOUR_GMAIL_CLIENT_ID"
    Private Const CLIENT_SECRET As String = "YOUR_GMAIL_CLIENT_SECRET"
    Private Const TOKEN_USER As String = "user"

    ''' <summary>
    ''' ReadOnly auto-properties below can be assigned only in this class's constructor or
    ''' initializers.
    ''' </summary>
    Public Class AuthenticateAndUploadResult
        Public ReadOnly Property PropertyResult As Boolean
        Public ReadOnly Property ErrorDescription As String
        Public ReadOnly Property Account As String
        Public ReadOnly Property MessageId As String

        Public Sub New(ByVal bResult As Boolean, ByVal sErrorDescription As String, ByVal sAccount As String, ByVal sMessageId As String)
            PropertyResult = bResult
            ErrorDescription = sErrorDescription
            Account = sAccount
            MessageId = sMessageId
        End Sub
    End Class

    ''' <summary>
    ''' Signs in with the token kept in the folder sPathToToken (a FileDataStore: the token is
    ''' refreshed there, or asked for in the browser when the folder holds none, and the browser is
    ''' then shown sCloseWindowHtml), and puts the message file sMimeMessagePath (.eml) into the
    ''' signed-in account's drafts. The result holds the account and the message id, or the error.
    ''' The setting ServiceAddress, when set, takes the place of Google's addresses.
    ''' </summary>
    Public Function AuthenticateAndUpload(ByVal sPathToToken As String, ByVal sMimeMessagePath As String, Optional ByVal sCloseWindowHtml As String = Nothing) As AuthenticateAndUploadResult
        Dim sAccount As String = Nothing
        Try
            Dim abMessage As Byte() = File.ReadAllBytes(sMimeMessagePath)
            Dim sAddress As String = My.Settings.ServiceAddress

            Dim oFlowInit As Flows.GoogleAuthorizationCodeFlow.Initializer = If(sAddress = String.Empty, New Flows.GoogleAuthorizationCodeFlow.Initializer(), New ServiceAddressInitializer(sAddress))
            oFlowInit.ClientSecrets = New ClientSecrets With {.ClientId = CLIENT_ID, .ClientSecret = CLIENT_SECRET}
            oFlowInit.Scopes = {GmailService.Scope.GmailCompose}
            oFlowInit.DataStore = New FileDataStore(sPathToToken, True)

            Dim oReceiver As LocalServerCodeReceiver = If(sCloseWindowHtml Is Nothing, New LocalServerCodeReceiver(), New LocalServerCodeReceiver(sCloseWindowHtml))
            Dim oApp As New AuthorizationCodeInstalledApp(New Flows.GoogleAuthorizationCodeFlow(oFlowInit), oReceiver)
            Dim oCredential As UserCredential = oApp.AuthorizeAsync(TOKEN_USER, CancellationToken.None).GetAwaiter().GetResult()

            Dim oServiceInit As New Google.Apis.Services.BaseClientService.Initializer With {.HttpClientInitializer = oCredential, .ApplicationName = "ZenmeMex"}
            If sAddress <> String.Empty Then oServiceInit.BaseUri = sAddress
            Using oService As New GmailService(oServiceInit)
                sAccount = oService.Users.GetProfile("me").Execute().EmailAddress
                Dim oDraft As New Draft With {.Message = New Message With {.Raw = Convert.ToBase64String(abMessage).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)}}
                oDraft = oService.Users.Drafts.Create(oDraft, "me").Execute()
                Return New AuthenticateAndUploadResult(True, String.Empty, sAccount, oDraft.Message.Id)
            End Using
        Catch ex As Exception
            Return New AuthenticateAndUploadResult(False, ex.Message, sAccount, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Google's sign-in flow with its addresses under the ServiceAddress setting.
    ''' </summary>
    Private Class ServiceAddressInitializer
        Inherits Flows.GoogleAuthorizationCodeFlow.Initializer

        Public Sub New(ByVal sAddress As String)
            MyBase.New(sAddress & "o/oauth2/auth", sAddress & "token", sAddress & "revoke")
        End Sub
    End Class


End Class
