Imports System.Drawing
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
    Friend Shared Function Run(ByVal frm As Form, ByVal act As Action) As DialogResult
        ' A Windows Forms timer ticks on the thread's message loop, so act runs only after
        ' ShowDialog has begun pumping messages for the modal dialog; the 50 ms give the form time
        ' to come up first.
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     ' Stopped before act so that act runs once: act may pump
                                     ' messages itself (the registration case calls
                                     ' Application.DoEvents), and a running timer would then tick
                                     ' into act again.
                                     tmr.Stop()
                                     Try
                                         act()
                                     Finally
                                         ' Runs even when act throws, so ShowDialog returns
                                         ' whether act closed the dialog or not; a modal form
                                         ' closed this way reports Cancel, which is what the cases
                                         ' that expect no OK result see.
                                         If frm.Visible Then frm.Close()
                                     End Try
                                 End Sub
            ' Started before ShowDialog because ShowDialog blocks until the dialog closes; the
            ' form's DialogResult is then returned and the Using disposes the timer on the way
            ' out.
            tmr.Start()
            Return frm.ShowDialog()
        End Using
    End Function

    ''' <summary>A click on one of the dialog's label buttons (OK, Esc).</summary>
    Friend Shared Sub Press(ByVal c As Control, Optional ByVal x As Integer = 1, Optional ByVal y As Integer = 1)
        ' OnMouseDown is protected, so reflection calls it with the left button, one click and the
        ' point (x, y) in the control's client coordinates; the default 1, 1 lies just inside the
        ' control's corner. The dialogs' OK and Esc labels act on this mouse-down, so no real
        ' input is needed.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>A click on c (a button, a label or an option).</summary>
    Friend Shared Sub Click(ByVal c As Control)
        ' Calls the protected OnClick through reflection, which raises the control's Click event
        ' directly, with no mouse position and no visible window needed.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' A fresh editor document at the default canvas width, height and variance, for the dialogs
    ''' that read or change document settings.
    ''' </summary>
    Friend Shared Function NewDocument() As NewsletterEditor
        Return New NewsletterEditor(Nothing, NewsletterEditor.GetDefaultCanvasWidth(), NewsletterEditor.GetDefaultCanvasHeight(), NewsletterEditor.GetDefaultCanvasVariance(), True)
    End Function

    ''' <summary>
    ''' One row per link kind: the kind's display text in the kind list, what is typed into the link
    ''' box, and the Url expected afterwards. The subject "Hello you" is typed for every kind, but
    ''' only the Email row carries it, with its space encoded as %20; Https gets the scheme put in
    ''' front, and ViewOnCloud turns an empty entry into #viewonline.
    ''' </summary>
    <Theory>
    <InlineData("Https", "example.com/news", "https://example.com/news")>
    <InlineData("Email", "ann@example.com", "mailto:ann@example.com?subject=Hello%20you")>
    <InlineData("Phone", "+4912345", "tel:+4912345")>
    <InlineData("Skype", "ann.b", "skype:ann.b?call")>
    <InlineData("Whatsapp", "4912345", "https://wa.me/4912345")>
    <InlineData("ViewOnCloud", "", "#viewonline")>
    Public Sub LinkEditorBuildsTheLinkOfEachKind(ByVal sKind As String, ByVal sEntry As String, ByVal sExpected As String)
        ' Starts from an empty LinkData, so the Url compared is built from the typed entries
        ' alone.
        Using frm As New LinkEditorForm(New LinkData())
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       ' Picks the kind by its FontListItem text; First
                                                       ' throws when no item has that text, so a renamed
                                                       ' kind fails here rather than at an assertion.
                                                       frm.LinkTypeImages.SelectedItem = frm.LinkTypeImages.Items.Cast(Of FontListItem)().First(Function(i) i.DisplayText = sKind)
                                                       frm.LinkBox.Text = sEntry
                                                       frm.txtMsgSubject.Text = "Hello you"
                                                       frm.chkNewWindow.Checked = True
                                                       Press(frm.lblOk)
                                                   End Sub)
            ' The results are read after the dialog closed: the form is disposed only at End
            ' Using, so its Properties and controls stay readable.
            Assert.Equal(DialogResult.OK, eResult)
            Assert.Equal(sExpected, frm.Properties.Url)
            Assert.True(frm.chkNewWindow.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub LinkEditorShowsAnImagesLinkAndRefusesAnEmptyOne()
        ' A link whose Url is a mailto address with a subject query, plus a title as the third
        ' argument.
        Using frm As New LinkEditorForm(New LinkData("Shop", "mailto:shop@example.com?subject=Order", "Write us", Nothing, Nothing, False))
            Dim sShown As String = Nothing
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       ' Captured before any change: protocol box and link
                                                       ' box together give the address without its query,
                                                       ' the subject box shows the query's subject value
                                                       ' and the title box the LinkData's third argument.
                                                       sShown = frm.ProtocolBox.Text & frm.LinkBox.Text & "|" & frm.txtMsgSubject.Text & "|" & frm.txtTitle.Text
                                                       ' With the address cleared, OK must not close the
                                                       ' dialog with OK; Run's Finally then closes it, so
                                                       ' the result is Cancel.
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
        ' 600 is the width the spinner is expected to show at opening (dShown).
        oDoc.BodyWidth = 600
        Using frm As New PageColorDialog(oDoc)
            Dim dShown As Decimal
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       dShown = frm.nudBodyWidth.Value
                                                       frm.nudBodyWidth.Value = 640
                                                       frm.cboRtl.SelectedIndex = 1
                                                       ' The split mode is set through SplitId; all three
                                                       ' values are read back from the dialog's controls
                                                       ' after OK.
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
        ' A 600-wide table with two cells of 50% each, that is 300 pixels per cell.
        Dim oBlock As New HtmlBlock("b1", "<table id=""b1"" width=""600""><tr><td id=""c1"" width=""50%"">A</td><td id=""c2"" width=""50%"">B</td></tr></table>")
        Using frm As New frmBlockWidthQuery(oDoc, oBlock)
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       ' Setting the first cell to 400 leaves its neighbour
                                                       ' the rest of the table width: 600 - 400 = 200.
                                                       frm.nudWidth.Value = 400
                                                       Press(frm.lblOk)
                                                   End Sub)
            Assert.Equal(DialogResult.OK, eResult)
            ' CellWidths is expected in cell order, c1 then c2, each as its id and current width.
            Assert.Equal({"c1:400", "c2:200"}, frm.CellWidths.Select(Function(t) t.CellID & ":" & t.Current).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub StyleNameDialogShowsTheNameAndHandsBackTheNewOne()
        ' The third argument is the text expected in the box at opening; the new text is read from
        ' the same box after OK.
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
        ' Holidays appears twice; the combo is expected to list each category once, in order of
        ' first appearance: Holidays,Family.
        oData.Tables.Add().Columns.Add("Category", GetType(String))
        oData.Tables(0).Rows.Add("Holidays")
        oData.Tables(0).Rows.Add("Family")
        oData.Tables(0).Rows.Add("Holidays")
        ' The dialog reads the shared glb_ImageData for LibraryOperation.Image, so the table is
        ' set before the dialog is created; the third argument, Scans, is the text shown in the
        ' combo at opening.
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
            ' The typed category comes back as AlbumName.
            Assert.Equal("Family", frm.AlbumName)
        End Using
    End Sub

    <Fact>
    Public Sub CharacterPickerAddsTheChosenSymbolAndCancelKeepsTheText()
        ' Takes the symbol at index 8 of the special-characters set from the dialog's own
        ' CharacterSet, so no character is written into the case itself.
        Dim sSymbol As String = CharacterPickerDialog.CharacterSet(CharacterPickerDialog.ViewMode.SpecialCharacters)(8)
        Using frm As New CharacterPickerDialog(CharacterPickerDialog.ViewMode.SpecialCharacters, "Price ")
            Assert.Equal(DialogResult.OK, Run(frm, Sub()
                                                       frm.AddCharacter(sSymbol)
                                                       Press(frm.OkLabel)
                                                   End Sub))
            ' OK hands back the starting text with the added symbol at its end.
            Assert.Equal("Price " & sSymbol, frm.SelectedText)
        End Using
        ' A second dialog, opened on the Emoji view: after AddCharacter, Esc is expected to leave
        ' m_sText as it was passed in.
        Using frm As New CharacterPickerDialog(CharacterPickerDialog.ViewMode.Emoji, "Hi")
            Run(frm, Sub()
                         frm.AddCharacter(sSymbol)
                         Press(frm.lblEsc)
                     End Sub)
            Assert.Equal("Hi", frm.m_sText)
        End Using
    End Sub

    <Fact>
    Public Sub RegistrationEndsAtTheLicenceServersRefusal()
        Using frm As New RegistrationForm(Nothing, RegistrationForm.RegistrationViewMode.Standard)
            Dim sShown As String = Nothing
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       frm.CodeTextBox.Text = "ABCD-1234"
                                                       frm.EmailTextBox.Text = "ann@example.com"
                                                       ' After OK, ProgressLabel shows "..." while the
                                                       ' check runs; the loop pumps messages with DoEvents
                                                       ' until the label changes or 10 seconds pass,
                                                       ' whichever comes first. On a timeout the label
                                                       ' still reads "..." and the Contains assertion
                                                       ' fails.
                                                       Press(frm.OkLabel)
                                                       Dim dEnd As Date = Date.Now.AddSeconds(10)
                                                       While frm.ProgressLabel.Text = "..." AndAlso Date.Now < dEnd
                                                           Application.DoEvents()
                                                       End While
                                                       sShown = frm.ProgressLabel.Text
                                                   End Sub)
            ' A refused code must leave the dialog without an OK result; Run closes it afterwards.
            Assert.NotEqual(DialogResult.OK, eResult)
            Assert.Contains("refused", sShown)
        End Using
    End Sub

    <Fact>
    Public Sub BlockAddConfirmHandsBackTheOptionClicked()
        Using frm As New frmBlockAddConfirm("Wider block", "Keep", "Resize", "Undo")
            ' A Click on the option's title label is enough to set Result; the dialog's own
            ' DialogResult is not checked here.
            Run(frm, Sub() Click(frm.ResizeTitle))
            Assert.Equal(frmBlockAddConfirm.MelroliaBlockWidthCheckResult.AddWithResize, frm.Result)
        End Using
    End Sub

    <Fact>
    Public Sub StyleDeleteListsUserStylesAndHandsBackTheDeletedOnesOnlyOnOk()
        Dim oData As New DataSet()
        With oData.Tables.Add()
            ' Classic is a factory style, Mine and Other are the user's; only the user's are
            ' expected in the list, in table order.
            .Columns.Add("Name", GetType(String)) : .Columns.Add("Factory", GetType(Boolean))
            .Rows.Add("Classic", True) : .Rows.Add("Mine", False) : .Rows.Add("Other", False)
        End With
        Using frm As New StyleDeleteForm(oData)
            Dim sListed As String = Nothing
            Run(frm, Sub()
                         sListed = String.Join(",", frm.lsbStyles.Items.Cast(Of String)())
                         ' Index 0 is Mine, since Classic is not listed; Delete and then OK must
                         ' hand back just that name in lstDeletedStyles.
                         frm.lsbStyles.SelectedIndex = 0
                         Click(frm.DeleteButton)
                         Press(frm.lblOk)
                     End Sub)
            Assert.Equal("Mine,Other", sListed)
            Assert.Equal({"Mine"}, frm.lstDeletedStyles.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ColorPickerShowsTheColourAndHandsBackTheOneTyped()
        ' Red opens as 255 in the red box and as #FF0000 in the HTML box; typing 128 (hex 80) into
        ' green gives #FF8000 in ColorHtml after OK.
        Using frm As New ColorPickerForm(Nothing, Color.Red)
            Dim sShown As String = Nothing
            Run(frm, Sub()
                         sShown = frm.RedTextBox.Text & "," & frm.HtmlTextBox.Text
                         frm.GreenTextBox.Text = "128"
                         Press(frm.lblOk)
                     End Sub)
            Assert.Equal("255,#FF0000", sShown)
            Assert.Equal("#FF8000", frm.ColorHtml)
        End Using
    End Sub

    <Fact>
    Public Sub LibraryImportAddsTheChosenKindsKeepingBothOnATakenId()
        Dim oOwn As New DataSet()
        oOwn.Tables.Add().Columns.Add("ID", GetType(Integer))
        oOwn.Tables(0).Columns.Add("Category", GetType(String))
        ' The user's own image library already holds ID 1000001.
        oOwn.Tables(0).Rows.Add(1000001, "Mine")
        AppUtilities.glb_ImageData = oOwn
        ' DataSet.Clone copies only the schema, so both kinds of the imported library start with
        ' the same columns and no rows; each gets one row below, matching the counts of 1.
        Dim oLib As New MelroliaUserLibrary With {.ImageData = oOwn.Clone(), .ImageCount = 1, .TextCount = 1, .TextData = oOwn.Clone()}
        oLib.ImageData.Tables(0).Rows.Add(1000001, "Imported")
        oLib.TextData.Tables(0).Rows.Add(5, "Texts")
        Using frm As New LibraryImportDialog(Nothing, True, oLib)
            Run(frm, Sub()
                         ' With texts unticked, images are the only kind imported, which
                         ' ImportLibs reports.
                         frm.chkTexts.Checked = False
                         Press(frm.lblOk)
                     End Sub)
            Assert.Equal(LibraryImportDialog.ImportOptions.ImportImages, frm.ImportLibs)
            Assert.Equal("Imported", frm.cImportImages)
            ' The imported row's ID 1000001 is taken, so it is added as 1000002, the next number,
            ' and the user's library then holds both rows.
            Assert.Equal(1000002, frm.cImportImagesUsed)
            Assert.Equal(2, AppUtilities.glb_ImageData.Tables(0).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub BlockPropertiesSavesTheBlockToTheLibraryAndEditsItsCategory()
        ' No block library yet: saving from the first dialog is expected to create it, with this
        ' block as row 0.
        AppUtilities.glb_BlockData = Nothing
        Dim oBlock As New HtmlBlock("b1", "<table id=""b1""><tr><td>Hi</td></tr></table>")
        Dim iId As Integer
        ' Opened on a block with a category: OK saves it to the library and hands back the new
        ' ItemId and the library name.
        Using frm As New BlockPropertiesForm(oBlock, Nothing, NewDocument(), "Headers")
            Run(frm, Sub() Press(frm.lblOk))
            iId = frm.ItemId
            Assert.Equal("Headers", frm.LibraryName)
        End Using
        ' Reopened from the library by that id; the category shown must be the one saved, and OK
        ' writes the new one into the same row.
        Using frm As New BlockPropertiesForm(iId, LibraryOperation.BlockLibrary)
            Dim sShown As String = Nothing
            Run(frm, Sub()
                         sShown = frm._cboCategory.Text
                         frm._cboCategory.Text = "Footers"
                         Press(frm.lblOk)
                     End Sub)
            Assert.Equal("Headers", sShown)
        End Using
        Dim oRow As DataRow = AppUtilities.glb_BlockData.Tables(0).Rows(0)
        ' CObj makes both arrays Object(), so the boxed ID and the category are compared by value.
        Assert.Equal({CObj(iId), "Footers"}, {oRow("ID"), oRow("Category")})
        Assert.Contains("Hi", CStr(oRow("Html")))
    End Sub

    <Fact>
    Public Sub FontSettingsHandBackEditedCopiesAndCancelTheStylesGiven()
        Dim oDoc As NewsletterEditor = NewDocument()
        ' Size 14 marks the document's own body font; the last check shows neither dialog changed
        ' it.
        oDoc.DefaultFontBody.Size = 14
        ' OK runs first: if OK wrote into the document's style, the Cancel round would start from
        ' 20 and its check of 14 would fail.
        For Each bOk As Boolean In {True, False}
            Using frm As New FontSettingsForm(oDoc.DefaultFontHeader, oDoc.DefaultLinkHeader, oDoc.DefaultFontTitle, oDoc.DefaultLinkTitle, oDoc.DefaultFontBody, oDoc.DefaultLinkBody, oDoc.DefaultFontFooter, oDoc.DefaultLinkFooter, NewsletterEditor.DocumentPart.Body)
                Run(frm, Sub()
                             frm.FontSizeComboBox.SelectedItem = 20
                             ' The press on TextSelector at x = 5, half the client height, is the
                             ' one whose effect the asserts read as bold on the body font.
                             Press(frm.TextSelector, 5, frm.TextSelector.ClientSize.Height \ 2)
                             Press(If(bOk, frm.lblOk, frm.lblEsc))
                         End Sub)
                ' OK hands back the edited copy (size 20, bold); Esc hands back the style as given
                ' (size 14, not bold).
                Assert.Equal(If(bOk, 20, 14), frm.FontBody.Size)
                Assert.Equal(bOk, (frm.FontBody.Effect And FontStyle.Bold) <> 0)
            End Using
        Next
        Assert.Equal(14, oDoc.DefaultFontBody.Size)
    End Sub

    <Fact>
    Public Sub SocialStyleDialogWritesIntoTheStyleOnOkOnly()
        ' One style object for both rounds; Cancel runs first so its check sees the untouched 4.
        Dim oStyle As New IconSettings With {.Spacing = 4}
        For Each bOk As Boolean In {False, True}
            Using frm As New LayoutSettingsForm(oStyle)
                Run(frm, Sub()
                             frm.GapUpDown.Value = 12
                             frm.SchemeCombo.SelectedItem = IconSettings.IconColorScheme.Monochrome
                             Press(If(bOk, frm.lblOk, frm.lblEsc))
                         End Sub)
            End Using
            ' Spacing is read after End Using: Esc leaves it at 4, OK writes 12 into the same
            ' object.
            Assert.Equal(If(bOk, 12, 4), oStyle.Spacing)
        Next
        ' Monochrome stays from the OK round.
        Assert.Equal(IconSettings.IconColorScheme.Monochrome, oStyle.ColorScheme)
    End Sub

    <Fact>
    Public Sub CellFormatDialogWritesTheBordersIntoTheFormat()
        Dim oFormat As New NewsletterEditor.CellFormat()
        ' The clone is passed as the original beside the format being edited; bAll is True.
        Dim oOriginal As NewsletterEditor.CellFormat = oFormat.Clone()
        Dim bAll As Boolean = True
        Using frm As New BorderSettingsForm(BorderSettingsForm.ViewMode.Block, oFormat, oOriginal, False, bAll)
            Dim bShown As Boolean
            Dim eResult As DialogResult = Run(frm, Sub()
                                                       ' kmc is expected checked at opening with these
                                                       ' arguments.
                                                       bShown = frm.kmc.Checked
                                                       frm.SizeCheckBox.Checked = True
                                                       frm.SizeTopNud.Value = 3
                                                       Press(frm.lblOk)
                                                   End Sub)
            Assert.Equal(DialogResult.OK, eResult)
            Assert.True(bShown)
            ' WriteSettings is called after the dialog closed; the format is read only after that.
            frm.WriteSettings()
        End Using
        ' The one top size, 3, is expected on all four sides of the format.
        Assert.Equal({3, 3, 3, 3}, {oFormat.Left.BorderSize, oFormat.Top.BorderSize, oFormat.Right.BorderSize, oFormat.Bottom.BorderSize})
    End Sub

    <Fact>
    Public Sub CropDialogHandsBackTheChosenPartOfTheImage()
        ' A 100 x 50 bitmap with the crop (10, 10, 40, 20) given in image pixels.
        Using oBmp As New Bitmap(100, 50), frm As New frmImageCrop(oBmp, ElementContent.CropMode.Crop, New Rectangle(10, 10, 40, 20))
            Run(frm, Sub() Press(frm.lblOk))
            Dim r As Rectangle = frm.CropRectangle
            ' CropRectangle comes back scaled by ScaleFactor; dividing by it and rounding with
            ' CInt must give the given rectangle back, e.g. a width of 40 × ScaleFactor returns to
            ' 40.
            Assert.Equal(New Rectangle(10, 10, 40, 20), New Rectangle(CInt(r.X / frm.ScaleFactor), CInt(r.Y / frm.ScaleFactor), CInt(r.Width / frm.ScaleFactor), CInt(r.Height / frm.ScaleFactor)))
            ' The range 39 to 41 allows one pixel of rounding around the 40-pixel crop width.
            Assert.InRange(frm.Canvas.Image.Width, 39, 41)
        End Using
    End Sub

    <Fact>
    Public Sub PreferencesHandBackTheSelectionColourChosenAndLeaveTheGivenOnes()
        ' Jaffa is the block colour at opening.
        Dim oPrefs As New NewsletterEditor.EditorPreferences With {.BlockColor = NewsletterEditor.ThemeColor.Jaffa}
        Using frm As New PreferencesForm(oPrefs)
            Dim clrShown As Color
            Run(frm, Sub()
                         clrShown = frm.SelectedBlockPicture.BackColor
                         ' Clicking the picture opens ColorsMenu; PerformClick on its Salmon item
                         ' picks that colour, and the menu is closed before OK.
                         Click(frm.SelectedBlockPicture)
                         frm.ColorsMenu.Items.Cast(Of ToolStripItem)().First(Function(t) t.Text = "Salmon").PerformClick()
                         frm.ColorsMenu.Close()
                         Press(frm.lblOk)
                     End Sub)
            ' The ThemeColor value holds the RGB part; Or &HFF000000 adds full alpha so it can
            ' match the opaque BackColor's ToArgb.
            Assert.Equal(CInt(NewsletterEditor.ThemeColor.Jaffa) Or &HFF000000, clrShown.ToArgb())
            Assert.Equal(NewsletterEditor.ThemeColor.Salmon, frm.NewPrefs.BlockColor)
        End Using
        ' NewPrefs holds the change; the preferences passed in keep Jaffa.
        Assert.Equal(NewsletterEditor.ThemeColor.Jaffa, oPrefs.BlockColor)
    End Sub

    <Fact>
    Public Sub PreferencesOpenedByChangeLanguageSetTheLanguageChosenOnOk()
        ' InstallFolder holds a language setting shared by the whole process, so it is saved here
        ' and restored in Finally for the cases that follow.
        Dim eWas = LocaleSettings.InstallFolder
        Try
            Using frm As New PreferencesForm()
                Run(frm, Sub()
                             frm.LanguageCombo.SelectedItem = msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.German
                             Press(frm.lblOk)
                         End Sub)
            End Using
            ' OK writes the chosen language straight into the shared setting.
            Assert.Equal(msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.German, LocaleSettings.InstallFolder)
        Finally
            LocaleSettings.InstallFolder = eWas
        End Try
    End Sub

End Class
