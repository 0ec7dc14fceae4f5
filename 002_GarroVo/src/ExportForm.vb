Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Net.Mail
Imports System.Web.HttpUtility
Imports msplugin
Imports System.Reflection
Imports Microsoft.Office.Interop
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Svg

Friend Class ExportForm
    Private m_bClosing As Boolean
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    Private m_sCurrentFile As String
    Private m_oHtml As NewsletterEditor

    'To handle Ok-Cancel-ToDefault button properly
    Private m_sInitHtml As String
    Private m_sInitTitle As String
    Private m_sInitPreheader As String

    Private m_iPhysicalBodyWidth As Integer

    Private m_bIsRightToLeft As Boolean
    Private m_oHost As clsMsPlugin.IMelroliaExportPluginHost
    ''' <summary>
    ''' Browser is 0, so an unassigned ExportTarget reads as Browser.
    ''' </summary>
    Public Enum ExportTarget
        Browser
        Email
        Smart
    End Enum
    Public Enum WorkingMode
        ''' <summary>
        ''' Explicit numbers keep each name tied to its value even if the members are reordered.
        ''' </summary>
        Standard = 0
        SendBlaster4 = 1
        Gmail = 2
        Thunderbird = 3
        Outlook = 4
        Email = 5
    End Enum
    ''' <summary>
    ''' Holds Standard, value 0, until assigned.
    ''' </summary>
    Private m_eWorkingMode As WorkingMode

    Private m_snLastDpi As Single

    ''' <summary>
    ''' No explicit values, so Type is 0, Compression 1 and Export 2; m_ePosition starts at Type,
    ''' and reordering these members changes their numbers.
    ''' </summary>
    Private Enum ExportStep
        Type
        Compression
        Export
    End Enum

    Private m_ePosition As ExportStep
    Private m_ePngOptimize As AppUtilities.ImageFormat

    '***************************************
    'Export values
    '***************************************
    Private m_sLastExportedFile As String
    ''' <summary>
    ''' A value type: copying m_tExportInfo into a local and changing the copy leaves the field
    ''' unchanged. The Integer byte counts top out at 2,147,483,647, about 2 GB.
    ''' </summary>
    Private Structure ExportStatistics
        Public FileBytes As Integer
        Public HtmlSize As Integer
        Public ImageCountLocal As Integer
        Public ImageCountRemote As Integer
        Public ImageBytesLocal As Integer
        Public ImageBytesRemote As Integer
        Public JpegImageCount As Integer
        Public PngImageCount As Integer
        Public ProgressMax As Integer
        Public ProgressCur As Integer
        Public ForceImageUpload As Boolean
    End Structure
    ''' <summary>
    ''' Never Nothing; before any assignment every counter is 0 and ForceImageUpload is False.
    ''' </summary>
    Private m_tExportInfo As ExportStatistics

    Private m_sLocalFileDir As String 'The effective dir 
    Private m_sLocalFileName As String
    Private m_bExportIsEml As Boolean
    Private m_bIsCloud As Boolean

    Private m_alstLinkResources As List(Of LinkedResource)
    Private m_alstLinkResourcesWeight As List(Of LinkedResource)

    Private m_sExportFileName As String
    Private m_iExportTotFiles As Integer
    Private m_iExportProgress As Integer
    Private m_bAbortExport As Boolean

    '***************************************
    'Report Data Dictionary
    '***************************************
    Private Class ExportData
        Public Property Html As String
        Public Property ErrorDescription2 As String
    End Class
    Private m_oData As ExportData
    Private m_iTotLocalImages As Integer
    Private m_iTotRemoteImages As Integer
    Private m_iImageCount As Integer
    Private m_iJpgCompression As Integer

    Private m_bInitReport As Boolean
    Private m_iReportStage As Integer
    '***************************************
    'GMAIL assemblies
    '***************************************
    Private m_sGmailDir As String
    Private m_bGMailLoginCancelled As Boolean
    Private m_oGmailAssembly As Object
    Private m_bGmailWaitingAuthorization As Boolean
    Private m_oGmailData As MailSendRequest
    Private m_sGmailCloseWindowHtml As String
    Private Class MailSendRequest
        Public Property Address As String
        Public Property Subject As String
        Public Property Mime As String
        Public Property Response As ServerResultCode
        Public Property ServerResponse As String
        Public Property MachineGuid As String
        Public Property RandomGuid As String
        Public Property Root As String
        Public Property Version As String
        ''' <summary>
        ''' None is 0, so a new request reports no operation until Operation is set.
        ''' </summary>
        Public Enum SendOperation
            None = 0
            Authentication = 1
            Upload = 2
        End Enum
        Public Property Operation As SendOperation
        Public Property ErrorDescription As String
        Public Property GMailPathToToken As String
        Public Property GMailMimeMessagePath As String
        Public Property GMailAccount As String
        Public Property GmailMessageId As String
        Public ReadOnly Property ReadyToSend As String
            Get

                Return "YOUR_EMAIL_SERVICE_KEY"

            End Get

        End Property
        Private Const KEYEMAIL As String = "YOUR_EMAIL_SERVICE_KEY"

    End Class
    Private Class UploadResponse
        Public Property Response As ServerResultCode
        Public Property ServerResponse As String
    End Class
    Private m_sGmailSubjectPlaceHolder As String
    Private m_bAutoLinkCheck As Boolean

    ''' <summary>
    ''' UnknownError is 0, so a Response property that is never assigned reads as UnknownError
    ''' rather than Success.
    ''' </summary>
    Private Enum ServerResultCode
        UnknownError = 0
        Success = 1           'When everything is ok
        InvalidGetParameters = 2      'when GET parameters missing or incorrect
        InvalidJson = 3     'Post request has been made without JSON data
        InvalidAddress = 4  'IP Address banned 
        DisabledLicense = 5 'When license is disabled
        LicenseNotFound = 6 'When license was not found
        MethodNotAllowed = 7
        DatabaseError = 8   'When some kind of query error has been made on the database
        UnauthorizedRelease = 9    'When release is not found
        DisabledCode = 10
        CodeNeverActivated = 11
        ReleaseNotFound = 12
        TooManyRequests = 13  'When usage has been exeeded
    End Enum

    Private Sub GmailWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles GmailWorker.DoWork
        'The uploader is late-bound from the program's folder
        If m_oGmailAssembly Is Nothing Then
            m_sGmailDir = Application.StartupPath
            m_oGmailAssembly = Assembly.LoadFrom(IO.Path.Combine(m_sGmailDir, "ZenmeMex.dll")).CreateInstance("ZenmeMex.GmailUploader")
        End If
        m_oGmailData.Operation = MailSendRequest.SendOperation.Upload
        Dim oResult As Object = m_oGmailAssembly.AuthenticateAndUpload(m_oGmailData.GMailPathToToken, m_oGmailData.GMailMimeMessagePath, m_sGmailCloseWindowHtml)
        m_oGmailData.Response = If(oResult.PropertyResult, ServerResultCode.Success, ServerResultCode.UnknownError)
        m_oGmailData.ErrorDescription = oResult.ErrorDescription
        m_oGmailData.GMailAccount = oResult.Account
        m_oGmailData.GmailMessageId = oResult.MessageId
    End Sub

    Private Sub GmailWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles GmailWorker.RunWorkerCompleted
        GmailAccountLabel.Text = m_oGmailData.GMailAccount
        GmailLogLabel.Text = m_oGmailData.ErrorDescription
    End Sub

End Class
