Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit
Imports GarroVo
Imports GarroVo.Tests.DialogTests

''' <summary>More of the editor's dialogs as the main form opens them (the helpers are DialogTests').</summary>
Public Class DialogTests2

    <Fact>
    Public Sub ImageStyleDialogTakesOneMarginForAllSidesOnOkOnly()
        ' Border 1 and a margin of 5 on every side; the last check shows neither round changed the
        ' given margins.
        Dim oStyle As New BorderSettings2 With {.BorderSize = 1, .Margins = New Padding(5)}
        ' Cancel first, then OK, each with a new dialog on the same style.
        For Each bOk As Boolean In {False, True}
            Using frm As New BorderMarginForm(oStyle)
                Run(frm, Sub()
                             frm.NudBorderSize.Value = 2
                             ' Only the top margin is set; OK is expected to use it for all sides,
                             ' so Left and Bottom come back as 8.
                             frm.NudMarginTop.Value = 8
                             Press(If(bOk, frm.lblOk, frm.lblEsc))
                         End Sub)
                ' Esc leaves ResultStyle Nothing; OK gives a style with border 2.
                If bOk Then Assert.Equal({2, 8, 8}, {frm.ResultStyle.BorderSize, frm.ResultStyle.Margins.Left, frm.ResultStyle.Margins.Bottom}) Else Assert.Null(frm.ResultStyle)
            End Using
        Next
        Assert.Equal(New Padding(5), oStyle.Margins)
    End Sub

    <Fact>
    Public Sub ButtonDialogGivesAButtonWithoutStyleItsOwnCopyOfTheDefault()
        ' A default style with border 1, and a button that has no style of its own.
        Dim oDefault As New BlockStyle With {.BorderStyle = New BorderSettings With {.BorderSize = 1}}
        Dim oButton As New ButtonElement
        Using frm As New StyleEditorForm(oButton, oDefault, Color.White)
            Run(frm, Sub()
                         frm.TitleTextEditor.Text = "Buy now"
                         frm.BorderSizeInput.Value = 4
                         Press(frm.OkLabel)
                     End Sub)
            ' GetButton(False) gives back the button object passed in, not a new one.
            Assert.Same(oButton, frm.GetButton(False))
        End Using
        Assert.Equal("Buy now", oButton.TextTitle)
        ' The border of 4 lands on the button's own Style while the default keeps 1, so the button
        ' was given a copy of the default.
        Assert.Equal(4, oButton.Style.BorderStyle.BorderSize)
        Assert.Equal(1, oDefault.BorderStyle.BorderSize)
    End Sub

    <Fact>
    Public Sub ButtonStyleDialogHandsBackAnEditedCopyOnOkOnly()
        ' IconSize 16 is the original; each round opens on it again.
        Dim oStyle As New BlockStyle With {.IconSize = 16}
        For Each bOk As Boolean In {False, True}
            Using frm As New StyleEditorForm2(oStyle)
                Run(frm, Sub()
                             frm.IconSizeBox.Value = 24
                             frm.BorderSizeBox.Value = 3
                             Press(If(bOk, frm.lblOk, frm.lblEsc))
                         End Sub)
                ' OK hands back a new style with the edited icon size and border; Esc hands back
                ' Nothing.
                If bOk Then Assert.Equal({24, 3}, {frm.ResultStyle.IconSize, frm.ResultStyle.BorderStyle.BorderSize}) Else Assert.Null(frm.ResultStyle)
            End Using
        Next
        Assert.Equal(16, oStyle.IconSize)
    End Sub

    <Fact>
    Public Sub SocialBarDialogWritesTheLookOnOkAndKeepsTheLinkView()
        Dim oSocial As New ContentTransform()
        ' Spacing 4 is what the Cancel round must leave; the OK round writes 10.
        oSocial.Style.Spacing = 4
        For Each bOk As Boolean In {False, True}
            Using frm As New ImageOptionsForm(oSocial, Color.White, True)
                Run(frm, Sub()
                             frm._chkMargin.Checked = True
                             frm._nudMarginTop.Value = 6
                             frm._nudGap.Value = 10
                             ' Clicking the link-titles label switches the link view away from
                             ' URLs, so ViewUrl is False after either button.
                             Click(frm._lblLinkTitles)
                             Press(If(bOk, frm.lblOk, frm.lblEsc))
                         End Sub)
                Assert.False(frm.ViewUrl)
            End Using
            Assert.Equal(If(bOk, 10, 4), oSocial.Style.Spacing)
        Next
        ' The one top margin of 6 is expected on all sides of OuterMargins, written in the OK
        ' round.
        Assert.Equal(New Padding(6), oSocial.Style.OuterMargins)
    End Sub

    <Fact>
    Public Sub BlockEditorRefusesAnEmptyNameAndSavesANewBlockUnderTheNextId()
        Dim oFactory As New DataSet()
        With oFactory.Tables.Add().Columns
            .Add("ID", GetType(Integer)) : .Add("Name", GetType(String)) : .Add("Category", GetType(String)) : .Add("Height", GetType(Integer))
        End With
        ' The factory table holds one block, ID 3, and the dialog reads it through the shared
        ' glb_BlockFactory.
        oFactory.Tables(0).Rows.Add(3, "Old", "Headers", 100)
        AppUtilities.glb_BlockFactory = oFactory
        Using frm As New BlockEditorForm(0)
            Dim bStayed As Boolean
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       ' OK with an empty name must keep the dialog open;
                                                       ' bStayed records that before the fields are filled.
                                                       Click(frm.OkButton)
                                                       bStayed = frm.Visible
                                                       frm.BlockNameTextBox.Text = "Hero"
                                                       frm.BlockCategoryComboBox.Text = "Headers"
                                                       Click(frm.OkButton)
                                                   End Sub)
            Assert.True(bStayed)
            Assert.Equal(DialogResult.OK, eResult)
            ' The new block gets the highest ID plus one, 3 + 1 = 4, and is added as row 1.
            Assert.Equal(4, frm.SavedBlockId)
        End Using
        ' Take(3) leaves out the Height column.
        Assert.Equal({CObj(4), "Hero", "Headers"}, oFactory.Tables(0).Rows(1).ItemArray.Take(3).ToArray())
    End Sub

    <Fact>
    Public Sub TemplateGalleryChoosesTheTemplateWhoseThumbnailIsClicked()
        Dim sGuid As String = Guid.NewGuid().ToString()
        ' An empty data set saved as the template file, named by a new GUID so no existing
        ' template is touched.
        Dim sFile As String = IO.Path.Combine(AppUtilities.TemplateResourcesPath, sGuid & ".xml")
        IO.File.WriteAllText(sFile, "<NewDataSet />")
        LayoutRegistry.glb_lstLayouts.Clear()
        ' The layout's thumbnail covers x 20 to 79 and y 20 to 109 of the preview panel.
        LayoutRegistry.glb_lstLayouts.Add(New LayoutRegistry.LayoutTemplate With {.Guid = sGuid, .RectBounds = New Rectangle(20, 20, 60, 90)})
        Try
            Using frm As New TemplateSelectionForm(Nothing, NewDocument(), New TemplateBackgroundInfo(), False)
                ' Starts as Blank, so reading None after the miss shows the click itself set it.
                Dim eAfterMiss As TemplateSelectionForm.TemplateChoice = TemplateSelectionForm.TemplateChoice.Blank
                Dim oMouseClick = GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Run(frm, Sub()
                             ' (5, 5) lies outside the thumbnail, (30, 40) inside it.
                             oMouseClick.Invoke(frm.PreviewPanel, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                             eAfterMiss = frm.Choice
                             oMouseClick.Invoke(frm.PreviewPanel, {New MouseEventArgs(MouseButtons.Left, 1, 30, 40, 0)})
                         End Sub)
                Assert.Equal(TemplateSelectionForm.TemplateChoice.None, eAfterMiss)
                Assert.Equal(TemplateSelectionForm.TemplateChoice.Template, frm.Choice)
                ' The chosen file is the GUID's .xml under TemplateResourcesPath.
                Assert.Equal(sFile, frm.TemplateFile)
            End Using
        Finally
            ' The shared layout list and the file are cleared even when an assertion fails.
            LayoutRegistry.glb_lstLayouts.Clear()
            IO.File.Delete(sFile)
        End Try
    End Sub

    <Fact>
    Public Sub TemplateDetailsSaveWritesTheTemplateFileAndItsRowToTheLibrary()
        Dim sLibrary As String = IO.Path.Combine(AppUtilities.TemplateResourcesPath, "library.xml")
        ' The library file's bytes are kept, or Nothing when there is no file, so Finally can put
        ' things back as they were.
        Dim abOld As Byte() = If(IO.File.Exists(sLibrary), IO.File.ReadAllBytes(sLibrary), Nothing)
        AppUtilities.glb_TemplateLibrary = Nothing
        Dim sFile As String = String.Empty
        Try
            Using frm As New TemplateDetailsForm(String.Empty, "<p>News</p>", "#000000", Color.Beige.ToArgb(), "#0000FF")
                Run(frm, Sub()
                             ' The first Save comes before any name is typed and is expected to
                             ' save nothing: Single below fails if two rows were written.
                             Click(frm.BtnSave)
                             frm.txtName.Text = "Spring"
                             frm.cboCategory.Text = "Seasons"
                             Click(frm.BtnSave)
                         End Sub)
            End Using
            Dim oRow As DataRow = AppUtilities.glb_TemplateLibrary.Tables(0).Rows.Cast(Of DataRow)().Single()
            Assert.Equal({"Spring", "Seasons"}, {oRow("Name"), oRow("Category")})
            ' The template file is named by the row's Guid.
            sFile = IO.Path.Combine(AppUtilities.TemplateResourcesPath, CStr(oRow("Guid")) & ".xml")
            Using oData As New DataSet()
                oData.ReadXml(sFile)
                ' The page HTML is stored as UTF-8 bytes in the Data column of the file's first
                ' table.
                Assert.Equal("<p>News</p>", System.Text.Encoding.UTF8.GetString(CType(oData.Tables(0).Rows(0)("Data"), Byte())))
            End Using
        Finally
            ' Restores the library as it was: deleted when it did not exist before, rewritten
            ' otherwise.
            If abOld Is Nothing Then IO.File.Delete(sLibrary) Else IO.File.WriteAllBytes(sLibrary, abOld)
            If sFile <> String.Empty Then IO.File.Delete(sFile)
        End Try
    End Sub

    <Fact>
    Public Sub SocialBarDialogEditsTheIconsLinksInBothViews()
        ' Two icons: the first is a link with an href and a title, the second an image without a
        ' link whose alt text is Twitter.
        Dim oSocial As New ContentTransform("<div><a href=""https://fb.example/me"" title=""Facebook""><img src=""fb.png""></a><img src=""tw.png"" alt=""Twitter""></div>", True)
        Using frm As New ImageOptionsForm(oSocial, Color.White, True)
            Dim sShown As String = Nothing
            Run(frm, Sub()
                         ' One text box per icon, ordered by the integer in each box's Tag; the
                         ' same boxes serve both views.
                         Dim aoBoxes As TextBox() = frm._pnlLinkContainer.Controls.OfType(Of TextBox)().OrderBy(Function(b) CInt(b.Tag)).ToArray()
                         ' URL view first: the Facebook href, and an empty box for the icon
                         ' without a link.
                         sShown = aoBoxes(0).Text & "|" & aoBoxes(1).Text
                         aoBoxes(1).Text = "https://tw.example/me"
                         Click(frm._lblLinkTitles)
                         ' After switching to titles, the second box shows the alt text, Twitter.
                         sShown &= "|" & aoBoxes(1).Text
                         aoBoxes(0).Text = "Our page"
                         frm._chkNewWindow.Checked = True
                         Press(frm.lblOk)
                     End Sub)
            Assert.Equal("https://fb.example/me||Twitter", sShown)
        End Using
        ' GetLinks gives URL, title and target per icon: the URL typed in the first view survives
        ' the switch, and the new-window box sets _blank on both icons.
        Assert.Equal({"https://fb.example/me", "Our page", "_blank", "https://tw.example/me", "Twitter", "_blank"}, oSocial.GetLinks().SelectMany(Function(a) a).ToArray())
    End Sub

    <Fact>
    Public Sub ImageDialogKeepsTheSizeProportionalAndHandsBackTheLookOnOk()
        Dim oImage As New ElementContent(Nothing, Nothing, Nothing, String.Empty)
        Dim oDefault As New BorderSettings2 With {.BorderSize = 2}
        ' No size yet; the default style gives border 2.
        Using frm As New frmImages(Nothing, oImage, oDefault, Color.White, Nothing, String.Empty)
            Run(frm, Sub()
                         ' With proportions off, 200 x 100 is set freely, fixing a ratio of 2:1.
                         frm.WidthInput.Value = 200
                         frm.HeightInput.Value = 100
                         frm.SizeProportionalButton.Checked = True
                         ' Proportions on: width 300 makes the height 300 / 2 = 150.
                         frm.WidthInput.Value = 300
                         frm.MarginCheckBox.Checked = True
                         ' The top margin of 4 is expected on every side; the check reads Right.
                         frm.MarginTopInput.Value = 4
                         Press(frm.lblOk)
                     End Sub)
            ' ResultContent is the same object passed in, changed in place.
            Assert.Same(oImage, frm.ResultContent)
        End Using
        Dim oStyle As BorderSettings2 = oImage.ImageStyleOf(Nothing)
        Assert.Equal({300, 150, 2, 4}, {oImage.ImageSize.Width, oImage.ImageSize.Height, oStyle.BorderSize, oStyle.Margins.Right})
        ' The default style's margins stay empty, so the image got its own copy.
        Assert.Equal(Padding.Empty, oDefault.Margins)
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTheVersionAndClosesWithOk()
        Using frm As New HelpDialogForm()
            Dim sLabel As String = Nothing
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       sLabel = frm.Label1.Text
                                                       Press(frm.lblOk)
                                                   End Sub)
            Assert.Equal(DialogResult.OK, eResult)
            ' Version.ToString(3) gives major.minor.build, which Label1 must end with.
            Assert.EndsWith(GetType(HelpDialogForm).Assembly.GetName().Version.ToString(3), sLabel)
        End Using
    End Sub

    <Fact>
    Public Sub StylePanelAndLibraryTabsNameTheKindClicked()
        Dim eStyle, eLibrary As StyleLibraryControl.ElementKind
        ' Style header: seven areas stacked in 310 pixels, each 310 \ 7 = 44 high. Library header:
        ' five tabs side by side in 300 pixels, each 300 \ 5 = 60 wide.
        Using oStyles As New StyleLibraryControl With {.HeaderType = StyleLibraryControl.HeaderKind.Style, .Size = New Size(188, 310)},
              oLibraries As New StyleLibraryControl With {.HeaderType = StyleLibraryControl.HeaderKind.Library, .Size = New Size(300, 48)}
            AddHandler oStyles.StyleClick, Sub(s, e) eStyle = e.Area
            AddHandler oLibraries.ButtonClick, Sub(s, e) eLibrary = e.Area
            Dim oClick As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' y = 100 falls in area 2 (2 * 310 \ 7 = 88 up to 131), the Cell area; x = 130 falls
            ' in tab 2 (120 to 179), Button. The handlers run during the call, so neither control
            ' has to be shown.
            oClick.Invoke(oStyles, {New MouseEventArgs(MouseButtons.Left, 1, 10, 100, 0)})
            oClick.Invoke(oLibraries, {New MouseEventArgs(MouseButtons.Left, 1, 130, 10, 0)})
        End Using
        Assert.Equal({StyleLibraryControl.ElementKind.Cell, StyleLibraryControl.ElementKind.Button}, {eStyle, eLibrary})
    End Sub

    <Fact>
    Public Sub WelcomeLanguageMenuSetsTheLanguageAndHideReachesTheStartSetting()
        Dim eWas = LocaleSettings.InstallFolder
        ' The start setting is read under the key from StringTable.GetText and restored in
        ' Finally, as is the language.
        Dim oHideWas As Object = AppUtilities.GetSetting(StringTable.GetText("", 61109), Nothing)
        Try
            Using frm As New LanguageDialog()
                Dim bMenuOpen As Boolean, sShown As String = Nothing
                Run(frm, Sub()
                             ' Clicking the language name opens cmsLang; choosing Hebrew updates
                             ' the label and turns the form right-to-left.
                             Click(frm.LanguageNameLabel)
                             bMenuOpen = frm.cmsLang.Visible
                             frm.cmsLang.Items.Cast(Of ToolStripMenuItem)().First(Function(i) i.Text = "Hebrew").PerformClick()
                             sShown = frm.LanguageNameLabel.Text & "|" & frm.RightToLeft.ToString
                             ' Ticking chkHide and pressing OK is expected to store True in the
                             ' start setting.
                             frm.chkHide.Checked = True
                             Press(frm.lblOk)
                         End Sub)
                Assert.True(bMenuOpen)
                Assert.Equal("Hebrew|Yes", sShown)
            End Using
            ' The chosen language lands in the shared InstallFolder.
            Assert.Equal(msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Hebrew, LocaleSettings.InstallFolder)
            Assert.True(AppUtilities.GetSetting(StringTable.GetText("", 61109), False))
        Finally
            LocaleSettings.InstallFolder = eWas
            AppUtilities.SaveSetting(StringTable.GetText("", 61109), oHideWas)
        End Try
    End Sub

End Class
