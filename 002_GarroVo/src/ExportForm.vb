Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Net.Mail
Imports System.Web.HttpUtility
Imports msplugin
Imports System.Reflection
Imports Microsoft.Office.Interop
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Svg

''' <summary>
''' Exports the newsletter in three steps: Type (file type and options, Standard mode only),
''' Compression (image quality and a measured report of the export's weight), then Export
''' (progress). Each BuildHtml run has the NewsletterEditor build the export html while subscribed
''' to its ProcessImageDestination event, so HandleImageDestination recompresses and counts every
''' image, then either embeds it as a cid resource or writes it beside the page. ReportWorker builds
''' with m_bMeasureOnly set, so images are only counted. MainWorker writes a file, EmailWorker sends
''' over SMTP and GmailWorker hands a message file to a late-bound uploader. All of them share
''' m_tExportInfo, m_eTarget and m_alstLinkResources, which is why an export is refused while a
''' measurement runs.
''' </summary>
Friend Class ExportForm
    Private m_bClosing As Boolean
    ''' <summary>
    ''' True from a left-button press on the title label until its release; Title_MouseMove moves
    ''' the form only while it is set.
    ''' </summary>
    Private bDrag As Boolean
    ''' <summary>
    ''' Cursor position inside the title label at the press; the drag moves the form by the cursor's
    ''' offset from this point.
    ''' </summary>
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    Private m_sCurrentFile As String
    ''' <summary>
    ''' Builds the export html and raises ProcessImageDestination once for each image while
    ''' BuildHtml is subscribed.
    ''' </summary>
    Private m_oHtml As NewsletterEditor

    'To handle Ok-Cancel-ToDefault button properly
    Private m_sInitHtml As String
    ''' <summary>
    ''' Subject of every message and the title handed to BuildExportHtml.
    ''' </summary>
    Private m_sInitTitle As String
    Private m_sInitPreheader As String

    ''' <summary>
    ''' Body width read from the editor at construction and passed to each BuildExportHtml call.
    ''' </summary>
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

    ''' <summary>
    ''' Starts at 0 and is handed to AppUtilities.RescaleForm when the form loads.
    ''' </summary>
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

    ''' <summary>
    ''' Current step: ExportLabel_Click and BackLabel_Click act on it, and CompressionChanged
    ''' remeasures only while it is Compression.
    ''' </summary>
    Private m_ePosition As ExportStep
    ''' <summary>
    ''' Its number is the PngOptimizationCombo index in both directions (Load sets the index from
    ''' it, CompressionChanged casts the index back), so the combo items must follow the enum's
    ''' order.
    ''' </summary>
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
    ''' <summary>
    ''' File name without extension; with the image folder option the images go to
    ''' "&lt;name&gt;_files" beside the page.
    ''' </summary>
    Private m_sLocalFileName As String
    ''' <summary>
    ''' True writes a message with the images inline; False writes an html page with image files.
    ''' The constructor sets it from the mode, and the Type step's panels toggle it.
    ''' </summary>
    Private m_bExportIsEml As Boolean
    Private m_bIsCloud As Boolean

    ''' <summary>
    ''' Rebuilt by each BuildHtml and filled only when the target is Email and not measuring;
    ''' BuildMessage attaches these, so it must follow the BuildHtml whose html it receives.
    ''' </summary>
    Private m_alstLinkResources As List(Of LinkedResource)
    Private m_alstLinkResourcesWeight As List(Of LinkedResource)

    Private m_sExportFileName As String
    Private m_iExportTotFiles As Integer
    Private m_iExportProgress As Integer
    ''' <summary>
    ''' Set by cancel and cleared by StartExport; while set, HandleImageDestination cancels every
    ''' further image event.
    ''' </summary>
    Private m_bAbortExport As Boolean

    '***************************************
    'Report Data Dictionary
    '***************************************
    Private Class ExportData
        Public Property Html As String
        Public Property ErrorDescription2 As String
    End Class
    ''' <summary>
    ''' Replaced on each BuildHtml; Html keeps the last built page.
    ''' </summary>
    Private m_oData As ExportData
    Private m_iTotLocalImages As Integer
    Private m_iTotRemoteImages As Integer
    ''' <summary>
    ''' Reset per build and raised for each image found, measured ones included; it numbers the
    ''' saved files image001, image002 and so on.
    ''' </summary>
    Private m_iImageCount As Integer
    ''' <summary>
    ''' Always between 10 and 100 once the constructor has run.
    ''' </summary>
    Private m_iJpgCompression As Integer

    ''' <summary>
    ''' False until Load has given the controls their values, so the change events those assignments
    ''' raise are ignored.
    ''' </summary>
    Private m_bInitReport As Boolean
    Private m_iReportStage As Integer
    '***************************************
    'GMAIL assemblies
    '***************************************
    Private m_sGmailDir As String
    Private m_bGMailLoginCancelled As Boolean
    Private m_oGmailAssembly As Object
    Private m_bGmailWaitingAuthorization As Boolean
    ''' <summary>
    ''' Created by StartExport in Gmail mode, filled by GmailWorker and read when that worker
    ''' completes.
    ''' </summary>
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

    '***************************************
    'Where the export's images go
    '***************************************
    Private m_bMeasureOnly As Boolean
    Private m_bUseImageFolder As Boolean
    ''' <summary>
    ''' Set at the start of each BuildHtml, because the image event carries no target and the
    ''' handler reads it to decide between embedding and saving.
    ''' </summary>
    Private m_eTarget As ExportTarget

#Region " Start "

    ''' <summary>
    ''' RunExport's call: the document, the page's body html, the newsletter's file, the main form
    ''' as host, the mode, the newsletter's title (the subject of a mail) and the name that the
    ''' exported file takes.
    ''' </summary>
    Public Sub New(ByVal oHtml As NewsletterEditor, ByVal sInitHtml As String, ByVal sCurrentFile As String, ByVal oHost As clsMsPlugin.IMelroliaExportPluginHost, ByVal eMode As WorkingMode, ByVal sTitle As String, ByVal sExportFileName As String)
        InitializeComponent()
        m_oHtml = oHtml
        m_sInitHtml = sInitHtml
        m_sCurrentFile = sCurrentFile
        m_oHost = oHost
        m_eWorkingMode = eMode
        m_sInitTitle = sTitle
        m_sExportFileName = sExportFileName
        m_sInitPreheader = oHtml.Preheader
        m_iPhysicalBodyWidth = oHtml.BodyWidth
        m_bIsRightToLeft = oHtml.BodyRtl
        ' The stored quality is clamped: 150 becomes 100, 5 becomes 10, and 80 stays 80.
        m_iJpgCompression = Math.Max(10, Math.Min(100, CInt(AppUtilities.GetSetting("ExportJpgQuality", 80))))
        ' The stored integer is taken directly as the ImageFormat value, the same number as the
        ' combo index.
        m_ePngOptimize = CType(AppUtilities.GetSetting("ExportPngFormat", 0), AppUtilities.ImageFormat)
        m_bUseImageFolder = CBool(AppUtilities.GetSetting("ExportImageFolder", True))
        m_bAutoLinkCheck = CBool(AppUtilities.GetSetting("ExportAutoLinkCheck", True))
        ' The mail programs and the mail services take a message; SendBlaster4 an html page.
        Select Case eMode
            Case WorkingMode.Standard
                m_bExportIsEml = CBool(AppUtilities.GetSetting("ExportIsEml", False))
            Case WorkingMode.SendBlaster4
                m_bExportIsEml = False
            Case Else
                m_bExportIsEml = True
        End Select
        ' These handlers are attached here rather than through Handles; each is attached once per
        ' form.
        AddHandler picTitleClose.Click, AddressOf CancelLabel_Click
        AddHandler lblTitle.MouseDown, AddressOf Title_MouseDown
        AddHandler lblTitle.MouseMove, AddressOf Title_MouseMove
        AddHandler lblTitle.MouseUp, AddressOf Title_MouseUp
        AddHandler lblExport.Click, AddressOf ExportLabel_Click
        ' Each panel and each of its direct children forward clicks to ChoicePanel_Click, so a
        ' click on a panel's label or picture selects the panel too. Grandchildren are not wired.
        For Each oPanel As Control In New Control() {FileHtmlPanel, FileEmlPanel, ImagesLocalPanel}
            AddHandler oPanel.Click, AddressOf ChoicePanel_Click
            For Each oChild As Control In oPanel.Controls
                AddHandler oChild.Click, AddressOf ChoicePanel_Click
            Next
        Next
    End Sub

    ''' <summary>
    ''' The file that the export wrote (the message a mail program takes), empty when none was.
    ''' </summary>
    Public ReadOnly Property Campaign As String
        Get
            ' If returns an empty string when no file was written.
            Return If(m_sLastExportedFile, String.Empty)
        End Get
    End Property

    Private Sub ExportForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' m_snLastDpi is 0 on the first call.
        AppUtilities.RescaleForm(Me, m_snLastDpi, False)
        JpgCompressionSlider.Value = m_iJpgCompression
        PngOptimizationCombo.SelectedIndex = CInt(m_ePngOptimize)
        ' Set only after the control values are assigned, so their events were ignored; the
        ' explicit call then fills the JPEG label. m_ePosition is still Type, so no measurement
        ' starts yet.
        m_bInitReport = True
        CompressionChanged(Me, EventArgs.Empty)
        UseImageFolderCheck.Checked = m_bUseImageFolder
        chkOpenFile.Checked = CBool(AppUtilities.GetSetting("ExportOpenFile", False))
        chkOpenFolder.Checked = CBool(AppUtilities.GetSetting("ExportOpenFolder", False))
        EmailInput.Text = CStr(AppUtilities.GetSetting("ExportEmailAddress", String.Empty))
        ' The images are uploaded by no service here: they stay with the export.
        ImagesCloudPanel.Enabled = False
        ForceImageUploadCheck.Visible = False
        ShowChoices()
        ' The other modes never show Type, and entering Compression starts the first measurement.
        ShowStep(If(m_eWorkingMode = WorkingMode.Standard, ExportStep.Type, ExportStep.Compression))
    End Sub

#End Region

#Region " Steps "

    ''' <summary>
    ''' Type: the file type and the options (Standard only); Compression: the image compression,
    ''' the report of the export's weight and, to send, the address; Export: the progress.
    ''' </summary>
    Private Sub ShowStep(ByVal eStep As ExportStep)
        m_ePosition = eStep
        ' Every panel's visibility follows from the step and the mode, so any step can be shown
        ' from any other.
        tlpPositionLocalFile.Visible = eStep = ExportStep.Type
        tlpCompression.Visible = eStep = ExportStep.Compression
        ' The address area appears only in Email and Gmail modes, and never on Type.
        EmailContainerPanel.Visible = eStep <> ExportStep.Type AndAlso (m_eWorkingMode = WorkingMode.Email OrElse m_eWorkingMode = WorkingMode.Gmail)
        EmailPanel.Visible = m_eWorkingMode = WorkingMode.Email
        GmailButtonPanel.Visible = m_eWorkingMode = WorkingMode.Gmail
        tlpPositionExport.Visible = eStep = ExportStep.Export
        chkOpenFile.Visible = m_eWorkingMode = WorkingMode.Standard
        chkOpenFolder.Visible = m_eWorkingMode = WorkingMode.Standard
        ' Back is offered only in Standard mode, the only mode that has a Type step to return to.
        BackLabel.Visible = eStep = ExportStep.Compression AndAlso m_eWorkingMode = WorkingMode.Standard
        lblExport.Visible = eStep <> ExportStep.Export
        ' Type shows "Next >"; the later steps show "Send" for Email and Gmail and "Export"
        ' otherwise.
        lblExport.Text = If(eStep = ExportStep.Type, "Next >", If(m_eWorkingMode = WorkingMode.Email OrElse m_eWorkingMode = WorkingMode.Gmail, "Send", "Export"))
        If eStep = ExportStep.Compression Then
            lblReportResult.Text = String.Empty
            ' The link check runs only when the setting allows it and a host exists.
            If m_bAutoLinkCheck AndAlso m_oHost IsNot Nothing AndAlso m_oHost.HasInvalidLinks() Then
                lblReportResult.Text = "Some links of the newsletter have no valid address."
            End If
            ' Each arrival at Compression remeasures, since the file type may have changed on the
            ' Type step.
            RefreshReport()
        End If
    End Sub

    Private Sub ShowChoices()
        ' The highlighted panel marks the chosen file type; the images panel is always
        ' highlighted, as its the only image choice left enabled.
        FileHtmlPanel.BackColor = If(m_bExportIsEml, Color.Transparent, SystemColors.GradientInactiveCaption)
        FileEmlPanel.BackColor = If(m_bExportIsEml, SystemColors.GradientInactiveCaption, Color.Transparent)
        ImagesLocalPanel.BackColor = SystemColors.GradientInactiveCaption
        ' The image folder and clipboard options apply only to an html page.
        UseImageFolderCheck.Enabled = Not m_bExportIsEml
        CopyToClipboardCheck.Enabled = Not m_bExportIsEml
    End Sub

    Private Sub ChoicePanel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim oControl As Control = CType(sender, Control)
        ' A click on a child moves up to its parent panel when that parent is a TableLayoutPanel
        ' other than the outer step layout. A click on the panel itself stays, since its parent is
        ' tlpPositionLocalFile.
        If TypeOf oControl.Parent Is TableLayoutPanel AndAlso oControl.Parent IsNot tlpPositionLocalFile Then oControl = oControl.Parent
        If oControl Is FileHtmlPanel Then m_bExportIsEml = False
        If oControl Is FileEmlPanel Then m_bExportIsEml = True
        ' A click on ImagesLocalPanel changes no choice; only the highlighting is redrawn.
        ShowChoices()
    End Sub

    Private Sub BackLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BackLabel.Click
        If m_ePosition = ExportStep.Compression Then ShowStep(ExportStep.Type)
    End Sub

    Private Sub CancelLabel_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The flag is set first, so a running build cancels its remaining images. The form closes
        ' at once only when neither MainWorker nor EmailWorker is busy; otherwise the worker's
        ' completion decides what happens next.
        m_bAbortExport = True
        If Not MainWorker.IsBusy AndAlso Not EmailWorker.IsBusy Then
            DialogResult = DialogResult.Cancel
            Close()
        End If
    End Sub

    Private Sub ExportForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then CancelLabel_Click(sender, e)
    End Sub

    Private Sub Title_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        bDrag = e.Button = MouseButtons.Left
        m_iMouseX = e.X
        m_iMouseY = e.Y
    End Sub

    Private Sub Title_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Pressed at (40, 10), cursor now at (55, 12) in label coordinates: the form moves 15
        ' right and 2 down. The label moves with the form, so the next event measures from the new
        ' place.
        If bDrag Then Location = New Point(Location.X + e.X - m_iMouseX, Location.Y + e.Y - m_iMouseY)
    End Sub

    Private Sub Title_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        bDrag = False
    End Sub

    Private Sub ExportLabel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' From Type the button advances; from Compression it exports, but not while
            ' ReportWorker is measuring, because both fill the same statistics and resource list.
            If m_ePosition = ExportStep.Type Then
                ShowStep(ExportStep.Compression)
            ElseIf m_ePosition = ExportStep.Compression AndAlso Not ReportWorker.IsBusy Then
                StartExport()
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, "ExportForm.Export", "", False)
            AppUtilities.ShowMessage(Me, ex.Message, AppUtilities.MessageSeverity.Critical)
        End Try
    End Sub

#End Region

#Region " Report "

    Private Sub CompressionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles JpgCompressionSlider.ValueChanged, PngOptimizationCombo.SelectedIndexChanged
        ' The controls report their first values as they are made; those are not the user's.
        If Not m_bInitReport Then Exit Sub
        m_iJpgCompression = JpgCompressionSlider.Value
        ' SelectedIndex is -1 while nothing is selected; the previous format is kept then.
        If PngOptimizationCombo.SelectedIndex >= 0 Then m_ePngOptimize = CType(PngOptimizationCombo.SelectedIndex, AppUtilities.ImageFormat)
        lblJpegCompression.Text = "JPEG quality " & m_iJpgCompression & "%"
        If m_ePosition = ExportStep.Compression Then RefreshReport()
    End Sub

    Private Sub ReportRefreshLink_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReportRefreshLink.Click
        RefreshReport()
    End Sub

    Private Sub CheckLinksLink_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CheckLinksLink.Click
        If m_oHost Is Nothing Then Exit Sub
        Dim sHtml As String = m_oHost.ShowCheckLinks(Me)
        ' An empty result keeps the current html; otherwise the edited html replaces it for every
        ' later build.
        If sHtml <> String.Empty Then m_sInitHtml = sHtml
        lblReportResult.Text = If(m_oHost.HasInvalidLinks(), "Some links of the newsletter have no valid address.", String.Empty)
        RefreshReport()
    End Sub

    Private Sub RefreshReport()
        ' Only one measurement runs at a time; a request made while one is running is not queued,
        ' so a slider change during measuring shows only at the next refresh.
        If ReportWorker.IsBusy Then Exit Sub
        ReportProgressLabel.Text = "Measuring..."
        ReportWorker.RunWorkerAsync()
    End Sub

    Private Sub ReportWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles ReportWorker.DoWork
        m_bMeasureOnly = True
        Try
            ' The returned html is discarded; only m_tExportInfo is used. Finally clears the flag
            ' even when the build throws.
            BuildHtml(If(m_bExportIsEml, ExportTarget.Email, ExportTarget.Browser))
        Finally
            m_bMeasureOnly = False
        End Try
    End Sub

    Private Sub ReportWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles ReportWorker.RunWorkerCompleted
        ' On error the figures from the previous measurement stay on screen.
        If e.Error IsNot Nothing Then
            ReportProgressLabel.Text = e.Error.Message
            Exit Sub
        End If
        ReportProgressLabel.Text = String.Empty
        ' Runs on the UI thread after DoWork has finished, so it reads the statistics the
        ' background build left.
        With m_tExportInfo
            lblReportHtmlSizeValue.Text = FormatBytes(.HtmlSize)
            lblReportLocalImagesValue.Text = .ImageCountLocal & " (" & FormatBytes(.ImageBytesLocal) & ")"
            ReportRemoteImagesValueLabel.Text = CStr(.ImageCountRemote)
            ReportJpegLabel.Text = .JpegImageCount & " JPEG"
            ReportPngLabel.Text = .PngImageCount & " PNG"
            ' The total is the html plus the local images; remote images and the message's own
            ' encoding size are not included.
            lblReportTotalSize.Text = "Total: " & FormatBytes(.HtmlSize + .ImageBytesLocal)
        End With
    End Sub

    ''' <summary>
    ''' Values under 1024 are shown in bytes, larger ones in KB with one decimal: 1023 gives "1023
    ''' B", 1536 gives "1.5 KB", 3,145,728 gives "3072.0 KB". The decimal separator follows the
    ''' current culture.
    ''' </summary>
    Private Shared Function FormatBytes(ByVal iBytes As Integer) As String
        If iBytes < 1024 Then Return iBytes & " B"
        Return (iBytes / 1024.0).ToString("0.0") & " KB"
    End Function

#End Region

#Region " Export "

    ''' <summary>
    ''' Keeps the choices and exports as the mode asks: Standard to the file the user picks, Email
    ''' to the address given, Gmail into the account's drafts, the mail programs to a message file
    ''' that RunExport hands them.
    ''' </summary>
    Private Sub StartExport()
        ' Quality and PNG format are saved in every mode; the other choices are saved only in
        ' Standard mode.
        AppUtilities.SaveSetting("ExportJpgQuality", m_iJpgCompression)
        AppUtilities.SaveSetting("ExportPngFormat", CInt(m_ePngOptimize))
        m_bUseImageFolder = UseImageFolderCheck.Checked
        ' Cleared so that a cancel pressed during an earlier attempt does not stop this one.
        m_bAbortExport = False
        Select Case m_eWorkingMode
            Case WorkingMode.Standard
                AppUtilities.SaveSetting("ExportIsEml", m_bExportIsEml)
                AppUtilities.SaveSetting("ExportImageFolder", m_bUseImageFolder)
                AppUtilities.SaveSetting("ExportOpenFile", chkOpenFile.Checked)
                AppUtilities.SaveSetting("ExportOpenFolder", chkOpenFolder.Checked)
                sfdSave.Filter = If(m_bExportIsEml, "E-mail message (*.eml)|*.eml", "HTML page (*.html)|*.html;*.htm")
                sfdSave.FileName = m_sExportFileName
                sfdSave.InitialDirectory = CStr(AppUtilities.GetSetting("ExportFolder", AppUtilities.DocumentsFolder))
                ' Dismissing the dialog leaves the form on Compression with nothing started.
                If sfdSave.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                AppUtilities.SaveSetting("ExportFolder", IO.Path.GetDirectoryName(sfdSave.FileName))
                ShowStep(ExportStep.Export)
                ExportProgressLabel.Text = "Exporting..."
                MainWorker.RunWorkerAsync(sfdSave.FileName)
            Case WorkingMode.Email
                ' The trimmed text is parsed here; an invalid address throws before the step
                ' changes.
                Dim oAddress As New MailAddress(EmailInput.Text.Trim())
                AppUtilities.SaveSetting("ExportEmailAddress", oAddress.Address)
                ShowStep(ExportStep.Export)
                ExportProgressLabel.Text = "Sending to " & oAddress.Address & "..."
                EmailWorker.RunWorkerAsync(oAddress.Address)
            Case WorkingMode.Gmail
                ' The message file is written on the UI thread before the worker starts; the
                ' worker only uploads it.
                Dim sMessage As String = MailClientFile()
                ExportToFile(sMessage)
                AppUtilities.RegisterTempFile(sMessage)
                m_oGmailData = New MailSendRequest With {.Subject = m_sInitTitle, .GMailMimeMessagePath = sMessage, .GMailPathToToken = GmailTokenFolder()}
                ShowStep(ExportStep.Export)
                ExportProgressLabel.Text = "Uploading to Gmail..."
                GmailWorker.RunWorkerAsync()
            Case Else
                ShowStep(ExportStep.Export)
                ExportProgressLabel.Text = "Exporting..."
                ' These modes write to a fresh temp file: .html for SendBlaster4, .eml for the
                ' rest, as the constructor set the type.
                MainWorker.RunWorkerAsync(MailClientFile())
        End Select
    End Sub

    ''' <summary>
    ''' A new file in the program's temp folder, named as the export, for a mail program or service.
    ''' </summary>
    Private Function MailClientFile() As String
        ' A new GUID-named folder ("N" gives 32 hex digits) keeps each export's file and image
        ' folder apart while the file keeps the export's name.
        Dim sDir As String = IO.Path.Combine(AppUtilities.UserTempPath, Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(sDir)
        Return IO.Path.Combine(sDir, m_sExportFileName & If(m_bExportIsEml, ".eml", ".html"))
    End Function

    Private Sub MainWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles MainWorker.DoWork
        ' The argument is the path that StartExport chose.
        ExportToFile(CStr(e.Argument))
    End Sub

    Private Sub MainWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles MainWorker.ProgressChanged
        ' The percentage comes from HandleImageDestination.
        ExportProgressLabel.Text = "Saving the images: " & e.ProgressPercentage & "%"
    End Sub

    Private Sub MainWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles MainWorker.RunWorkerCompleted
        ' When ReportError returns True, the form goes back to Compression so the user can change
        ' settings and retry.
        If AppUtilities.ReportError(Me, e.Error, "ExportForm.MainWorker") Then
            ShowStep(ExportStep.Compression)
            Exit Sub
        End If
        If m_eWorkingMode = WorkingMode.Standard Then
            ' The clipboard receives the written page's html text; it is only offered for html
            ' pages.
            If CopyToClipboardCheck.Checked AndAlso Not m_bExportIsEml Then Clipboard.SetText(IO.File.ReadAllText(m_sLastExportedFile))
            If chkOpenFile.Checked Then AppUtilities.OpenFile(m_sLastExportedFile)
            If chkOpenFolder.Checked Then AppUtilities.OpenFile(IO.Path.GetDirectoryName(m_sLastExportedFile))
            AppUtilities.AddJournalEntry(AppUtilities.CommandKind.Export, m_sLastExportedFile)
        End If
        ' The non-Standard modes close here too; the caller reads Campaign for the written file.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub EmailWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles EmailWorker.DoWork
        SendEmail(CStr(e.Argument))
    End Sub

    Private Sub EmailWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles EmailWorker.RunWorkerCompleted
        If AppUtilities.ReportError(Me, e.Error, "ExportForm.EmailWorker") Then
            ShowStep(ExportStep.Compression)
            Exit Sub
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Writes the newsletter to sFile: a message with its images inline (m_bExportIsEml), or an
    ''' html page whose images are saved beside it (in "name_files" with the image folder option)
    ''' and point there.
    ''' </summary>
    Friend Sub ExportToFile(ByVal sFile As String)
        ' GetFullPath resolves a relative name. Both fields must be set before BuildHtml, because
        ' HandleImageDestination saves images from them during the build.
        m_sLocalFileDir = IO.Path.GetDirectoryName(IO.Path.GetFullPath(sFile))
        m_sLocalFileName = IO.Path.GetFileNameWithoutExtension(sFile)
        Dim sHtml As String = BuildHtml(If(m_bExportIsEml, ExportTarget.Email, ExportTarget.Browser))
        ' An empty html is taken as a cancelled build.
        If sHtml = String.Empty Then Throw New Exception("The export was cancelled.")
        If m_bExportIsEml Then
            Using oMessage As MailMessage = BuildMessage(sHtml, String.Empty)
                CursorHelper.SaveMailMessage(oMessage, sFile)
            End Using
        Else
            ' UTF8Encoding(False) writes no byte order mark.
            IO.File.WriteAllText(sFile, sHtml, New System.Text.UTF8Encoding(False))
        End If
        ' CInt throws OverflowException for a file above 2,147,483,647 bytes.
        m_tExportInfo.FileBytes = CInt(New IO.FileInfo(sFile).Length)
        m_sLastExportedFile = sFile
    End Sub

    ''' <summary>
    ''' Sends the newsletter, its images inline, to the address through the mail server of the
    ''' setting SmtpServer ("host" or "host:port").
    ''' </summary>
    Friend Sub SendEmail(ByVal sAddress As String)
        Dim sHtml As String = BuildHtml(ExportTarget.Email)
        If sHtml = String.Empty Then Throw New Exception("The export was cancelled.")
        ' "host:587" gives port 587, and a bare "host" gives 25. A non-numeric port makes CInt
        ' throw when the client is created.
        Dim asServer As String() = CStr(AppUtilities.GetSetting("SmtpServer", "localhost")).Split(":"c)
        ' BuildMessage uses this address as both sender and recipient.
        Using oMessage As MailMessage = BuildMessage(sHtml, sAddress), oClient As New SmtpClient(asServer(0), If(asServer.Length > 1, CInt(asServer(1)), 25))
            oClient.Send(oMessage)
        End Using
    End Sub

    ''' <summary>
    ''' The html as it leaves: the images go where m_eTarget says (through HandleImageDestination),
    ''' and the statistics count them. An unregistered copy adds its notice.
    ''' </summary>
    Private Function BuildHtml(ByVal eTarget As ExportTarget) As String
        ' Set before subscribing, since the handler reads it during the build.
        m_eTarget = eTarget
        ' Every counter restarts, so the report reflects only this build.
        m_tExportInfo = New ExportStatistics()
        m_iImageCount = 0
        m_alstLinkResources = New List(Of LinkedResource)
        m_oData = New ExportData()
        Dim eMode As NewsletterEditor.MenuSource = If(eTarget = ExportTarget.Email, NewsletterEditor.MenuSource.Email, NewsletterEditor.MenuSource.Browser)
        ' The subscription lasts only for this call. Finally removes it even on error, because
        ' each AddHandler adds another delegate and a leftover one would handle every image twice
        ' in later builds.
        AddHandler m_oHtml.ProcessImageDestination, AddressOf HandleImageDestination
        Try
            ' The third argument asks for the notice whenever the copy is not licensed.
            m_oData.Html = m_oHtml.BuildExportHtml(m_sInitHtml, m_bIsRightToLeft, Not AppUtilities.IsLicensed, eMode, m_iPhysicalBodyWidth, True, False, m_sInitPreheader, m_sInitTitle, String.Empty, False)
        Finally
            RemoveHandler m_oHtml.ProcessImageDestination, AddressOf HandleImageDestination
        End Try
        ' Size in UTF-8 bytes, not characters: "é" counts 2.
        m_tExportInfo.HtmlSize = System.Text.Encoding.UTF8.GetByteCount(m_oData.Html)
        Dim oDoc As New HtmlAgilityPack.HtmlDocument()
        oDoc.LoadHtml(m_oData.Html)
        ' SelectNodes returns Nothing when no img has a src, which the check on the next line
        ' covers.
        Dim colImages As HtmlAgilityPack.HtmlNodeCollection = oDoc.DocumentNode.SelectNodes("//img[@src]")
        ' Remote images are those whose src starts with "http" in any case, https included; the
        ' local count comes from HandleImageDestination.
        If colImages IsNot Nothing Then m_tExportInfo.ImageCountRemote = colImages.Where(Function(n) n.GetAttributeValue("src", String.Empty).StartsWith("http", StringComparison.OrdinalIgnoreCase)).Count()
        m_iTotLocalImages = m_tExportInfo.ImageCountLocal
        m_iTotRemoteImages = m_tExportInfo.ImageCountRemote
        Return m_oData.Html
    End Function

    Private Function BuildMessage(ByVal sHtml As String, ByVal sAddress As String) As MailMessage
        Dim oMessage As New MailMessage()
        ' When sending, the address is both sender and recipient; a file export takes the sender
        ' from the ExportEmailFrom setting and has no recipient.
        oMessage.From = New MailAddress(If(sAddress <> String.Empty, sAddress, CStr(AppUtilities.GetSetting("ExportEmailFrom", "newsletter@localhost"))))
        If sAddress <> String.Empty Then oMessage.To.Add(sAddress)
        oMessage.Subject = m_sInitTitle
        ' The text of the newsletter goes with it, for mail readers without html.
        Dim oText As New HtmlAgilityPack.HtmlDocument()
        oText.LoadHtml(sHtml)
        ' Without a body element the whole document is used.
        Dim oBody As HtmlAgilityPack.HtmlNode = If(oText.DocumentNode.SelectSingleNode("//body"), oText.DocumentNode)
        ' The plain-text body is the page's text with entities decoded, for readers that show no
        ' html.
        oMessage.Body = HtmlAgilityPack.HtmlEntity.DeEntitize(oBody.InnerText).Trim()
        oMessage.BodyEncoding = System.Text.Encoding.UTF8
        ' The html travels as an alternate view; the images are linked to that view so "cid:"
        ' sources in it resolve.
        Dim oView As AlternateView = AlternateView.CreateAlternateViewFromString(sHtml, System.Text.Encoding.UTF8, Net.Mime.MediaTypeNames.Text.Html)
        ' These are the resources of the most recent BuildHtml, which must be the build that
        ' produced sHtml.
        For Each oResource As LinkedResource In m_alstLinkResources
            oView.LinkedResources.Add(oResource)
        Next
        oMessage.AlternateViews.Add(oView)
        Return oMessage
    End Function

    ''' <summary>
    ''' Each local or inline image of the export: JPEG stays JPEG at the chosen quality, GIF as it
    ''' is, the others become PNG (24 or 8 bit); then it is counted (measuring), put into the
    ''' message (cid:) or saved beside the html file, its src pointing at it.
    ''' </summary>
    Private Sub HandleImageDestination(ByVal sender As Object, ByVal e As clsMsPlugin.ImageDestinationEventArgs)
        ' Setting Cancel tells the editor to stop; this image is neither counted nor saved.
        If m_bAbortExport Then
            e.Cancel = True
            Exit Sub
        End If
        Dim abSource As Byte()
        ' Inline base64 data wins over a file path; when the file is missing, the image is left as
        ' it is and not counted.
        If e.Base64 <> String.Empty Then
            abSource = Convert.FromBase64String(e.Base64)
        ElseIf IO.File.Exists(e.FilePath) Then
            abSource = IO.File.ReadAllBytes(e.FilePath)
        Else
            Exit Sub
        End If
        m_iImageCount += 1
        ' "JPEG" becomes "jpg"; "bmp", "tif" or any other type becomes "png"; "gif" stays.
        Dim sExtension As String = e.Extension.ToLowerInvariant()
        If sExtension = "jpeg" Then sExtension = "jpg"
        If sExtension <> "jpg" AndAlso sExtension <> "gif" Then sExtension = "png"
        Dim abImage As Byte() = abSource
        ' GIF bytes are used unchanged; every other image is decoded and saved again at the chosen
        ' JPEG quality or PNG format.
        If sExtension <> "gif" Then
            ' A GUID-named temp file receives the re-encoded image; Finally deletes it even when
            ' saving fails.
            Dim sTemp As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & "." & sExtension)
            Try
                Using oImage As Image = Image.FromStream(New IO.MemoryStream(abSource))
                    DpiScaler.SaveImageToFile(oImage, sTemp, sExtension, m_iJpgCompression, m_ePngOptimize)
                End Using
                abImage = IO.File.ReadAllBytes(sTemp)
            Finally
                IO.File.Delete(sTemp)
            End Try
        End If
        ' Counting happens before the measure-only exit, so the report and the real export count
        ' the same images.
        m_tExportInfo.ImageCountLocal += 1
        m_tExportInfo.ImageBytesLocal += abImage.Length
        If sExtension = "jpg" Then m_tExportInfo.JpegImageCount += 1 Else m_tExportInfo.PngImageCount += 1
        If m_bMeasureOnly Then Exit Sub
        ' Progress counts only the images this handler receives: total images minus the external
        ' ones.
        m_tExportInfo.ProgressMax = e.TotImages - e.TotExternalImages
        m_tExportInfo.ProgressCur += 1
        ' Three of four images gives 75; Math.Max keeps the divisor at least 1. Progress is
        ' reported only while MainWorker runs.
        If MainWorker.IsBusy Then MainWorker.ReportProgress(CInt(100 * m_tExportInfo.ProgressCur / Math.Max(1, m_tExportInfo.ProgressMax)))

        If m_eTarget = ExportTarget.Email Then
            ' The content id is the editor's unique image name, and the type follows the
            ' extension: image/jpeg, image/png or image/gif.
            Dim oResource As New LinkedResource(New IO.MemoryStream(abImage), New Net.Mime.ContentType(If(sExtension = "jpg", "image/jpeg", "image/" & sExtension)) With {.Name = e.UniqueImageName & "." & sExtension}) With {
                .ContentId = e.UniqueImageName,
                .TransferEncoding = Net.Mime.TransferEncoding.Base64}
            m_alstLinkResources.Add(oResource)
            ' The src becomes "cid:<name>", which points at the linked resource with that content
            ' id.
            e.FilePath = "cid:" & e.UniqueImageName
        Else
            ' "000" pads to three digits: image001.jpg through image999.jpg, then image1000.jpg.
            Dim sName As String = "image" & m_iImageCount.ToString("000") & "." & sExtension
            Dim sDir As String = m_sLocalFileDir
            Dim sHref As String = sName
            If m_bUseImageFolder Then
                ' An export named "Spring News" saves to the folder "Spring News_files" and links
                ' to "Spring%20News_files/image001.jpg".
                sDir = IO.Path.Combine(m_sLocalFileDir, m_sLocalFileName & "_files")
                sHref = Uri.EscapeDataString(m_sLocalFileName & "_files") & "/" & sName
            End If
            IO.Directory.CreateDirectory(sDir)
            ' WriteAllBytes replaces a file of the same name left by an earlier export into the
            ' same place.
            IO.File.WriteAllBytes(IO.Path.Combine(sDir, sName), abImage)
            e.FilePath = sHref
        End If
    End Sub

#End Region


    ''' <summary>
    ''' The folder that keeps the Gmail sign-in (ZenmeMex's token store).
    ''' </summary>
    Private Shared Function GmailTokenFolder() As String
        ' Under WorkFolder; deleting this folder in GmailLogoutLabel_Click removes the kept
        ' sign-in.
        Return IO.Path.Combine(AppUtilities.WorkFolder, "Gmail")
    End Function

    Private Sub GmailLogoutLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GmailLogoutLabel.Click
        ' The folder goes with all its contents, so the next upload has no stored sign-in to
        ' reuse.
        If IO.Directory.Exists(GmailTokenFolder()) Then IO.Directory.Delete(GmailTokenFolder(), True)
        GmailAccountLabel.Text = String.Empty
    End Sub

    Private Sub GmailCancelLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GmailCancelLabel.Click
        m_bGMailLoginCancelled = True
        ' After the flag is set, the general cancel path runs.
        CancelLabel_Click(sender, e)
    End Sub

    Private Sub GmailWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles GmailWorker.DoWork
        'The uploader is late-bound from the program's folder
        If m_oGmailAssembly Is Nothing Then
            m_sGmailDir = Application.StartupPath
            ' CreateInstance returns Nothing when the assembly has no type of that name.
            m_oGmailAssembly = Assembly.LoadFrom(IO.Path.Combine(m_sGmailDir, "ZenmeMex.dll")).CreateInstance("ZenmeMex.GmailUploader")
        End If
        m_oGmailData.Operation = MailSendRequest.SendOperation.Upload
        ' A late-bound call on Object, resolved at run time; its arguments are the token folder,
        ' the message file and the html to show after sign-in.
        Dim oResult As Object = m_oGmailAssembly.AuthenticateAndUpload(m_oGmailData.GMailPathToToken, m_oGmailData.GMailMimeMessagePath, m_sGmailCloseWindowHtml)
        ' A true PropertyResult becomes Success, anything else UnknownError; no other code is
        ' produced here.
        m_oGmailData.Response = If(oResult.PropertyResult, ServerResultCode.Success, ServerResultCode.UnknownError)
        m_oGmailData.ErrorDescription = oResult.ErrorDescription
        m_oGmailData.GMailAccount = oResult.Account
        m_oGmailData.GmailMessageId = oResult.MessageId
    End Sub

    Private Sub GmailWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles GmailWorker.RunWorkerCompleted
        ' When the worker threw before setting Response, it still holds UnknownError from the new
        ' request, so the failure text is shown with the exception's message.
        If e.Error IsNot Nothing Then m_oGmailData.ErrorDescription = e.Error.Message
        ' The form stays open after a Gmail upload and shows the result until the user closes it.
        ExportProgressLabel.Text = If(m_oGmailData.Response = ServerResultCode.Success, "The newsletter is in the drafts of " & m_oGmailData.GMailAccount & ".", "Gmail: the upload failed.")
        GmailAccountLabel.Text = m_oGmailData.GMailAccount
        GmailLogLabel.Text = m_oGmailData.ErrorDescription
    End Sub

End Class
