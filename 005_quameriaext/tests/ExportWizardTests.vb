Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.ApplicationServices
Imports msplugin
Imports Style = msplugin.clsMsPlugin.IMelroliaExportPluginHost.MelroliaMsgBoxStyleEnum

Public Class ExportWizardTests
    Implements IDisposable

    ''' <summary>
    ''' The account the test server accepts; SignIn(USER, PASSWORD) succeeds and any other password
    ''' is refused.
    ''' </summary>
    Private Const USER As String = "ann"
    Private Const PASSWORD As String = "s3cret"
    Private ReadOnly m_oServer As New QuameRiaServer.QuameRiaServer(USER, PASSWORD)
    Private ReadOnly m_oHost As New TestHost()
    ''' <summary>
    ''' A GUID-named folder under the temp path gives each test its own image files, and Dispose
    ''' deletes it with everything in it.
    ''' </summary>
    Private ReadOnly m_sFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    Public Sub New()
        ' The add-in keeps its settings under a registry key named after the program and reads the
        ' service's address from quameria_ext.dll.config in the program's folder; under the test
        ' runner, the program is the add-in's own assembly.
        Dim oInfo As New AssemblyInfo(GetType(quameria_ext.MelroliaExportPlugin).Assembly)
        ' Passing False means a missing key is not an error, so the first run works; later runs
        ' lose whatever settings an earlier test saved.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(oInfo.CompanyName & oInfo.Title & oInfo.Version.Major, False)
        ' The file is rewritten for every test so the add-in sends its requests to this test's own
        ' server instance.
        File.WriteAllText(Path.Combine(oInfo.DirectoryPath, "quameria_ext.dll.config"),
                          "<configuration><appSettings><EndPointAPI>" & m_oServer.Address & "</EndPointAPI></appSettings></configuration>")
        Directory.CreateDirectory(m_sFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oServer.Dispose()
        Directory.Delete(m_sFolder, True)
    End Sub

    Private Shared Function Shown(f As Form) As String
        ' The current wizard page is the control in column 1, row 1 of ContentLayout. An empty
        ' cell returns Nothing and the .Name call then throws.
        Return DirectCast(TestHost.Find(f, "ContentLayout"), TableLayoutPanel).GetControlFromPosition(1, 1).Name
    End Function

    <Fact>
    Public Sub SignInListsTheAccountsCampaigns()
        m_oServer.AddCampaign("Spring sale")
        m_oServer.AddCampaign("May news")
        Dim asListed As String() = Nothing, sShown As String = Nothing
        ' SignIn runs as the first step. The second step reads the page that follows, and Export
        ' then cancels the still-open wizard.
        m_oHost.Export("<p>Hi</p>", TestHost.SignIn(USER, PASSWORD),
                       Function(f)
                           ' ImageMenu is not public, so it is read through reflection; its item
                           ' texts are expected in the order the campaigns were added.
                           asListed = DirectCast(TestHost.Member(f, "ImageMenu"), ContextMenuStrip).Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray()
                           sShown = Shown(f)
                           Return True
                       End Function)
        Assert.Equal({"Spring sale", "May news"}, asListed)
        Assert.Equal("PositionCampaignPanel", sShown)
    End Sub

    <Fact>
    Public Sub AnEmptyFieldOrAWrongPasswordIsRefused()
        m_oServer.AddCampaign("Spring sale")
        Dim bNextEnabled As Boolean = True, sShown As String = Nothing
        m_oHost.Export("<p>Hi</p>",
                       Function(f)
                           ' Only the user name is typed and the password stays empty, so Next is
                           ' expected to be disabled. Nothing is clicked, so no message should
                           ' appear.
                           TestHost.Find(f, "LoginUsernameBox").Text = USER
                           bNextEnabled = CBool(DirectCast(TestHost.Find(f, "NextLabel"), ExportLabel).Enabled)
                           Return True
                       End Function,
                       TestHost.SignIn(USER, "wrong"),
                       Function(f)
                           sShown = Shown(f)
                           Return True
                       End Function)
        ' Single() throws unless exactly one message was shown, which proves the empty-field step
        ' raised none and the wrong password raised one Critical box.
        Assert.False(bNextEnabled)
        Assert.Equal("PositionLoginPanel", sShown)
        Assert.Equal(Style.Critical, m_oHost.Messages.Single())
    End Sub

    ''' <summary>Exports a design with a PNG and a JPEG to a new campaign; returns the two files.</summary>
    Private Function ExportTwoImages(iJpegQuality As Integer, iPngMode As Integer) As String()
        Dim asFiles = {Path.Combine(m_sFolder, "a.png"), Path.Combine(m_sFolder, "b.jpg")}
        Using oBitmap As New Bitmap(64, 64)
            For x = 0 To 63
                For y = 0 To 63
                    ' Every pixel gets its own colour, 4096 in all; the largest channel value is
                    ' 63 * 4 = 252, which stays within 0 to 255.
                    oBitmap.SetPixel(x, y, Color.FromArgb(x * 4, y * 4, (x + y) * 2))
                Next
            Next
            oBitmap.Save(asFiles(0), ImageFormat.Png)
            oBitmap.Save(asFiles(1), ImageFormat.Jpeg)
        End Using
        ' TestHost.GetProcessedHtml finds these two src attributes and replaces each with the path
        ' the add-in chooses for it.
        Dim bExported = m_oHost.Export("<p><img src=""" & asFiles(0) & """><img src=""" & asFiles(1) & """></p>", TestHost.SignIn(USER, PASSWORD),
                       Function(f)
                           ' The new-campaign choice is made before Next, so the export creates a
                           ' campaign rather than updating one.
                           TestHost.Click(TestHost.Find(f, "CampaignNewPanel"))
                           TestHost.Click(TestHost.Find(f, "NextLabel"))
                           Return True
                       End Function,
                       Function(f)
                           ' Returning False while the report worker is busy makes Export retry
                           ' this step on the next 100 ms tick instead of moving on.
                           If DirectCast(TestHost.Member(f, "ReportWorker"), ComponentModel.BackgroundWorker).IsBusy Then Return False
                           DirectCast(TestHost.Find(f, "CopyToClipboardCheck"), CheckBox).Checked = False
                           DirectCast(TestHost.Find(f, "ShellTemplateCheck"), CheckBox).Checked = False
                           ' These controls set the JPEG quality and the PNG mode under test. The
                           ' two checkboxes are cleared first.
                           DirectCast(TestHost.Find(f, "JpegCompressionTrackbar"), TrackBar).Value = iJpegQuality
                           DirectCast(TestHost.Find(f, "PngOptimizationCombo"), ComboBox).SelectedIndex = iPngMode
                           TestHost.Click(TestHost.Find(f, "NextLabel"))
                           Return True
                       End Function)
        Assert.True(bExported)
        Assert.Equal(Style.Information, m_oHost.Messages.Single())
        Assert.Equal(2, m_oServer.Images.Count)
        Dim sHtml = CStr(m_oServer.Campaigns.Values.Single()("html_body"))
        ' Each uploaded image's URL must appear as a src in the stored html_body, so no local path
        ' is left in the campaign.
        Assert.All(m_oServer.Images.Keys, Sub(sUrl) Assert.Contains("src=""" & sUrl & """", sHtml))
        Return asFiles
    End Function

    Private Function Uploaded(sExtension As String) As Byte()
        ' Single() also checks that exactly one uploaded image has this extension.
        Return m_oServer.Images.Single(Function(i) i.Key.EndsWith(sExtension)).Value
    End Function

    <Fact>
    Public Sub AnExportUploadsTheImagesAndCreatesTheCampaign()
        ' With 75 and 0 the test expects both uploads to match the source files byte for byte.
        ' These are the values for which ProcessImage copies rather than re-encodes.
        Dim asFiles = ExportTwoImages(75, 0)
        Assert.Equal(File.ReadAllBytes(asFiles(0)), Uploaded(".png"))
        Assert.Equal(File.ReadAllBytes(asFiles(1)), Uploaded(".jpg"))
        ' "Subject" is the subject that TestHost.Export passes to ShowExportForm.
        Assert.Equal("Subject", CStr(m_oServer.Campaigns.Values.Single()("subject")))
    End Sub

    <Fact>
    Public Sub JpegQualityAndPngOptimizationChangeTheUploadedImages()
        Dim asFiles = ExportTwoImages(10, 1)
        ' At quality 10 the re-encoded JPEG must be smaller than the one Bitmap.Save wrote.
        Assert.True(Uploaded(".jpg").Length < New FileInfo(asFiles(1)).Length)
        Using oPng As New Bitmap(New MemoryStream(Uploaded(".png")))
            Dim colours As New HashSet(Of Color)
            For x = 0 To 63
                For y = 0 To 63
                    colours.Add(oPng.GetPixel(x, y))
                Next
            Next
            ' The source PNG has 4096 distinct colours, so at most 256 shows that it was
            ' quantized. At least 2 shows that the image was not flattened to one colour.
            Assert.InRange(colours.Count, 2, 256)
        End Using
    End Sub
End Class
