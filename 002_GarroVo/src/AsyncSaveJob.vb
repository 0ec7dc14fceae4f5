''' <summary>
''' A save that runs beside a drag in the main window: the block or contents being dragged, what
''' kind of save it is and how far it has come.
''' </summary>
Friend Class AsyncSaveJob

    Public Enum JobType
        Contents
        FactoryBlockAdd
        CustomBlockAdd
        LibraryDrag
    End Enum

    ''' <summary>
    ''' Running is 0, so a new job runs until it ends in Error or Finished; Finished is the last, as
    ''' the callers wait while the status is below it.
    ''' </summary>
    Public Enum JobStatus
        Running
        [Error]
        Finished
    End Enum

    Public ReadOnly Kind As JobType
    Public ReadOnly Data As Object
    Public Status As JobStatus
    Public HTMLCIDStatus As JobStatus
    Private m_oHtmlCid As DragContent

    ''' <summary>
    ''' Starts the job on oData (what the drag takes along: a library block, the document's
    ''' contents or a dragged element); it runs beside the drag, and Status and HTMLCIDStatus tell
    ''' when it has ended.
    ''' </summary>
    Public Sub New(ByVal eKind As JobType, ByVal oData As Object)
        Kind = eKind
        Data = oData
        Threading.Tasks.Task.Run(AddressOf Run)
    End Sub

    ''' <summary>
    ''' The job's work: a dragged element or block is read into its HTML, composits and width
    ''' (HTMLCID); a library block and the contents were read when the job was made.
    ''' </summary>
    Private Sub Run()
        Try
            If Kind = JobType.LibraryDrag Then m_oHtmlCid = New DragContent(TryCast(Data, NewsletterEditor.BlockDragPayload))
            HTMLCIDStatus = JobStatus.Finished
            Status = JobStatus.Finished
        Catch ex As Exception
            AppUtilities.LogError(ex, "AsyncSaveJob", Kind.ToString(), False)
            HTMLCIDStatus = JobStatus.Error
            Status = JobStatus.Error
        End Try
    End Sub

    ''' <summary>The user's library block that a CustomBlockAdd job adds; Nothing for other jobs.</summary>
    Public ReadOnly Property CustomBlock As NewsletterEditor.LibraryBlockData
        Get
            Return If(Kind = JobType.CustomBlockAdd, TryCast(Data, NewsletterEditor.LibraryBlockData), Nothing)
        End Get
    End Property

    ''' <summary>The factory block that a FactoryBlockAdd job adds; Nothing for other jobs.</summary>
    Public ReadOnly Property FactoryBlock As NewsletterEditor.LibraryBlockData
        Get
            Return If(Kind = JobType.FactoryBlockAdd, TryCast(Data, NewsletterEditor.LibraryBlockData), Nothing)
        End Get
    End Property

    ''' <summary>The document as it stood when a Contents job (a block move) began, for the undo of the move; Nothing for other jobs.</summary>
    Public ReadOnly Property CompositDuringCancel As Byte()
        Get
            Return If(Kind = JobType.Contents, TryCast(Data, Byte()), Nothing)
        End Get
    End Property

    ''' <summary>What a LibraryDrag job read from the dragged element, once HTMLCIDStatus is Finished.</summary>
    Public ReadOnly Property HTMLCID As DragContent
        Get
            Return m_oHtmlCid
        End Get
    End Property

    ''' <summary>
    ''' A dragged element or block as it is dropped: its HTML, the composits that go with it, and
    ''' the width of its widest image.
    ''' </summary>
    Public Class DragContent
        Public ReadOnly ProcessedHTML As String
        Public ReadOnly HTMLCID_ProcessBytes As Byte()
        ''' <summary>Composits go with the element (its images' composits are to join the document's).</summary>
        Public ReadOnly MergeSimilarImages As Boolean
        ''' <summary>The width in pixels of the element's widest image (its width attribute); 0 for none.</summary>
        Public ReadOnly AutoUpdate As Integer
        Private ReadOnly m_lstImageFiles As New List(Of String)

        Friend Sub New(ByVal oPayload As NewsletterEditor.BlockDragPayload)
            If oPayload Is Nothing Then Throw New ArgumentNullException(NameOf(oPayload))
            ProcessedHTML = If(oPayload.SourceBlockXml Is Nothing, String.Empty, System.Text.Encoding.UTF8.GetString(oPayload.SourceBlockXml))
            HTMLCID_ProcessBytes = oPayload.CompositsXml
            MergeSimilarImages = oPayload.HasComposits
            Dim oDoc As New HtmlAgilityPack.HtmlDocument
            oDoc.LoadHtml(ProcessedHTML)
            For Each oImg As HtmlAgilityPack.HtmlNode In oDoc.DocumentNode.Descendants("img")
                AutoUpdate = Math.Max(AutoUpdate, CInt(Val(oImg.GetAttributeValue("width", "0"))))
                Dim sSrc As String = oImg.GetAttributeValue("src", String.Empty)
                Dim oUri As Uri = Nothing
                If Uri.TryCreate(sSrc, UriKind.Absolute, oUri) AndAlso oUri.IsFile Then m_lstImageFiles.Add(oUri.LocalPath)
            Next
        End Sub

        ''' <summary>
        ''' True when every picture file that the element's images show can be read as an image, so
        ''' that the images can be resized; shows nothing (oOwner is not used for a message).
        ''' </summary>
        Public Function AllImageSizeOrResolutionChecks_Silent(ByVal oOwner As IWin32Window) As Boolean
            For Each sFile As String In m_lstImageFiles
                Try
                    Using oStream As New IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read), oImage As Image = Image.FromStream(oStream, False, True)
                        If oImage.Width <= 0 OrElse oImage.Height <= 0 Then Return False
                    End Using
                Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is UnauthorizedAccessException
                    Return False
                End Try
            Next
            Return True
        End Function
    End Class
End Class
