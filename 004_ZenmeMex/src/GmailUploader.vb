Imports System.Net.Mail
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Gmail.v1
Imports Google.Apis.Gmail.v1.Data
Imports Google.Apis.Util.Store

Public Class GmailUploader

    ''' <summary>
    ''' ReadOnly auto-properties below can be assigned only in this class's constructor or
    ''' initializers.
    ''' </summary>
    Public Class AuthenticateAndUploadResult
        Public ReadOnly Property PropertyResult As Boolean
        Public ReadOnly Property ErrorDescription As String
        Public ReadOnly Property Account As String
        Public ReadOnly Property MessageId As String
    End Class


End Class
