Imports System.Text.RegularExpressions
Imports msplugin.clsMsPlugin
Imports mpzmail_ext
Imports Xunit

Public Class ExportTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path, named by a new GUID, so tests
    ''' share no files; Dispose deletes it with everything in it.
    ''' </summary>
    Private ReadOnly m_sFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
    Private ReadOnly m_abPng As Byte()
    Private ReadOnly m_sHtml As String

    Public Sub New()
        Directory.CreateDirectory(m_sFolder)
        ' A 2x2 bitmap saved as PNG gives real image bytes, and both images in the HTML carry
        ' these same bytes, so every exported image can be compared with m_abPng.
        Using oBitmap As New Bitmap(2, 2), oStream As New MemoryStream()
            oBitmap.Save(oStream, Imaging.ImageFormat.Png)
            m_abPng = oStream.ToArray()
        End Using
        Dim sPng As String = Path.Combine(m_sFolder, "a.png")
        File.WriteAllBytes(sPng, m_abPng)
        ' One image is a file path and one a data URI, so both the copy branch and the Base64
        ' branch of the image handler run.
        m_sHtml = "<p>Hi</p><img src=""" & sPng & """><img src=""data:image/png;base64," & Convert.ToBase64String(m_abPng) & """>"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_sFolder, True)
    End Sub

    ''' <summary>Shows the add-in's export form; the user types sFile and presses sButton.</summary>
    Private Function Export(oHost As TestHost, sFile As String, sButton As String) As Boolean
        ' BeginInvoke posts the typing and the click to the form's message loop, so they run only
        ' after the Shown handler has returned.
        oHost.OnShown = Sub(f) f.BeginInvoke(New MethodInvoker(
            Sub()
                f.Controls.Find("txtFile", True)(0).Text = sFile
                CType(f.Controls.Find(sButton, True)(0), Button).PerformClick()
            End Sub))
        Return New MelroliaExportPlugin().ShowExportForm(Nothing, oHost, IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.English, m_sHtml, "", "", "", 600, IMelroliaExportPlugin.MelroliaExportProtocol.Https, 96, 1)
    End Function

    <Fact>
    Public Sub Ok_WritesTheProcessedHtmlWithItsImages()
        Dim oHost As New TestHost()
        ' The space in the name makes the image folder "news letter_files", which must appear in
        ' src as news%20letter_files.
        Dim sFile As String = Path.Combine(m_sFolder, "news letter.htm")
        Assert.True(Export(oHost, sFile, "btnOK"))
        ' The written file must equal what the host gave back, unchanged.
        Assert.Equal(oHost.LastResult, File.ReadAllText(sFile))
        Dim oImages As MatchCollection = Regex.Matches(oHost.LastResult, "src=""news%20letter_files/([^""]+)""")
        ' Two matches mean neither image was cancelled, since a cancelled image gets an empty src.
        Assert.Equal(2, oImages.Count)
        For Each m As Match In oImages
            Assert.Equal(m_abPng, File.ReadAllBytes(Path.Combine(m_sFolder, "news letter_files", m.Groups(1).Value)))
        Next
    End Sub

    <Fact>
    Public Sub Cancel_WritesNothing()
        Dim oHost As New TestHost()
        Assert.False(Export(oHost, Path.Combine(m_sFolder, "news.htm"), "btnCancel"))
        ' LastResult stays Nothing only if GetProcessedHtml never ran.
        Assert.Null(oHost.LastResult)
        ' Only the fixture's a.png may remain: no message file and no image folder.
        Assert.Equal({"a.png"}, Directory.GetFileSystemEntries(m_sFolder).Select(AddressOf Path.GetFileName))
    End Sub

    <Fact>
    Public Sub MenuEntry_NamesMPZMailWithAnIcon()
        Dim oPlugin As New MelroliaExportPlugin()
        Assert.Equal(IMelroliaExportPlugin.MelroliaPluginEnum.MPZMail, oPlugin.PluginId)
        Assert.Equal("Export to MPZMail", oPlugin.MenuText(IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.English))
        ' At 96 DPI the 16-pixel icon is 16 pixels wide.
        Assert.Equal(16, oPlugin.Icon16(96).Width)
    End Sub
End Class
