Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports GarroVo

''' <summary>
''' The editor's dialogs as the main form uses them: created with the opener's arguments, shown,
''' their controls set, OK pressed, their result read.
''' </summary>
Public Class DialogTests

    ''' <summary>Shows frm modally, runs act once it is up, and closes it if act left it open.</summary>
    Private Shared Function Run(ByVal frm As Form, ByVal act As Action) As DialogResult
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     tmr.Stop()
                                     Try
                                         act()
                                     Finally
                                         If frm.Visible Then frm.Close()
                                     End Try
                                 End Sub
            tmr.Start()
            Return frm.ShowDialog()
        End Using
    End Function

    ''' <summary>A click on one of the dialog's label buttons (OK, Esc).</summary>
    Private Shared Sub Press(ByVal c As Control)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
    End Sub

    Private Shared Function NewDocument() As NewsletterEditor
        Return New NewsletterEditor(Nothing, NewsletterEditor.GetDefaultCanvasWidth(), NewsletterEditor.GetDefaultCanvasHeight(), NewsletterEditor.GetDefaultCanvasVariance(), True)
    End Function

    <Theory>
    <InlineData("Https", "example.com/news", "https://example.com/news")>
    <InlineData("Email", "ann@example.com", "mailto:ann@example.com?subject=Hello%20you")>
    <InlineData("Phone", "+4912345", "tel:+4912345")>
    <InlineData("Skype", "ann.b", "skype:ann.b?call")>
    <InlineData("Whatsapp", "4912345", "https://wa.me/4912345")>
    <InlineData("ViewOnCloud", "", "#viewonline")>
    Public Sub LinkEditorBuildsTheLinkOfEachKind(ByVal sKind As String, ByVal sEntry As String, ByVal sExpected As String)
        Using frm As New LinkEditorForm(New LinkData())
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       frm.LinkTypeImages.SelectedItem = frm.LinkTypeImages.Items.Cast(Of FontListItem)().First(Function(i) i.DisplayText = sKind)
                                                       frm.LinkBox.Text = sEntry
                                                       frm.txtMsgSubject.Text = "Hello you"
                                                       frm.chkNewWindow.Checked = True
                                                       Press(frm.lblOk)
                                                   End Sub)
            Assert.Equal(DialogResult.OK, eResult)
            Assert.Equal(sExpected, frm.Properties.Url)
            Assert.True(frm.chkNewWindow.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub LinkEditorShowsAnImagesLinkAndRefusesAnEmptyOne()
        Using frm As New LinkEditorForm(New LinkData("Shop", "mailto:shop@example.com?subject=Order", "Write us", Nothing, Nothing, False))
            Dim sShown As String = Nothing
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       sShown = frm.ProtocolBox.Text & frm.LinkBox.Text & "|" & frm.txtMsgSubject.Text & "|" & frm.txtTitle.Text
                                                       frm.LinkBox.Text = ""
                                                       Press(frm.lblOk)
                                                   End Sub)
            Assert.Equal("mailto:shop@example.com|Order|Write us", sShown)
            Assert.NotEqual(DialogResult.OK, eResult)
        End Using
    End Sub

    <Fact>
    Public Sub PageSettingsHandBackWidthDirectionAndSplit()
        Dim oDoc As NewsletterEditor = NewDocument()
        oDoc.BodyWidth = 600
        Using frm As New PageColorDialog(oDoc)
            Dim dShown As Decimal
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       dShown = frm.nudBodyWidth.Value
                                                       frm.nudBodyWidth.Value = 640
                                                       frm.cboRtl.SelectedIndex = 1
                                                       frm.cboSplitMode.SplitId = 3
                                                       Press(frm.lblOk)
                                                   End Sub)
            Assert.Equal(DialogResult.OK, eResult)
            Assert.Equal(600D, dShown)
            Assert.Equal(640D, frm.nudBodyWidth.Value)
            Assert.Equal(1, frm.cboRtl.SelectedIndex)
            Assert.Equal(3, frm.cboSplitMode.SplitId)
        End Using
    End Sub

    <Fact>
    Public Sub CellSizeDialogHandsBackTheWidthsWithTheNeighbourTakingTheRest()
        Dim oDoc As NewsletterEditor = NewDocument()
        Dim oBlock As New HtmlBlock("b1", "<table id=""b1"" width=""600""><tr><td id=""c1"" width=""50%"">A</td><td id=""c2"" width=""50%"">B</td></tr></table>")
        Using frm As New frmBlockWidthQuery(oDoc, oBlock)
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       frm.nudWidth.Value = 400
                                                       Press(frm.lblOk)
                                                   End Sub)
            Assert.Equal(DialogResult.OK, eResult)
            Assert.Equal({"c1:400", "c2:200"}, frm.jga.Select(Function(t) t.CellID & ":" & t.Current).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub StyleNameDialogShowsTheNameAndHandsBackTheNewOne()
        Using frm As New TextInputDialog("Style", "Name of the style", "Old name")
            Dim sShown As String = Nothing
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       sShown = frm.TextBox1.Text
                                                       frm.TextBox1.Text = "New name"
                                                       Press(frm.OkLabel)
                                                   End Sub)
            Assert.Equal(DialogResult.OK, eResult)
            Assert.Equal("Old name", sShown)
            Assert.Equal("New name", frm.TextBox1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CategoryDialogOffersTheLibrarysCategoriesAndHandsBackTheChosenOne()
        Dim oData As New DataSet()
        oData.Tables.Add().Columns.Add("Category", GetType(String))
        oData.Tables(0).Rows.Add("Holidays")
        oData.Tables(0).Rows.Add("Family")
        oData.Tables(0).Rows.Add("Holidays")
        AppUtilities.glb_ImageData = oData
        Using frm As New CategoryDialog(LibraryOperation.Image, String.Empty, "Scans")
            Dim sShown As String = Nothing
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       sShown = String.Join(",", frm.CategoryCombo.Items.Cast(Of String)()) & "|" & frm.CategoryCombo.Text
                                                       frm.CategoryCombo.Text = "Family"
                                                       Press(frm.OkLabel)
                                                   End Sub)
            Assert.Equal(DialogResult.OK, eResult)
            Assert.Equal("Holidays,Family|Scans", sShown)
            Assert.Equal("Family", frm.AlbumName)
        End Using
    End Sub

    <Fact>
    Public Sub CharacterPickerAddsTheChosenSymbolAndCancelKeepsTheText()
        Dim sSymbol As String = CharacterPickerDialog.CharacterSet(CharacterPickerDialog.ViewMode.SpecialCharacters)(8)
        Using frm As New CharacterPickerDialog(CharacterPickerDialog.ViewMode.SpecialCharacters, "Price ")
            Assert.Equal(DialogResult.OK, Run(frm, Sub()
                                                       frm.AddCharacter(sSymbol)
                                                       Press(frm.OkLabel)
                                                   End Sub))
            Assert.Equal("Price " & sSymbol, frm.SelectedText)
        End Using
        Using frm As New CharacterPickerDialog(CharacterPickerDialog.ViewMode.Emoji, "Hi")
            Run(frm, Sub()
                         frm.AddCharacter(sSymbol)
                         Press(frm.lblEsc)
                     End Sub)
            Assert.Equal("Hi", frm.m_sText)
        End Using
    End Sub

End Class
