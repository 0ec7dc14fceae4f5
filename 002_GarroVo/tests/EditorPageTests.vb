Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports GarroVo

''' <summary>
''' The running editor for the tests of its page: the main form loaded after the libraries, as the
''' program's start does (its Load makes the document and the page in MainBrowser, on the engine
''' stand-in that MONO_BROWSER_ENGINE=webkit names), and a newsletter opened into it.
''' </summary>
Public MustInherit Class EditorFormTest
    Implements IDisposable

    Protected ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "page-" & Guid.NewGuid().ToString("N"))
    Friend ReadOnly m_oForm As MelroliaExportForm

    Protected Sub New()
        Directory.CreateDirectory(m_sDir)
        AppUtilities.SilentMode = True ' a fault is logged, not shown in a box that nobody closes
        AppUtilities.LoadLibraries()
        m_oForm = New MelroliaExportForm()
        GetType(Form).GetMethod("OnLoad", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m_oForm, {EventArgs.Empty})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oForm.Dispose()
        AppUtilities.SilentMode = False
        Finish()
        Directory.Delete(m_sDir, True)
    End Sub

    ''' <summary>What a test class started besides the editor ends here.</summary>
    Protected Overridable Sub Finish()
    End Sub

    Protected Function Invoke(ByVal sMethod As String, ByVal ParamArray aoArgs As Object()) As Object
        Dim oMethod As MethodInfo = GetType(MelroliaExportForm).GetMethods(BindingFlags.NonPublic Or BindingFlags.Instance).First(Function(m) m.Name = sMethod AndAlso m.GetParameters().Length = aoArgs.Length)
        Return oMethod.Invoke(m_oForm, aoArgs)
    End Function

    Protected Function Field(ByVal sName As String) As Object
        Return GetType(MelroliaExportForm).GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m_oForm)
    End Function

    ''' <summary>
    ''' Opens a newsletter file of the blocks b1, b2 … holding the given HTML, as Ctrl+O does once the
    ''' file is picked. Its guid is fixed, so that the file ends in the same bytes on every run: the
    ''' loader looks there for a trailer whose marker is a hidden (empty) string.
    ''' </summary>
    Protected Function OpenNewsletter(ByVal ParamArray asCells As String()) As String
        Return OpenNewsletter(Nothing, asCells)
    End Function

    ''' <summary>The same, the document's page settings made by oSetUp first.</summary>
    Friend Function OpenNewsletter(ByVal oSetUp As Action(Of NewsletterEditor), ByVal ParamArray asCells As String()) As String
        Dim oDoc As NewsletterEditor = DialogTests.NewDocument()
        oDoc.DocumentGuid = "0f5e8a52-3c1d-4b7e-9a66-2d4c8b1e7f90"
        If oSetUp IsNot Nothing Then oSetUp(oDoc)
        For i As Integer = 1 To asCells.Length
            oDoc.Blocks.Add(New HtmlBlock("b" & i, "<table id=""b" & i & """ width=""100%""><tr><td>" & asCells(i - 1) & "</td></tr></table>"), "", "")
        Next
        Dim sFile As String = Path.Combine(m_sDir, "spring.nl")
        File.WriteAllBytes(sFile, StringFormatter.CompressBytes(oDoc.BuildFilePayload(False, Nothing, Nothing)))
        Assert.True(CBool(Invoke("LoadDocument", sFile, False, True, True, True, True, Nothing, False, False)))
        Return sFile
    End Function

End Class

''' <summary>The editor's page: a newsletter opened into it, saved from it and exported from it.</summary>
Public Class EditorPageTests
    Inherits EditorFormTest

    Private Function OpenSpringNews() As String
        Return OpenNewsletter("<h1>Spring news</h1><p>The shop opens.</p>", "<p>Seeds and tools.</p>")
    End Function

    ''' <summary>The page's paragraph "Seeds and tools." is written anew.</summary>
    Private Sub ChangeThePage()
        m_oForm.MainBrowser.Document.GetElementById("b2").GetElementsByTagName("p")(0).InnerText = "Bulbs and seeds."
    End Sub

    <Fact>
    Public Sub AnOpenedNewsletterShowsItsBlocksOnThePage()
        OpenSpringNews()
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
        Dim sFile As String = OpenSpringNews()
        ChangeThePage()
        Assert.True(CBool(Invoke("SaveDocument", False, "")))
        Dim sError As String = String.Empty
        Dim oSaved As NewsletterEditor = NewsletterEditor.FromFilePayload(CType(Invoke("ExtractPayloadFromFile", sFile), Byte()), Nothing, False, sError, True)
        Assert.Contains("Bulbs and seeds.", oSaved.Blocks(2).OuterHtml)
        Assert.Contains("Spring news", oSaved.Blocks(1).OuterHtml)
    End Sub

    <Fact>
    Public Sub TheStandardExportWritesTheTextOfThePage()
        OpenSpringNews()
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

    <Fact>
    Public Sub TheMenuBarShowsTheLogoFirstAndTheExtraPanelInItsOwnColumn()
        Assert.Equal(0, m_oForm.MenuLayout.GetPositionFromControl(m_oForm.LogoPanel).Column)
        Assert.Equal(1, m_oForm.MenuLayout.GetPositionFromControl(m_oForm.MenuExtraPanel1).Column)
    End Sub

    <Fact>
    Public Sub TheRecentStyleTakesTheNameOfTheStyleChosen()
        OpenNewsletter(Sub(d)
                           d.DefaultStyleCell = New NewsletterEditor.CellFormat() : d.DefaultStyleBlock = New NewsletterEditor.CellFormat()
                           d.DefaultFontBody = New FontSettings() : d.DefaultFontTitle = New FontSettings()
                           d.DefaultStyleButton = New BlockStyle With {.TitleStyle = New FontSettings()}
                       End Sub, "<p>Seeds and tools.</p>")
        m_oForm.cboStyles.Items.Insert(0, New StyleItem("Forest", False, True) With {.IsRecent = True})
        Invoke("UpdateStyleList", True, "Ocean", Nothing)
        Assert.Equal("Ocean", CType(Field("_Document"), NewsletterEditor).SelectedStyleName)
    End Sub

    <Fact>
    Public Sub ConfirmingAStyleDeletionWithNoStyleChosenUncoversTheEditor()
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     Dim oDialog As StyleDeleteForm = Application.OpenForms.OfType(Of StyleDeleteForm)().FirstOrDefault()
                                     If oDialog Is Nothing Then Return
                                     tmr.Stop()
                                     DialogTests.Press(oDialog.lblOk)
                                 End Sub
            tmr.Start()
            DialogTests.Click(m_oForm.DeletePagePicture)
        End Using
        ' The lightbox is taken down, and its wait cursor with it.
        Assert.Equal(Cursors.Default, m_oForm.pnlLightbox.Cursor)
    End Sub

    <Fact>
    Public Sub DeletingALibraryItemNoLongerListedKeepsTheLibraryFolders()
        For Each oCombo As ComboBox In {m_oForm.ContentComboBox1, m_oForm.ContentComboBox2, m_oForm.ContentComboBox3}
            oCombo.Items.Add("Mine")
            oCombo.SelectedIndex = 0
        Next
        Dim oEmpty As New DataSet()
        oEmpty.Tables.Add()
        AppUtilities.glb_TextData = oEmpty
        AppUtilities.glb_ButtonData = oEmpty.Copy()
        AppUtilities.glb_ImageData = oEmpty.Copy()
        Dim asKept As String() = {Path.Combine(AppUtilities.LibraryFolder, "kept"), Path.Combine(AppUtilities.ButtonLibraryPath, "kept"), Path.Combine(AppUtilities.ImageLibraryPath, "kept")}
        For Each sFile As String In asKept
            File.WriteAllText(sFile, "")
        Next
        Invoke("RemoveTextItem", 1000001, Drawing.Rectangle.Empty, False)
        Invoke("DeleteButtonById", 1000001, Drawing.Rectangle.Empty, False)
        Invoke("DeleteImageById", 1000001, Drawing.Rectangle.Empty, False)
        Assert.All(asKept, Sub(f) Assert.True(File.Exists(f)))
        Array.ForEach(asKept, AddressOf File.Delete)
    End Sub

    <Fact>
    Public Sub DeletingALibraryCategoryDeletesItsItemsAndTheirFolders()
        m_oForm.ContentComboBox3.Items.Add("My photos")
        m_oForm.ContentComboBox3.SelectedIndex = 0
        Dim oData As New DataSet()
        oData.Tables.Add().Columns.Add("Category", GetType(String))
        oData.Tables(0).Rows.Add("My photos")
        oData.Tables(0).Rows.Add("Other")
        AppUtilities.glb_ImageData = oData
        Dim sFolder As String = Path.Combine(AppUtilities.ImageLibraryPath, "My photos")
        Directory.CreateDirectory(sFolder)
        Invoke("DeleteLibraryItems", MelroliaLibraryViewEnum.Images, "My photos")
        Assert.False(Directory.Exists(sFolder))
        Assert.Equal("Other", oData.Tables(0).Rows.Cast(Of DataRow)().Single()(0))
    End Sub

End Class
