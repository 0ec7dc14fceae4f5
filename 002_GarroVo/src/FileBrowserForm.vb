' Holds the data shapes and per-window state of a file browser dialog that talks to a server. The
' JSON classes mirror server replies: a status and message, the list of files with their URLs,
' hashes and size, and the results of a delete. JsonFileInfoData turns raw date and size strings
' into display text and also keeps each file's icons and list row. ListViewItemComparer sorts
' those rows by text, size or timestamp, ascending or descending, and the fields at the end keep
' the dialog's mode, sorting, progress, drag and download state.
Partial Class FileBrowserForm

    ''' <summary>
    ''' Unknown is 0, which is the value of any ServerResponse field that is never assigned, such as
    ''' JsonErrorData.ErrorCode.
    ''' </summary>
    Private Enum ServerResponse
        Unknown = 0
        Ok = 1
        ErrMissingInput = 2
        ErrVersionNotAllowed = 3
        ErrUnauthorized = 4
        ErrFiletypeNotFound = 5
        ErrIncorrectFileName = 6
        ErrWrongFileExtension = 7
        ErrUploadFailed = 8
        ErrNoActionPerformed = 9
        ErrDbError = 10
        ErrMalformedInput = 11
        ErrNoData = 12
        ErrRecordNotFound = 13
        ErrDeleteError = 14
        ErrSubscriptionExpired = 15
    End Enum

    <Serializable()> _
    Private Class JsonResponse
        Public status As String
        Public message As String
        ''' <summary>
        ''' The brackets are needed because Date is a Visual Basic keyword, while the field name
        ''' still matches a lowercase "date" key.
        ''' </summary>
        Public [date] As String
        Public query As String
    End Class

    <Serializable()> _
    Private Class JsonErrorData
        Public status As String
        Public message As String
        Public query As String

        Public deletedFile As String
        Public deletedThumb As String
        Public deletedRecord As String

        ''' <summary>
        ''' Stays ServerResponse.Unknown (0) until it is assigned.
        ''' </summary>
        Public ErrorCode As ServerResponse
        Public ErrorDescription As String
    End Class

    <Serializable()> _
    Private Class JsonFileListData
        Public status As String
        Public message As String
        Public data() As JsonFileInfoData
    End Class

    <Serializable()> _
    Friend Class JsonFileInfoData
        Public url_file As String
        Public url_preview As String
        Public file_name As String
        Public pc_name As String
        Public user_name As String
        Public machine_guid As String
        Public date_create As String
        Public date_modify As String
        Public command As Integer
        Public hash_file As String
        Public hash_preview As String
        Public filesize As UInteger
        Public id As Integer

        ''' <summary>
        ''' DateTime.Parse uses the current culture, throws FormatException on text it cannot read
        ''' and ArgumentNullException when date_create is Nothing, so DateCreateStr fails in the
        ''' same cases.
        ''' </summary>
        Public ReadOnly Property DateCreate() As DateTime
            Get
                Return DateTime.Parse(date_create)
            End Get
        End Property

        Public ReadOnly Property DateModify() As DateTime
            Get
                Return DateTime.Parse(date_modify)
            End Get
        End Property

        ''' <summary>
        ''' "g" gives the culture's short date plus short time.
        ''' </summary>
        Public ReadOnly Property DateCreateStr() As String
            Get
                Return DateCreate.ToString("g")
            End Get
        End Property

        Public ReadOnly Property DateModifyStr() As String
            Get
                Return DateModify.ToString("g")
            End Get
        End Property

        ''' <summary>
        ''' The "/" operator yields a Double and format "0" rounds it, so 1536 bytes becomes 1.5 and
        ''' shows as "2 kB". Exactly 1024 is not above the limit and shows as "1024 B".
        ''' </summary>
        Public ReadOnly Property FileSizeStr() As String
            Get
                If filesize > 1024 Then
                    Return (filesize / 1024).ToString("0") & " kB"
                Else
                    Return (filesize).ToString("0") & " B"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Joins the name and file hash with no separator, so "a.png" with hash "f00" gives
        ''' "a.pngf00".
        ''' </summary>
        Public ReadOnly Property NameHash() As String
            Get
                Return file_name & hash_file
            End Get
        End Property

        ''' <summary>
        ''' The icons and the ListView row are kept on the data object itself, so a file entry and
        ''' its row can be reached from each other.
        ''' </summary>
        Public IconError As Boolean
        Public SmallIcon As Image

        Public LargeIcon As Image

        Public ListItem As ListViewItem

    End Class


    ''' <summary>
    ''' Numbering starts at 1, so an UploadResult whose Operation was never set holds 0, which is
    ''' neither New nor Overwrite.
    ''' </summary>
    Private Enum UploadOperation
        [New] = 1
        Overwrite = 2
    End Enum

    Private Class UploadResult

        Public Property FileName As String
        Public Property RightToLeft As Boolean
        Public Property Operation As UploadOperation
        Public Property OverWriteId As Integer
        Public Property Success As Boolean
        Public Property OverwriteFileHash As String
        Public Property OverwriteThumbHash As String
        Public Property OverwriteUrlFile As String
        Public Property OverwriteUrlThumb As String

    End Class

    ''' <summary>
    ''' Save and Open have the same values here as in WorkingMode, so converting a DialogMode to
    ''' WorkingMode by value keeps its meaning. Demo and Basic exist only in WorkingMode.
    ''' </summary>
    Public Enum DialogMode
        [Save] = 0
        [Open] = 1
    End Enum

    Private Enum WorkingMode
        [Save] = 0
        [Open] = 1
        [Demo] = 2
        [Basic] = 3
    End Enum

    Private Enum SortField
        Name = 1
        FileSize = 2
        DateCreate = 3
        DateModify = 4
        UserName = 5
        PcName = 6
    End Enum

    ''' <summary>
    ''' Non-generic IComparer of the kind ListView.ListViewItemSorter takes. It reads one subitem
    ''' column, and its Text, Size or TimeStamp kind picks how that column is compared.
    ''' </summary>
    Private Class ListViewItemComparer
        Implements IComparer

        Public Enum CompareKind
            [Text]
            [Size]
            [TimeStamp]
        End Enum

        Private m_eComparer As CompareKind
        Private m_bDesc As Boolean
        Private m_iSubItemIndex As Integer

        Sub New(ByVal ColumnIndex As Integer, ByVal ComparerType As CompareKind, ByVal Desc As Boolean)
            m_iSubItemIndex = ColumnIndex
            m_eComparer = ComparerType
            m_bDesc = Desc
        End Sub

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare

            Dim lvi1 As ListViewItem = x
            Dim lvi2 As ListViewItem = y

            Dim iVal = 0

            Select Case m_eComparer

                Case CompareKind.Text

                    ' A missing Text is filled from the Tag's string form, so sorting can change
                    ' what the row shows. If the Tag is also Nothing, 0 is returned before the
                    ' descending sign is applied.
                    If lvi1.SubItems(m_iSubItemIndex).Text Is Nothing Then
                        If lvi1.SubItems(m_iSubItemIndex).Tag Is Nothing Then
                            Return 0
                        Else
                            lvi1.SubItems(m_iSubItemIndex).Text = lvi1.SubItems(m_iSubItemIndex).Tag.ToString
                        End If
                    End If

                    If lvi2.SubItems(m_iSubItemIndex).Text Is Nothing Then
                        If lvi2.SubItems(m_iSubItemIndex).Tag Is Nothing Then
                            Return 0
                        Else
                            lvi2.SubItems(m_iSubItemIndex).Text = lvi2.SubItems(m_iSubItemIndex).Tag.ToString
                        End If
                    End If

                    Dim s1 = lvi1.SubItems(m_iSubItemIndex).Text
                    Dim s2 = lvi2.SubItems(m_iSubItemIndex).Text

                    If String.IsNullOrEmpty(s1) Then
                        s1 = ""
                    End If

                    If String.IsNullOrEmpty(s2) Then
                        s2 = ""
                    End If

                    ' String.Compare here is culture-sensitive and case-sensitive.
                    iVal = [String].Compare(s1, s2)

                Case CompareKind.Size
                    ' Size sorts on the Tag and not on the formatted text. CLng turns a Nothing
                    ' Tag into 0 and throws InvalidCastException for text that is not a number.
                    Dim x1 = CLng(lvi1.SubItems(m_iSubItemIndex).Tag)
                    Dim x2 = CLng(lvi2.SubItems(m_iSubItemIndex).Tag)
                    iVal = x1.CompareTo(x2)

                Case CompareKind.TimeStamp
                    ' The Tag must be set and readable as a date, otherwise ToString or Parse
                    ' throws.
                    Dim d1 = DateTime.Parse(lvi1.SubItems(m_iSubItemIndex).Tag.ToString)
                    Dim d2 = DateTime.Parse(lvi2.SubItems(m_iSubItemIndex).Tag.ToString)
                    iVal = d1.CompareTo(d2)

            End Select
            ' Descending order flips the sign, so a result of 1 becomes -1.
            Return iVal * If(m_bDesc, -1, 1)
        End Function

    End Class

    ''' <summary>
    ''' Upload and Download take the implicit values 1 and 2.
    ''' </summary>
    Private Enum WaitState
        [Spinner] = 0
        [Upload]
        [Download]
    End Enum

    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_eWorkingMode As WorkingMode
    Private m_sFileName As String
    Private m_oMainElm As HtmlElement
    Private m_lstComposits As List(Of String)
    Private m_lstSourceImages As List(Of NewsletterEditor.EmbeddedFile)
    Private m_oHtml As NewsletterEditor
    Private m_oHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Private m_snLastDpi As Single
    Private m_bLoaded As Boolean
    Private m_bBackground As Boolean
    Private m_bGripDrag As Boolean
    Private m_tInitGripPoint As Point
    Private m_iSizeGrip As Integer
    Private m_eFieldSorting As SortField
    Private m_bSortDescend As Boolean
    Private m_iProgressMax As Integer
    Private m_iProgresCurrent As Integer
    Private m_bHtmlLoaded As Boolean
    Private m_bCancelBackground As Boolean
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this timer, and assigning a new instance moves those
    ''' handlers to it.
    ''' </summary>
    Private WithEvents m_tmrList As Timer
    Private m_bItemsLoaded As Boolean
    Private m_abThumb() As Byte
    Private m_sSelectedFile As String
    ''' <summary>
    ''' Declared WithEvents so its download events can be handled through Handles clauses.
    ''' </summary>
    Private WithEvents m_WebClntDownload As Net.WebClient
    Private m_abDownloadedFile() As Byte


End Class
