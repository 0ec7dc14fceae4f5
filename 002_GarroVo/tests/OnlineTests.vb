Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports GarroVo

''' <summary>
''' The editor's online parts against the local stand-in of its services (stubs/GarroVoServer),
''' to which the setting BackendUrl points them.
''' </summary>
Public Class OnlineTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own temporary folder under a
    ''' fresh GUID and shares no server files with other tests.
    ''' </summary>
    Private ReadOnly m_sFolder As String = Path.Combine(Path.GetTempPath(), "GarroVoServer_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The local GarroVoServer serves m_sFolder for the life of the test and is disposed in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly m_oServer As Global.GarroVoServer.GarroVoServer

    Public Sub New()
        ' Creating the "stock" folder also creates m_sFolder. The stock search test saves its PNG
        ' images into this folder.
        Directory.CreateDirectory(Path.Combine(m_sFolder, "stock"))
        m_oServer = New Global.GarroVoServer.GarroVoServer(m_sFolder)
        ' Points the BackendUrl setting at this server, so FileBrowserForm and
        ' StockImagePickerForm send their requests to it.
        AppUtilities.SaveSetting("BackendUrl", m_oServer.Address)
    End Sub

    ''' <summary>
    ''' Undoes the constructor's three steps: it resets BackendUrl, stops the server, then deletes
    ''' the folder and everything the tests wrote into it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        AppUtilities.SaveSetting("BackendUrl", Nothing)
        m_oServer.Dispose()
        Directory.Delete(m_sFolder, True)
    End Sub

    <Fact>
    Public Sub NewsletterSavedToTheCloudIsListedAndOpensBack()
        Dim oDoc As NewsletterEditor = DialogTests.NewDocument()
        oDoc.Blocks.Add(New HtmlBlock("b1", "<table id=""b1""><tr><td>From the cloud</td></tr></table>"), "", "")
        oDoc.Title = "Cloud news"
        ' The save dialog is given a full path ending in .mle. The test expects the name box to
        ' show only "Cloud news", without the folder or the extension.
        Using oSave As New FileBrowserForm(Path.Combine(Path.GetTempPath(), "Cloud news.mle"), Nothing, New List(Of String), New List(Of NewsletterEditor.EmbeddedFile), oDoc, Nothing)
            Assert.Equal("Cloud news", oSave.txtFileName.Text)
            ' Uploading with id 0 creates a new cloud file. The overwrite test below shows that a
            ' file's nonzero id replaces that file instead.
            Assert.True(oSave.UploadNewsletter(oSave.txtFileName.Text, 0))
        End Using

        ' A dialog built from just a document and Nothing serves as the open side. The list it
        ' requests must hold exactly the one uploaded file.
        Using oOpen As New FileBrowserForm(DialogTests.NewDocument(), Nothing)
            Dim oFile As FileBrowserForm.JsonFileInfoData = Assert.Single(oOpen.RequestFileList())
            Assert.Equal("Cloud news", oFile.file_name)
            Dim sError As String = Nothing
            ' The downloaded bytes go through the same FromFilePayload used for a file on disk.
            ' sError is then passed as the assertion message, so a load failure shows its text.
            Dim oLoaded As NewsletterEditor = NewsletterEditor.FromFilePayload(oOpen.DownloadNewsletter(oFile), Nothing, False, sError, False)
            Assert.True(oLoaded IsNot Nothing, sError)
            Assert.Equal("Cloud news", oLoaded.Title)
            Assert.Contains("From the cloud", oLoaded.Blocks("b1").OuterHtml)
        End Using
    End Sub

    <Fact>
    Public Sub SecondNewCloudFileOfTheSameNameIsRefusedAndOverwriteReplacesIt()
        Dim oDoc As NewsletterEditor = DialogTests.NewDocument()
        ' This dialog is given a bare name, with no folder or extension.
        Using oSave As New FileBrowserForm("Weekly", Nothing, New List(Of String), New List(Of NewsletterEditor.EmbeddedFile), oDoc, Nothing)
            oSave.UploadNewsletter("Weekly", 0)
            ' A second upload with id 0 under a name that already exists must throw. Any exception
            ' type is accepted.
            Assert.ThrowsAny(Of Exception)(Sub() oSave.UploadNewsletter("Weekly", 0))
            ' The id the server gave the first file is what makes the next upload overwrite that
            ' file rather than create a new one.
            Dim iId As Integer = oSave.RequestFileList().Single().id
            oDoc.Title = "Second"
            Assert.True(oSave.UploadNewsletter("Weekly", iId))
            ' After the overwrite the list still holds a single file, and its payload now carries
            ' the new title "Second".
            Dim oFile As FileBrowserForm.JsonFileInfoData = Assert.Single(oSave.RequestFileList())
            Dim sError As String = Nothing
            Assert.Equal("Second", NewsletterEditor.FromFilePayload(oSave.DownloadNewsletter(oFile), Nothing, False, sError, False).Title)
        End Using
    End Sub

    <Fact>
    Public Sub StockSearchShowsTheMatchingImagesAndHandsTheChosenOneOnAsAFile()
        ' Writes three 40 by 20 PNGs into the stock folder. The search for "red" must match two of
        ' them by their names without the extension.
        For Each sName As String In New String() {"red apple", "red car", "blue sky"}
            Using oBmp As New Bitmap(40, 20)
                oBmp.Save(Path.Combine(m_sFolder, "stock", sName & ".png"), System.Drawing.Imaging.ImageFormat.Png)
            End Using
        Next
        ' Mono hands a worker's end to the thread that first made a window context, which other
        ' tests may own: here the search ends on a pool thread, with no window shown.
        Dim oContext As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
        Using oPicker As New StockImagePickerForm()
            ' A plain SynchronizationContext posts callbacks to the thread pool, so the search's
            ' completion does not wait on a message loop. The original context is saved above and
            ' put back at the end.
            Threading.SynchronizationContext.SetSynchronizationContext(New Threading.SynchronizationContext())
            oPicker.StartSearch("red")
            ' Polls every 20 ms for up to 20 seconds until the first screen items appear. If none
            ' arrive, the loop ends and the assertions below fail instead of hanging.
            Dim dtEnd As Date = Date.Now.AddSeconds(20)
            Do Until oPicker.CurrentSearch.ScreenItems.Count > 0 OrElse Date.Now > dtEnd
                Threading.Thread.Sleep(20)
            Loop
            ' Results2 must hold only the two "red" names, in this order.
            Dim aoFound = oPicker.CurrentSearch.Results2
            Assert.Equal(New String() {"red apple", "red car"}, aoFound.Select(Function(t) t.Name).ToArray())

            ' Picks the second result, "red car", so the byte comparison below shows that the
            ' chosen image was handed on and not merely the first one.
            oPicker.SelectThumbnail(aoFound(1))
            Assert.True(oPicker.TakeSelection())
            Assert.Equal(ElementContent.SourceKind.File, oPicker.CurrentImageSource)
            ' The chosen image is handed over as a local file whose bytes exactly equal the PNG
            ' saved in the server's stock folder.
            Assert.Equal(File.ReadAllBytes(Path.Combine(m_sFolder, "stock", "red car.png")), File.ReadAllBytes(oPicker.SearchFileName))
        End Using
        Threading.SynchronizationContext.SetSynchronizationContext(oContext)
    End Sub

End Class
