Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports GarroVo

''' <summary>
''' The editor's page as the running program has it: the main form loaded (its Load makes the
''' document and the page in MainBrowser, on the engine stand-in that MONO_BROWSER_ENGINE=webkit
''' names), a newsletter opened into it, saved from it and exported from it.
''' </summary>
Public Class EditorPageTests
    Implements IDisposable

    Private ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "page-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_oForm As MelroliaExportForm

    Public Sub New()
        Directory.CreateDirectory(m_sDir)
        AppUtilities.SilentMode = True ' a fault is logged, not shown in a box that nobody closes
        AppUtilities.LoadLibraries() ' as the program's start does
        m_oForm = New MelroliaExportForm()
        GetType(Form).GetMethod("OnLoad", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m_oForm, {EventArgs.Empty})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oForm.Dispose()
        AppUtilities.SilentMode = False
        Directory.Delete(m_sDir, True)
    End Sub

    Private Function Invoke(ByVal sMethod As String, ByVal ParamArray aoArgs As Object()) As Object
        Dim oMethod As MethodInfo = GetType(MelroliaExportForm).GetMethods(BindingFlags.NonPublic Or BindingFlags.Instance).First(Function(m) m.Name = sMethod AndAlso m.GetParameters().Length = aoArgs.Length)
        Return oMethod.Invoke(m_oForm, aoArgs)
    End Function

    ''' <summary>Opens a newsletter file of two blocks as Ctrl+O does once the file is picked.</summary>
    Private Function OpenNewsletter() As String
        Dim oDoc As NewsletterEditor = DialogTests.NewDocument()
        oDoc.Blocks.Add(New HtmlBlock("b1", "<table id=""b1"" width=""100%""><tr><td><h1>Spring news</h1><p>The shop opens.</p></td></tr></table>"), "", "")
        oDoc.Blocks.Add(New HtmlBlock("b2", "<table id=""b2"" width=""100%""><tr><td><p>Seeds and tools.</p></td></tr></table>"), "", "")
        Dim sFile As String = Path.Combine(m_sDir, "spring.nl")
        File.WriteAllBytes(sFile, StringFormatter.bgh(oDoc.ghv(False, Nothing, Nothing)))
        Assert.True(CBool(Invoke("LoadDocument", sFile, False, True, True, True, True, Nothing, False, False)))
        Return sFile
    End Function

    ''' <summary>The page's paragraph "Seeds and tools." is written anew.</summary>
    Private Sub ChangeThePage()
        m_oForm.MainBrowser.Document.GetElementById("b2").GetElementsByTagName("p")(0).InnerText = "Bulbs and seeds."
    End Sub

    <Fact>
    Public Sub AnOpenedNewsletterShowsItsBlocksOnThePage()
        OpenNewsletter()
        Dim oPage As HtmlDocument = m_oForm.MainBrowser.Document
        Dim oFirst As HtmlElement = oPage.GetElementById("b1"), oSecond As HtmlElement = oPage.GetElementById("b2")
        Assert.Contains("Spring news", oFirst.InnerText)
        Assert.Contains("Seeds and tools.", oSecond.InnerText)
        ' Laid out one under the other.
        Assert.True(oFirst.OffsetRectangle.Height > 0)
        Assert.True(NewsletterEditor.PageRectangle(oSecond).Top >= NewsletterEditor.PageRectangle(oFirst).Bottom)
    End Sub

    <Fact>
    Public Sub SavingKeepsAChangeMadeOnThePage()
        Dim sFile As String = OpenNewsletter()
        ChangeThePage()
        Assert.True(CBool(Invoke("SaveDocument", False, "")))
        Dim sError As String = String.Empty
        Dim oSaved As NewsletterEditor = NewsletterEditor.ghw(CType(Invoke("ExtractPayloadFromFile", sFile), Byte()), Nothing, False, sError, True)
        Assert.Contains("Bulbs and seeds.", oSaved.Blocks(2).OuterHtml)
        Assert.Contains("Spring news", oSaved.Blocks(1).OuterHtml)
    End Sub

    <Fact>
    Public Sub TheStandardExportWritesTheTextOfThePage()
        OpenNewsletter()
        ChangeThePage()
        Dim sFile As String = Path.Combine(m_sDir, "out", "spring.html")
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        ' The export dialog that the top half of the export button opens writes to the file the user picks.
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     Dim oExport As ExportForm = Application.OpenForms.OfType(Of ExportForm)().FirstOrDefault()
                                     If oExport Is Nothing Then Return
                                     tmr.Stop()
                                     oExport.ExportToFile(sFile)
                                     oExport.Close()
                                 End Sub
            tmr.Start()
            DialogTests.Press(m_oForm.MenuExportPanel, 1, 1)
        End Using
        Dim sHtml As String = File.ReadAllText(sFile)
        Assert.Contains("Bulbs and seeds.", sHtml)
        Assert.Contains("Spring news", sHtml)
    End Sub

End Class
