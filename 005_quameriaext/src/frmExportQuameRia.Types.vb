' Holds a link-status refresh for the export form and the data types used to build export requests
' and read their responses. UpdateLinkStatus asks the plugin host whether links are invalid and
' restyles a label to match. The nested payload classes use public lowercase fields; new and
' modify variants of campaigns and autoresponders differ only by an id field and by a nested
' status or id object. QuameRiaCampaign turns a raw date string into a short display text as soon
' as it is assigned. ExportRequest carries credentials and an export kind fixed at construction,
' plus HTML, campaign id and error text filled in later.
Imports msplugin
Imports System.Globalization
Imports System.IO

Partial Public Class frmExportQuameRia
	Inherits System.Windows.Forms.Form

       ''' <summary>
       ''' Runs nothing without a plugin host. Otherwise it shows the wait cursor while querying
       ''' links and restyling the label, and Finally puts back the default cursor on every path,
       ''' including the early Exit Sub. An exception from the query or from loading images leaves
       ''' the label as it was.
       ''' </summary>
       Private Sub UpdateLinkStatus()
           Try
               If _pluginHost Is Nothing Then Exit Sub
               Me.Cursor = Cursors.WaitCursor
               ' The two branches differ in tooltip, icon (20x20 with a white argument versus
               ' 18x18 with none) and the colour passed to SetTextColour.
               If _pluginHost.HasInvalidLinks() Then
                   ' With invalid links present, the tooltip is set to an empty string rather than
                   ' to a message.
                   MainToolTip.SetToolTip(CheckLinksLabel, String.Empty)
                   CheckLinksLabel.Image = ExportHelpers.LoadImage(My.Resources.BinaryResource18, RotateFlipType.RotateNoneFlipNone, New Size(20, 20), Color.White, True, 0.0F)
                   CheckLinksLabel.SetTextColour(Color.White)
               Else
                   ' With no invalid links, the tooltip text comes from a string-table entry
                   ' passed through localization.
                   MainToolTip.SetToolTip(CheckLinksLabel, ExportHelpers.GetLocalizedString(StringTable.wy(15320)))
                   CheckLinksLabel.Image = ExportHelpers.LoadImage(My.Resources.BinaryResource8, RotateFlipType.RotateNoneFlipNone, New Size(18, 18), Nothing, True, 0.0F)
                   CheckLinksLabel.SetTextColour(ExportHelpers.AccentOrange)
               End If
           Catch ex As Exception
           Finally
               Me.Cursor = Cursors.Default
           End Try
	End Sub

