Partial Friend Class MelroliaExportForm
    ''' <summary>
    ''' True while the undo/redo button shows a bitmap made by DrawUndoRedoProgress; only then is
    ''' the button's current image disposed before the next frame replaces it, so the image the
    ''' button had before the run is left alone.
    ''' </summary>
    Private m_bUndoRedoProgressIsTemp As Boolean
    ''' <summary>
    ''' Icon rendered in the accent color by BeginUndoRedoProgress; every progress frame is a copy
    ''' of it with the bar drawn on top.
    ''' </summary>
    Private m_oUndoRedoProgressImage As Image
    ''' <summary>
    ''' While this and the image are set, progress events draw on this button instead of the
    ''' lightbox; RefreshUndoRedoButtonImage clears it.
    ''' </summary>
    Private m_oUndoRedoProgressButton As ToolStripButton
    ''' <summary>
    ''' SetLibraryView compares against this value to skip a repeated selection, and sets it only
    ''' after the controls have been updated.
    ''' </summary>
    Private m_eLibraryView As MelroliaLibraryViewEnum
    Private m_oLibraryMenuIconNormal As Image
    Private m_oLibraryMenuIconHot As Image
    ''' <summary>
    ''' Any value not listed in the Select returns ElementKind.None.
    ''' </summary>
    Private Function MapLibraryViewToItemKind(ByVal e As MelroliaLibraryViewEnum) As StyleLibraryControl.ElementKind
        Dim eReturn As StyleLibraryControl.ElementKind = StyleLibraryControl.ElementKind.None
        Try
            Select Case e
                Case MelroliaLibraryViewEnum.Blocks
                    eReturn = StyleLibraryControl.ElementKind.Block
                Case MelroliaLibraryViewEnum.Images
                    eReturn = StyleLibraryControl.ElementKind.Image
                Case MelroliaLibraryViewEnum.Buttons
                    eReturn = StyleLibraryControl.ElementKind.Button
                Case MelroliaLibraryViewEnum.Texts
                    eReturn = StyleLibraryControl.ElementKind.Text
                Case MelroliaLibraryViewEnum.Socials
                    eReturn = StyleLibraryControl.ElementKind.Social
            End Select
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("7pGd2MPi2Y_S-NvS4851", 63092), "", False)
        End Try
        Return eReturn
    End Function
    ''' <summary>
    ''' Reverse of MapLibraryViewToItemKind: the clicked area of the library control picks the view,
    ''' and an area outside the five kinds leaves the view unchanged.
    ''' </summary>
    Private Sub SyncLibraryViewFromItem(ByVal sender As Object, ByVal e As StyleLibraryControl.AreaEventArgs) Handles LibrariesElements.ButtonClick
        Try
            Dim oType As MelroliaLibraryViewEnum = Nothing
            Select Case e.Area
                Case StyleLibraryControl.ElementKind.Block
                    oType = MelroliaLibraryViewEnum.Blocks
                Case StyleLibraryControl.ElementKind.Image
                    oType = MelroliaLibraryViewEnum.Images
                Case StyleLibraryControl.ElementKind.Button
                    oType = MelroliaLibraryViewEnum.Buttons
                Case StyleLibraryControl.ElementKind.Text
                    oType = MelroliaLibraryViewEnum.Texts
                Case StyleLibraryControl.ElementKind.Social
                    oType = MelroliaLibraryViewEnum.Socials
            End Select
            If oType = Nothing Then Exit Sub
            SetLibraryView(oType)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("5rTW3dHY3-jX3MnW7r2l7uig", 60223), "", False)
        End Try
    End Sub
    Private Sub SetLibraryView(ByVal e As MelroliaLibraryViewEnum)
        Try
            ' Values outside the enum are ignored, and so is the view already shown, so selecting
            ' the current view again does no work.
            If [Enum].IsDefined(GetType(MelroliaLibraryViewEnum), e) = False Then Exit Sub
            If m_eLibraryView = e Then Exit Sub
            Dim oMgrLibrary As StyleLibraryControl = LibrariesElements
            Dim iLibraryType As StyleLibraryControl.ElementKind = MapLibraryViewToItemKind(e)
            oMgrLibrary.ShowTabFromType(iLibraryType)
            ' Each panel in pnlLeft carries the integer of its view in Tag, and only the panel
            ' whose Tag equals CInt(e) stays visible; for a view value of 2, the panel tagged "2"
            ' is shown and the others are hidden. Controls that are not panels are left as they
            ' are.
            For Each ctl As Control In pnlLeft.Controls
                Dim pnl As Panel = TryCast(ctl, Panel)
                If pnl Is Nothing Then Continue For
                pnl.Visible = CInt(e) = Val(pnl.Tag)
            Next
            ' The title is the enum name, formatted and upper-cased; Blocks aligns it left and
            ' every other view aligns it right.
            LibrariesTitleLabel.Text = StringFormatter.Format(e.ToString).ToUpper
            If e = MelroliaLibraryViewEnum.Blocks Then
                LibrariesTitleLabel.TextAlign = ContentAlignment.MiddleLeft
            Else
                LibrariesTitleLabel.TextAlign = ContentAlignment.MiddleRight
            End If
            ' The full-view and search buttons of the shown view are enabled only when its layout
            ' shows a vertical scroll bar, that is, when its items overflow; both buttons always
            ' share one state.
            Select Case e
                Case MelroliaLibraryViewEnum.Blocks
                    pbBlocksFullView.Enabled = BlocksLayout.VerticalScroll.Visible
                    pbBlocksSearch.Enabled = pbBlocksFullView.Enabled
                Case MelroliaLibraryViewEnum.Images
                    pbImagesFullView.Enabled = ContentLayout3.VerticalScroll.Visible
                    pbImagesSearch.Enabled = pbImagesFullView.Enabled
                Case MelroliaLibraryViewEnum.Buttons
                    pbButtonsFullView.Enabled = ContentLayout2.VerticalScroll.Visible
                    pbButtonsSearch.Enabled = pbButtonsFullView.Enabled
                Case MelroliaLibraryViewEnum.Texts
                    pbTextsFullView.Enabled = ContentLayout1.VerticalScroll.Visible
                    pbTextsSearch.Enabled = pbTextsFullView.Enabled
                Case MelroliaLibraryViewEnum.Socials
                    pbSocialsFullView.Enabled = ContentLayout4.VerticalScroll.Visible
                    pbSocialsSearch.Enabled = pbSocialsFullView.Enabled
            End Select
            ' Stored last, so after an exception the view is not recorded and the next call for it
            ' runs again instead of being skipped.
            m_eLibraryView = e
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("5srN3MXX5pmu3MnY99Se", 58273), "", False)
            If AppUtilities.SilentMode = False Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Swaps the header picture to the hot icon on mouse enter and back to the normal icon on
    ''' leave; both images are only read here.
    ''' </summary>
    Private Sub OnLibraryMenuIconHot(ByVal sender As Object, ByVal e As System.EventArgs) Handles LibrariesHeaderPicture.MouseEnter
        LibrariesHeaderPicture.Image = m_oLibraryMenuIconHot
    End Sub
    Private Sub OnLibraryMenuIconNormal(ByVal sender As Object, ByVal e As System.EventArgs) Handles LibrariesHeaderPicture.MouseLeave
        LibrariesHeaderPicture.Image = m_oLibraryMenuIconNormal
    End Sub
    ''' <summary>
    ''' The button's Tag must hold a non-empty value, which is appended to a resource key to fetch
    ''' the icon. The icon is rendered in the accent color and drawn once with steps 0 and 0, which
    ''' gives no bar, and the wait cursor stays until RefreshUndoRedoButtonImage ends the run.
    ''' </summary>
    Private Sub BeginUndoRedoProgress(ByVal e As System.Windows.Forms.ToolStripButton)
        Try
            If e Is Nothing Then Exit Sub
            If e.Tag Is Nothing Then Exit Sub
            If e.Tag.ToString = String.Empty Then Exit Sub
            m_oUndoRedoProgressButton = e
            Dim sKey As String = StringTable.GetString("12YSj4tJ5uSNyptUGk-Lq472Ekmtx6XUrtbOspaXN-Ckw6DE-6yjBYyjN8r3u8rN5cG376_3c_C3K6B-ts", 60788) & e.Tag.ToString()
            m_oUndoRedoProgressImage = AppUtilities.RenderMenuIcon(My.Resources.ResourceManager.GetObject(sKey), RotateFlipType.RotateNoneFlipNone, Nothing, AppUtilities.AccentColor, True, 0.0F)
            DrawUndoRedoProgress(0, 0)
            Me.Cursor = Cursors.WaitCursor
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("6qCFwMDNy-rf0OjCzsjU-tCe", 63074), "", False) 'Caught error setting undo/redo progress bg image
            ' With the button cleared, progress events skip it and fall back to the lightbox.
            m_oUndoRedoProgressButton = Nothing
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Ends a progress run and puts back the button's normal image, chosen by its Tag plus one
    ''' suffix when enabled and another when disabled.
    ''' </summary>
    Private Sub RefreshUndoRedoButtonImage(ByVal e As System.Windows.Forms.ToolStripButton)
        Try
            If e Is Nothing Then Exit Sub
            If e.Tag Is Nothing Then Exit Sub
            If e.Tag.ToString = String.Empty Then Exit Sub
            Dim sKey As String = CStr(e.Tag)
            If e.Enabled Then
                sKey &= StringTable.GetString("8aWoJNiZx5sHyJyfqr_N3cm2", 58493)
            Else
                sKey &= StringTable.GetString("3oaRuuHj2tPNxcHp6bDl04-tWQ", 62865)
            End If
            e.Image = GetOnOffButtonImage(StringFormatter.Normalize(sKey))
            Exit Sub
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("2I2gsq2tCLfh4dmr3s7g4M3h2KnRz-KSz-TF4I-sx-_e4NOqyA", 57691), "", False)
        Finally
            ' The Finally block runs on every exit, including the early Exit Sub and any
            ' exception, so the cursor and the progress state are always reset and no later frame
            ' disposes the image now on the button.
            m_oUndoRedoProgressButton = Nothing
            Me.Cursor = Cursors.Default
            m_bUndoRedoProgressIsTemp = False
            GC.Collect()
        End Try
    End Sub
    ''' <summary>
    ''' Updates the progress on toolstrip buttons as a bg image
    ''' </summary>
    Private Sub DrawUndoRedoProgress(ByVal iStep As Integer, ByVal iStepMax As Integer)
        Try
            If m_oUndoRedoProgressImage Is Nothing Then Exit Sub
            If m_oUndoRedoProgressButton Is Nothing Then Exit Sub
            ' A fresh bitmap is made on every call, so the stored icon is never drawn on and each
            ' frame starts clean.
            Dim oCopy As New Bitmap(m_oUndoRedoProgressImage.Width, m_oUndoRedoProgressImage.Height)
            Using oGfx As Graphics = Graphics.FromImage(oCopy)
                oGfx.Clear(AppUtilities.BackgroundColor)
                oGfx.DrawImage(m_oUndoRedoProgressImage, New Rectangle(0, 0, m_oUndoRedoProgressImage.Width, m_oUndoRedoProgressImage.Height), New Rectangle(0, 0, m_oUndoRedoProgressImage.Width, m_oUndoRedoProgressImage.Height), GraphicsUnit.Pixel) 'draw copy of background image
                If iStep > 0 AndAlso iStepMax > 0 Then 'only draw foreground image if we have complete information to process
                    Dim iDevision As Integer = CInt(AppUtilities.ScaleDpi(1.0F))
                    ' The bar width is the image width scaled by iStep / iStepMax, less three DPI
                    ' units, clamped at 0. For a 24 px image at step 5 of 10 with a unit of 1,
                    ' this gives 24 / 10 * 5 - 3 = 9 px, placed one unit in from the left and one
                    ' from the top, and two units high.
                    Dim iX As Integer = CInt(oCopy.Width / iStepMax * iStep - iDevision * 3)
                    If iX < 0 Then iX = 0
                    Dim oDrawRect As New Rectangle(iDevision, CInt(AppUtilities.ScaleDpi(1.0F)), iX, CInt(AppUtilities.ScaleDpi(2.0F)))
                    ' In right-to-left layouts the bar is shifted by the image width less the bar
                    ' width, so it sits on the other side.
                    If LocaleSettings.IsRightToLeft Then 'RTL 
                        oDrawRect.X += m_oUndoRedoProgressImage.Width - iX
                    End If
                    Using oBrush As New SolidBrush(AppUtilities.AccentColor)
                        oGfx.FillRectangle(oBrush, oDrawRect)
                    End Using
                End If
            End Using

            If m_bUndoRedoProgressIsTemp AndAlso m_oUndoRedoProgressButton IsNot Nothing AndAlso m_oUndoRedoProgressButton.Image IsNot Nothing Then
                AppUtilities.SafeDispose(m_oUndoRedoProgressButton.Image)
            End If
            m_oUndoRedoProgressButton.Image = oCopy
            ' Set after the assignment, so that the next frame disposes this bitmap.
            m_bUndoRedoProgressIsTemp = True
            ' Repaints the toolbar now, so the bar shows while the caller is still busy.
            tspUndo.Refresh()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("4tvb4Pvl1vPU3t_1-eHl0wqf", 59346), "", False) ' Caught error setting undo/redo progress bg image
        End Try
    End Sub
    ''' <summary>
    ''' The step and maximum are kept for PaintProgressBar2. The bar goes on the undo/redo button
    ''' while a run is active, otherwise onto the loading indicator, and only when the lightbox is
    ''' shown.
    ''' </summary>
    Private Sub UpdateLoadingProgress(ByVal sender As Object, ByVal e As StyleModel.CellProgressEventArgs) Handles Document.StyleApplyProgress
        Try
            m_iLoadingProgressCurrent = e.ProgressStep
            m_iLoadingProgressTotal = e.ProgressStepMax
            If m_oUndoRedoProgressButton IsNot Nothing AndAlso m_oUndoRedoProgressImage IsNot Nothing Then
                DrawUndoRedoProgress(e.ProgressStep, e.ProgressStepMax)
            ElseIf pnlLightbox.Visible Then
                ' A zero step or maximum leaves the indicator unchanged, so the ratio is never
                ' formed with a zero divisor.
                If e.ProgressStep = 0 OrElse e.ProgressStepMax = 0 Then Exit Sub
                If LoadingIndicator.Visible = False Then LoadingIndicator.Visible = True
                ' The text carries step / maximum formatted with a pattern from the string table;
                ' 3 of 12 passes 0.25.
                LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("5amW6M3i25ac092128uionu81q3amt5dW-.XYzabcd0", 60395), (e.ProgressStep / e.ProgressStepMax).ToString(StringTable.GetString("6pCU6NLe6YOF-dw", 57842)))
                LoadingIndicator.Refresh()
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("8pW-1sOU3uLBn8nYx9PW18Xi2uG6Gcz72oe-0NrX18zVueyksteWnJq0", 63203), "", False) ' Caught error setting library load progress
        End Try
    End Sub

End Class
