Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports GarroVo

''' <summary>
''' The page's styles and the dialogs of its elements as the running form opens them: the style
''' panel (StylesElements) raises StyleClick for the area clicked, and a new button or bar of
''' social icons dropped on the page asks for its style first.
''' </summary>
Public Class EditorStyleTests
    Inherits EditorFormTest

    ''' <summary>Opens a one-block newsletter of 540 px on a light orange page, as Ctrl+O does.</summary>
    Private Sub OpenOrangeNewsletter()
        OpenNewsletter(Sub(d)
                           d.BodyWidth = 540
                           d.PageColor = Color.FromArgb(255, 224, 160)
                       End Sub, "<p>Seeds and tools.</p>")
    End Sub

    ''' <summary>Clicks the style panel's area of eKind and gives the dialog that it opened to act, which closes it.</summary>
    Private Function ClickStyleArea(ByVal eKind As StyleLibraryControl.ElementKind, ByVal act As Action(Of Form)) As Form
        Dim oPanel As StyleLibraryControl = m_oForm.StylesElements
        Dim aKinds As StyleLibraryControl.ElementKind() = oPanel.AreaKinds()
        Dim iIndex As Integer = Array.IndexOf(aKinds, eKind)
        Dim oOpened As Form = Nothing
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     Dim oDialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot m_oForm AndAlso f.Modal)
                                     If oDialog Is Nothing Then Return
                                     tmr.Stop()
                                     oOpened = oDialog
                                     Try
                                         act(oDialog)
                                     Finally
                                         If oDialog.Visible Then oDialog.Close()
                                     End Try
                                 End Sub
            tmr.Start()
            Dim tPoint As New Point(oPanel.Width \ 2, iIndex * oPanel.Height \ aKinds.Length + oPanel.Height \ aKinds.Length \ 2)
            GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oPanel, {New MouseEventArgs(MouseButtons.Left, 1, tPoint.X, tPoint.Y, 0)})
        End Using
        Return oOpened
    End Function

    <Fact>
    Public Sub PageSettingsShowTheWidthAndColourOfTheOpenedNewsletter()
        OpenOrangeNewsletter()
        Dim iWidth As Decimal = 0, tColor As Color = Color.Empty
        Dim oDialog As Form = ClickStyleArea(StyleLibraryControl.ElementKind.Newsletter, Sub(f)
                                                                                      Dim dlg As PageColorDialog = CType(f, PageColorDialog)
                                                                                      iWidth = dlg.nudBodyWidth.Value
                                                                                      tColor = dlg.ccbPagecolor.SelectedColor
                                                                                  End Sub)
        Assert.IsType(Of PageColorDialog)(oDialog)
        Assert.Equal(540D, iWidth)
        Assert.Equal(Color.FromArgb(255, 224, 160).ToArgb(), tColor.ToArgb())
    End Sub

    <Theory>
    <InlineData(StyleLibraryControl.ElementKind.Block, GetType(BorderSettingsForm))>
    <InlineData(StyleLibraryControl.ElementKind.Image, GetType(BorderMarginForm))>
    <InlineData(StyleLibraryControl.ElementKind.Button, GetType(StyleEditorForm2))>
    <InlineData(StyleLibraryControl.ElementKind.Text, GetType(FontSettingsForm))>
    <InlineData(StyleLibraryControl.ElementKind.Social, GetType(LayoutSettingsForm))>
    Public Sub EachAreaOfTheStylePanelOpensItsStyleDialog(ByVal iKind As Integer, ByVal tDialog As Type)
        OpenOrangeNewsletter()
        Dim oDialog As Form = ClickStyleArea(CType(iKind, StyleLibraryControl.ElementKind), Sub(f)
                                                    End Sub)
        Assert.NotNull(oDialog)
        Assert.Equal(tDialog, oDialog.GetType())
    End Sub

    ''' <summary>
    ''' What HandleLibraryInsertDrop calls for a new element of the library dropped on a cell: sSelect
    ''' opens the style dialog TDialog, whose OK (okOf) hands back the element's HTML.
    ''' </summary>
    Private Function DropNewElement(Of TDialog As Form)(ByVal sSelect As String, ByVal okOf As Func(Of TDialog, Control)) As String
        Dim bOpened As Boolean = False
        Dim sHtml As String
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     Dim oDialog As TDialog = Application.OpenForms.OfType(Of TDialog)().FirstOrDefault()
                                     If oDialog Is Nothing Then Return
                                     tmr.Stop()
                                     bOpened = True
                                     DialogTests.Press(okOf(oDialog))
                                 End Sub
            tmr.Start()
            sHtml = CStr(Invoke(sSelect, Color.White))
        End Using
        Assert.True(bOpened)
        Return sHtml
    End Function

    <Fact>
    Public Sub ANewButtonDroppedOnThePageAsksForItsStyle()
        OpenOrangeNewsletter()
        Assert.Contains("data-kind=""button""", DropNewElement(Of StyleEditorForm)("SelectButtonStyle", Function(f) f.OkLabel))
    End Sub

    <Fact>
    Public Sub ANewBarOfSocialIconsDroppedOnThePageAsksForItsStyle()
        OpenOrangeNewsletter()
        Assert.Contains("data-kind=""social""", DropNewElement(Of ImageOptionsForm)("SelectSocialStyle", Function(f) f.lblOk))
    End Sub

End Class