#Region "Classes & Structs"
	''' <summary>
	''' The login request and response fields all start as empty strings, so unset values read as
	''' empty rather than Nothing.
	''' </summary>
	<Serializable()> Public Class QuameRiaOneTimeLoginRequest
		Public username As String = String.Empty
		Public password As String = String.Empty
	End Class
	<Serializable()> Public Class QuameRiaOneTimeLoginResponse
		Public status As String = String.Empty
		Public value As String = String.Empty
	End Class
	''' <summary>
	''' The redirect request carries a token with a type and an id, all kept as strings.
	''' </summary>
	<Serializable()> Public Class QuameRiaRedirectRequest
		Public token As String = String.Empty
		Public type As String = String.Empty
		Public id As String = String.Empty
	End Class
	''' <summary>
	''' QuameRiaStatus defaults its status to a fixed string-table entry; QuameRiaId defaults to 0.
	''' These are the nested objects that tell new payloads from modify payloads.
	''' </summary>
	<Serializable()> Private Class QuameRiaStatus
		Public status As String = StringTable.wy(15347)
	End Class
	<Serializable()> Private Class QuameRiaId
		Public id As Integer = 0
	End Class
	''' <summary>
	''' The instance wrappers nest the payload under instance_in. New payloads carry a
	''' QuameRiaStatus and Modify payloads carry a QuameRiaId.
	''' </summary>
	<Serializable()> Private Class QuameRiaNewCampaignInstance
		Public instance_in As New QuameRiaNewCampaign
	End Class
	<Serializable()> Private Class QuameRiaModifyCampaignInstance
		Public instance_in As New QuameRiaModifyCampaign
	End Class
	<Serializable()> Private Class QuameRiaNewAutoresponderInstance
		Public instance_in As New QuameRiaNewResponder
	End Class
	<Serializable()> Private Class QuameRiaModifyAutoresponderInstance
		Public instance_in As New QuameRiaModifyResponder
	End Class
	''' <summary>
	''' Matches QuameRiaModifyCampaign field for field except the leading id and the nested campaign
	''' object. Both default type to the same string-table entry.
	''' </summary>
	<Serializable()> Private Class QuameRiaNewCampaign
		Public name As String = String.Empty
		Public type As String = StringTable.wy(15357)
		Public subject As String = String.Empty
		Public html_body As String = String.Empty
		Public text_body As String = String.Empty
		Public pre_header As String = String.Empty
           Public campaign As New QuameRiaStatus
       End Class
       <Serializable()> Private Class QuameRiaModifyCampaign
           Public id As Integer = 0
           Public name As String = String.Empty
           Public type As String = StringTable.wy(15357)
           Public subject As String = String.Empty
           Public html_body As String = String.Empty
           Public text_body As String = String.Empty
           Public pre_header As String = String.Empty
           Public campaign As New QuameRiaId
       End Class
       ''' <summary>
       ''' Unlike every other string field here, subject has no initializer, so it stays Nothing
       ''' unless assigned.
       ''' </summary>
       <Serializable()> Private Class QuameRiaNewResponder
           Public name As String = String.Empty
           Public type As String = StringTable.wy(15234)
           Public subject As String
           Public html_body As String = String.Empty
           Public text_body As String = String.Empty
           Public pre_header As String = String.Empty
           Public autoresponder As New QuameRiaStatus
       End Class
       <Serializable()> Private Class QuameRiaModifyResponder
           Public id As Integer = 0
           Public name As String = String.Empty
           Public type As String = StringTable.wy(15234)
           Public subject As String = String.Empty
           Public html_body As String = String.Empty
           Public text_body As String = String.Empty
           Public pre_header As String = String.Empty
           Public autoresponder As New QuameRiaId
       End Class
	''' <summary>
	''' The id comes back as a string, so callers that need the integer id of the modify payloads
	''' must convert it.
	''' </summary>
	<Serializable()> Private Class QuameRiaCampaignResponse
		Public status As String = String.Empty
		Public id As String = String.Empty
		Public message As String = String.Empty
	End Class
	''' <summary>
	''' Same as the login request, plus an app_id field.
	''' </summary>
	<Serializable()> Private Class QuameRiaCredentials
		Public username As String = String.Empty
		Public password As String = String.Empty
           Public app_id As String = String.Empty
       End Class

       ''' <summary>
       ''' Campaign record whose server-side counts and times are all kept as strings. It also holds
       ''' display-only state: a background flag, an autoresponder flag and a thumbnail image.
       ''' </summary>
       <Serializable()> Public Class QuameRiaCampaign
           Public id As String = String.Empty
           Public sender_id As String = String.Empty
           Public name As String = String.Empty
           Private m_sDate As String = String.Empty
           Public new_dd As Integer = 0
           Public reason As String = String.Empty

           Public image_url As String = String.Empty

           Public scheduled_time As String = String.Empty
           Public timezone As String = String.Empty
           Public status As String = String.Empty

           Public recipients As String = String.Empty
           Public opened As String = String.Empty
           Public clicked As String = String.Empty
           Public sent As String = String.Empty
           Public has_recipients As String = String.Empty
           Public FillBackground As Boolean = False
           Private m_sTextDate As String = String.Empty
           Public IsAutoResponder As Boolean = False
           Public Thumbnail As Image = Nothing
           Public Property [date]() As String
               Get
                   Return m_sDate
               End Get
               Set(ByVal value As String)
                   ' Trim runs before the Try, so the assigned value must not be Nothing. The
                   ' trimmed text is stored even if parsing fails later.
                   m_sDate = value.Trim
                   Try
                       ' An empty value leaves TextDate holding whatever it had from an earlier
                       ' assignment.
                       If m_sDate = String.Empty Then Return
                       Dim dt As DateTime
                       Dim inv As CultureInfo = CultureInfo.InvariantCulture
                       ' Parsing uses the invariant culture. Text that cannot be parsed throws
                       ' into the outer Catch, so date keeps the raw text while TextDate is left
                       ' unchanged.
                       dt = DateTime.Parse(m_sDate, inv)
                       Dim culture As CultureInfo = Nothing
                       Try
                           ' Display formatting uses the export locale's culture. If that culture
                           ' cannot be built, it falls back to a culture named by a string-table
                           ' entry.
                           culture = New CultureInfo(AppUtilities.GetLocaleIdentifier(ExportHelpers.ExportLocale))
                       Catch
                           If culture Is Nothing Then culture = New CultureInfo(StringTable.wy(15252))
                       End Try
                       ' The first true case wins. A value from earlier today shows only its short
                       ' time, one from another day this year shows month and day, and anything
                       ' from another year shows the full short date.
                       Select Case True
                           Case dt.Date = Now.Date
                               m_sTextDate = dt.ToString(culture.DateTimeFormat.ShortTimePattern, culture)
                           Case dt.Year = Now.Year
                               m_sTextDate = dt.ToString(culture.DateTimeFormat.MonthDayPattern, culture)
                           Case Else
                               m_sTextDate = dt.ToString(culture.DateTimeFormat.ShortDatePattern, culture)
                       End Select
                   Catch
                   End Try
               End Set
           End Property
           Public ReadOnly Property TextDate() As String
               Get
                   Return m_sTextDate
               End Get
           End Property
           ''' <summary>
           ''' Concatenating with String.Empty makes a Nothing name come back as an empty string
           ''' instead of Nothing.
           ''' </summary>
           Public Overrides Function ToString() As String
               Return String.Empty & name
           End Function
       End Class

       ''' <summary>
       ''' Bundles one export job. Identity and kind are fixed when it is built, while HTML,
       ''' campaign id and error text are filled in as the export proceeds.
       ''' </summary>
       Private Class ExportRequest
           ''' <summary>
           ''' Unlike the other backing fields this one has no initializer, so Html is Nothing
           ''' until set.
           ''' </summary>
           Private _htmlText As String
           Private _userNameText As String = String.Empty
           Private _passwordText As String = String.Empty
           Private _kind As ExportKind = ExportKind.Unset
           Private _errorText As String = String.Empty
           Public CampaignId As String = String.Empty
           Public Property Html() As String
               Get
                   Return _htmlText
               End Get
               Set(ByVal value As String)
                   _htmlText = value
               End Set
           End Property
           ''' <summary>
           ''' UserName, Password and Kind are set only by the constructor; Html, ErrorMessage and
           ''' CampaignId stay writable.
           ''' </summary>
           Public ReadOnly Property UserName() As String
               Get
                   Return _userNameText
               End Get
           End Property
           Public ReadOnly Property Password() As String
               Get
                   Return _passwordText
               End Get
           End Property
           Public ReadOnly Property Kind() As ExportKind
               Get
                   Return _kind
               End Get
           End Property
           Public Property ErrorMessage() As String
               Get
                   Return _errorText
               End Get
               Set(ByVal value As String)
                   _errorText = value
               End Set
           End Property
           ''' <summary>
           ''' The first argument becomes UserName, the second Password and the third Kind.
           ''' </summary>
           Public Sub New(ByVal newName As String, ByVal newValue As String, ByVal newKind As ExportKind)
               _userNameText = newName
               _passwordText = newValue
               _kind = newKind
           End Sub
           ''' <summary>
           ''' The aliases share values with the primary names, so None equals Unset, ModifyCampaign
           ''' equals ExistingCampaign, and the autoresponder aliases equal their counterparts.
           ''' Comparisons give the same result whichever name is used.
           ''' </summary>
           Public Enum ExportKind
               Unset = 0
               NewCampaign = 1
               ExistingCampaign = 2
               NewAutoResponder = 3
               ExistingAutoResponder = 4
               None = Unset
               ModifyCampaign = ExistingCampaign
               NewAutoreponder = NewAutoResponder
               ModifyAutoresponder = ExistingAutoResponder
           End Enum
       End Class

	''' <summary>
	''' Neither field has an initializer, so both are Nothing until set.
	''' </summary>
	<Serializable()> Private Class QuameRiaImageUploadResponse
		Public status As String
		Public url As String
	End Class
	''' <summary>
	''' FileName takes the last path segment of ImageUrl. Path.GetFileName returns Nothing for a
	''' Nothing ImageUrl, and any exception it raises yields an empty string.
	''' </summary>
	Private Structure CampaignEntry
		Public CampaignId As Integer
		Public Thumbnail2 As Image
		Public ImageUrl As String
           Public IsAutoResponder As Boolean
           Public ReadOnly Property FileName() As String
               Get
                   Dim shortFileName As String = String.Empty
                   Try
                       shortFileName = Path.GetFileName(ImageUrl)
                   Catch
                   End Try
                   Return shortFileName
               End Get
		End Property
	End Structure
	''' <summary>
	''' Members start at 1, so an uninitialized ExportTarget variable (0) matches none of them.
	''' </summary>
	Private Enum ExportTarget
		Small = 1
		Medium = 2
		Large = 3
	End Enum
	''' <summary>
	''' Stages run from 0 to 4. Credentials, Target and Options are aliases for Account, Campaign
	''' and Compression.
	''' </summary>
	Private Enum ExportStage
		Login = 0
		Account = 1
		Upload = 2
		Campaign = 3
		Compression = 4
		Credentials = Account
		Target = Campaign
		Options = Compression
	End Enum
	''' <summary>
	''' As a structure, all sizes and counts start at 0 until filled in.
	''' </summary>
	Private Structure ExportSizeReport
		Public HtmlSize As Integer
		Public ImagesSize As Integer
		Public ProcessedImageCount As Integer
		Public PngCount As Integer
		Public JpegCount As Integer
		Public ExternalImageCount As Integer
		Public Depth As Integer
	End Structure

#End Region

   End Class
