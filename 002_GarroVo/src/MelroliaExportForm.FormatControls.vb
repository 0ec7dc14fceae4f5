Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Keyed image store shared by the loaders in this file. Each entry is a tinted bitmap stored
    ''' under a key made of a tag or fixed name plus a suffix such as _UP, _HL, _SL, _ON or _DSBL.
    ''' Keys must be unique, because adding a key that is already present raises an error.
    ''' RefreshFormatControls treats an empty store as meaning no images have been loaded yet.
    ''' </summary>
    Private m_oOnOffBtnColl As New Collection
#Region " General Form Related Code "
    ''' <summary>
    ''' Syncs the formatting toolbar with the document's current selection. Non-text selections are
    ''' routed by id prefix to their own updaters. For text, the toggle buttons, font and size
    ''' combos, stored colors, and the link and template buttons are all set from one read of the
    ''' document's current text format.
    ''' </summary>
    Private Sub RefreshFormatControls()
        ' Nothing is in the store yet, so there is nothing to paint; this guards calls made before
        ' the image loaders have run.
        If Me.m_oOnOffBtnColl.Count = 0 Then Exit Sub
        ' This flag is set by this method itself further down, while it selects a combo item; if
        ' that selection leads back here, this exit stops the loop.
        If Me.m_bHoldComboEvents Then Exit Sub
        If Me.m_bHoldSelectionUpdate OrElse Me.Document Is Nothing Then Exit Sub ' Exit Sub here, during a combobox operation, due to potential recursions
        Try
            Dim sCtrlText As String = Me.Document.SelectedElementId
            ' Prefixes are tested in order. The first match hands off to its own updater and
            ' returns, so none of the text formatting below is applied to those selections; an id
            ' matching none of them falls through and is handled as text.
            If sCtrlText.StartsWith("IMG_STNS") Then UpdateButtonControls() : Return
            If sCtrlText.StartsWith("IMG_STCS") Then UpdateSelectedElementControls() : Return
            If sCtrlText.StartsWith("IMG_NEW__") Then RefreshToolbarState() : Return
            If sCtrlText.StartsWith("IMG_TMPL_") Then UpdateMenuState() : Return
            If sCtrlText.StartsWith("IMG_HTML_") Then UpdateTableMenuState() : Return

            Dim oTps As StyleModel.TextFormatState = Me.Document.CurrentTextFormat

            ' Every on/off button is given its matching flag from the single format state read
            ' above, so all of them reflect the same selection.
            Me.ApplyItemForeColor(Me.FontBoldButton, oTps.Bold)
            Me.ApplyItemForeColor(Me.FontItalicButton, oTps.Italic)
            Me.ApplyItemForeColor(Me.FontUnderlineButton, oTps.UnderLine)
            Me.ApplyItemForeColor(Me.FontStrikeThroughButton, oTps.StrikeThrough)
            Me.ApplyItemForeColor(Me.TextPanelButton4, oTps.AlignFull)
            Me.ApplyItemForeColor(Me.FontJustifyLeftButton, oTps.AlignLeft)
            Me.ApplyItemForeColor(Me.FontJustifyCenterButton, oTps.AlignCenter)
            Me.ApplyItemForeColor(Me.FontJustifyRightButton, oTps.AlignRight)

            Me.ApplyItemForeColor(Me.FontOrderListButton, oTps.Numbers)
            Me.ApplyItemForeColor(Me.FontUnorderListButton, oTps.Bullets)

            Dim oStyle As Choices.ChoiceKind
            ' Takes the first font list entry whose normalized name equals the normalized selected
            ' family; if no entry matches, the combo keeps its previous selection.
            For i As Integer = 0 To Me.icbFontFamily.Items.Count - 1
                Dim oIt As FontListItem = TryCast(Me.icbFontFamily.Items(i), FontListItem)
                If oIt Is Nothing Then Continue For
                Dim sFont As String = StringFormatter.Normalize(oIt.FontName)
                oStyle = CType(-1, Choices.ChoiceKind)
                ' Val reads the item's Tag as a number. A tag of "3" picks choice 3, whose
                ' FontFamily replaces the item's own name for the comparison; "-1" keeps the
                ' item's name; text Val cannot read gives 0, so choice 0's family is used.
                oStyle = CType(Val(oIt.Tag), Choices.ChoiceKind)
                If oStyle > -1 Then sFont = AppUtilities.GetChoice(oStyle).FontFamily

                ' The selected family has two fixed strings removed and is normalized the same way
                ' as the candidate, so both sides are compared in one form.
                Dim sSelFont As String = StringFormatter.Normalize(oTps.FontFamily.Replace(StringTable.htk("", 58613), String.Empty).Replace(StringTable.htk("", 60837), String.Empty))
                If sSelFont = sFont Then
                    ' The hold flag is raised only around the assignment, so if setting
                    ' SelectedIndex re-enters this method the early check exits; it is cleared
                    ' straight after.
                    Me.m_bHoldComboEvents = True
                    Me.icbFontFamily.SelectedIndex = i
                    Me.m_bHoldComboEvents = False
                    Exit For
                End If
            Next

            Me.SelectComboItem(Me.cbxFontSize, oTps.FontSize)
            ' The colors are only kept in form fields here; no control is updated from them in
            ' this method.
            Me.m_oLastTextForeColor = oTps.ForeColor
            Me.m_oLastTextBackColor = oTps.BackColor
            Me.FontEraseButton.Enabled = Me.Document.CanRemoveFormat
            Dim oSel As LinkData = Me.Document.CurrentLink
            ' AndAlso tests for a missing link first, so the button is enabled only when a link
            ' exists and its Href is non-empty.
            Me.TextPanelButton3.Enabled = (Not oSel Is Nothing AndAlso oSel.Href.Length > 0)


            ' TextPanelButton6's Tag and tooltip swap with the style flag, and TextPanelButton7 is
            ' disabled while the flag is set. The Tag matters because the loaders build image keys
            ' from it.
            If Me.Document.HasSuccessFailureStyle Then
                Me.TextPanelButton6.Tag = "PLUS"
                Me.TextPanelButton6.ToolTipText = StringFormatter.Format("Make Current Email Content a Newsletter Template for Re-use")
                Me.TextPanelButton7.Enabled = False
            Else
                Me.TextPanelButton6.Tag = "CLIPBOARD"
                Me.TextPanelButton6.ToolTipText = StringFormatter.Format("Save as newsletter template defaults")
                Me.TextPanelButton7.Enabled = True
            End If

            ' Runs after the Tag was changed above, so it works with the new value.
            Me.ApplyPrefixedItemForeColor(Me.TextPanelButton6, False, "ACTL_Bookm")

            oTps = Nothing
        Catch ex As Exception
            ' Any failure is logged and swallowed; the steps after the failing one are skipped for
            ' this refresh.
            AppUtilities.LogError(ex, "Form_mstyler.HandleSelectionChange", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds three tinted variants for each tagged button and drop-down button on TextPanel. It
    ''' stores them under the normalized tag plus _UP, _HL or _SL, then sizes each item. All sizes
    ''' are DPI-scaled: images are 24 square and items are 28 by 32.
    ''' </summary>
    Private Sub LoadToolbarImages()
        Dim sImgId As String = String.Empty
        Try
            Dim iSzImage As Integer = AppUtilities.ScaleDpi(24)
            Me.TextPanel.ImageScalingSize = New Size(iSzImage, iSzImage)
            Dim oItSize As New Size(AppUtilities.ScaleDpi(28), AppUtilities.ScaleDpi(32))
            For Each oIt As ToolStripItem In Me.TextPanel.Items
                If TypeOf oIt Is ToolStripButton OrElse TypeOf oIt Is ToolStripDropDownButton Then
                    ' Tag is converted to a string. VB treats a Nothing string as equal to
                    ' String.Empty, so untagged items fail the next test and are skipped.
                    sImgId = oIt.Tag
                    If sImgId <> String.Empty Then
                        ' The resource name is "TS_" plus the raw tag, while the store keys use
                        ' the normalized tag; for a tag Bold the resource is TS_Bold, and the
                        ' three keys are the normalized tag with _UP, _HL and _SL.
                        Dim oImg As Image = AppUtilities.RenderMenuIcon(My.Resources.ResourceManager.GetObject("TS_" & sImgId), RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0)
                        If Not oImg Is Nothing Then
                            ' Add normal, highlighted, and selected versions of the image...
                            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImage, oImg, Color.Transparent, 0), StringFormatter.Normalize(oIt.Tag.ToString) & "_UP")
                            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImage, oImg, AppUtilities.MenuHighlightColor, 0), StringFormatter.Normalize(oIt.Tag.ToString) & "_HL")
                            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImage, oImg, Color.Transparent, -1), StringFormatter.Normalize(oIt.Tag.ToString) & "_SL")
                            Me.UpdateItemImage(oIt)
                        End If
                        ' The item is resized even when no image was found for its tag.
                        oIt.Size = oItSize
                    End If
                End If
            Next
        Catch ex As Exception
            ' sImgId holds the tag being processed, so the log names the item that failed. Because
            ' the whole loop sits inside the Try, one failure (such as a duplicate key on a second
            ' load) stops all remaining items.
            AppUtilities.LogError(ex, "Form_mstyler.AddAllResourceImagesForToolStrip", sImgId, False)
        End Try
    End Sub

    ''' <summary>
    ''' Works like LoadToolbarImages for any custom strip, except that resource names and store keys
    ''' carry a suffix. With suffix X and tag Bold, the resource is TS_X_Bold and the keys start
    ''' with TS_X_ followed by the normalized tag. An item's image is set from its tag only when its
    ''' bitmaps were added.
    ''' </summary>
    Private Sub ApplyToolStripImages(ByVal o_TS As CustomToolStrip, ByVal s_Suffix As String)
        Dim sImgId As String = String.Empty
        Try
            ' Loop thru the strip's items and add the button images to the image collection
            o_TS.ImageScalingSize = New Size(AppUtilities.ScaleDpi(24), AppUtilities.ScaleDpi(24))
            Dim oItSize As New Size(AppUtilities.ScaleDpi(28), AppUtilities.ScaleDpi(32))

            For Each oIt As ToolStripItem In o_TS.Items
                If TypeOf oIt Is ToolStripButton OrElse TypeOf oIt Is ToolStripDropDownButton Then
                    sImgId = oIt.Tag
                    If sImgId <> String.Empty Then
                        sImgId = "TS_" & s_Suffix & "_" & sImgId
                        ' The item is sized before the resource lookup, so it is sized whether or
                        ' not an image exists.
                        oIt.Size = oItSize
                        If Me.TryAddResourceButtons(sImgId, "TS_" & s_Suffix & "_" & StringFormatter.Normalize(oIt.Tag.ToString)) Then
                            Me.SetItemImageFromTag(oIt, s_Suffix)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            AppUtilities.LogError(ex, "Form_mstyler.AddAllResourceImagesForToolStrip_Suffix", sImgId, False)
        End Try
    End Sub

    ''' <summary>
    ''' Loads resource s_Id and, when it yields an image, adds highlighted, plain and luminance -1
    ''' variants under s_ImgBaseKey with _HL, _UP and _SL. Returns True only in that case.
    ''' </summary>
    Private Function TryAddResourceButtons(ByVal s_Id As String, ByVal s_ImgBaseKey As String) As Boolean
        Dim oImgObj As Object = My.Resources.ResourceManager.GetObject(s_Id)
        Dim oImg As Image = Nothing
        ' The resource may be a ready Image or raw bytes, and bytes are rendered through
        ' RenderMenuIcon. Any other type, or a missing resource, leaves oImg Nothing, so the
        ' function returns False without touching the store.
        If Not TypeOf oImgObj Is Byte() Then oImg = TryCast(oImgObj, Image)
        If TypeOf oImgObj Is Byte() Then oImg = AppUtilities.RenderMenuIcon(oImgObj, RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0)
        If Not oImg Is Nothing Then
            Dim iSzImage As Integer = AppUtilities.ScaleDpi(24) : Dim iSzImageY As Integer = AppUtilities.ScaleDpi(24)
            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImageY, oImg, AppUtilities.MenuHighlightColor, 0), s_ImgBaseKey & "_HL")
            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImageY, oImg, Color.Transparent, 0), s_ImgBaseKey & "_UP")
            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImageY, oImg, Color.Transparent, -1), s_ImgBaseKey & "_SL")
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " The Form HTML stuff..."
    ''' <summary>
    ''' Adds fixed images for the undo strip. Undo and Cut each get a plain _UP entry and a
    ''' luminance -1 _SL entry; Copy and Paste each get a plain _UP entry and a second plain entry
    ''' under a key from the string table. The undo, redo and zoom buttons are sized 28 by 32,
    ''' scaled.
    ''' </summary>
    Private Sub SetupUndoRedoButtons()
        Try
            Dim iSzImage As Integer = AppUtilities.ScaleDpi(24)
            ' Add the Undo-Redo-Cut-Copy-Paste imagery etc.
            Me.tspUndo.ImageScalingSize = New Size(iSzImage, iSzImage)
            Dim fDisabledLuminence As Single = -1.0!
            Dim oItSize As New Size(AppUtilities.ScaleDpi(28), AppUtilities.ScaleDpi(32))

            Me.UndoButton.Size = oItSize
            Me.RedoButton.Size = oItSize
            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImage, My.Resources.inu, Color.Transparent, 0), "Undo_UP")
            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImage, My.Resources.inu, Color.Transparent, fDisabledLuminence), "Undo_SL")
            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImage, My.Resources.ins, Color.Transparent, 0), "Cut_UP")
            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImage, My.Resources.ins, Color.Transparent, fDisabledLuminence), "Cut_SL")
            Me.ZoomInButton.Size = oItSize
            Me.ZoomOutButton.Size = oItSize
            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImage, My.Resources.inv, Color.Transparent, 0), "Copy_UP")
            ' Both Copy entries use luminance 0, so they render identically and differ only in
            ' their keys.
            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImage, My.Resources.inv, Color.Transparent, 0), StringTable.htk("", 59361))
            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImage, My.Resources.inw, Color.Transparent, 0), "Paste_UP")
            Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzImage, iSzImage, My.Resources.inw, Color.Transparent, 0), StringTable.htk("", 61135))

        Catch ex As Exception
            ' Logs and stops; entries added before the failure remain in the store.
            AppUtilities.LogError(ex, "Form_mstyler.AddHtmlContentResources", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the images for the HTML formatting options, each one a square the size of
    ''' PageContextMenu's image width. Each option gets a transparent _UP entry and an _ON entry
    ''' tinted with the form's BackColor. The quote styles instead get a _DSBL entry at luminance
    ''' -0.5 and a plain _UP entry.
    ''' </summary>
    Private Sub AddFormatButtons()
        ' Add the various imagery for the HTML formatting dialog...
        Dim oItemSize As Size = Me.PageContextMenu.ImageScalingSize
        Dim iSzIm As Integer = oItemSize.Width
        ' Collection.Add with Nothing for Before and After appends the entry. This method has no
        ' Try, so a duplicate key error goes to the caller and the remaining entries are not
        ' added.
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.iou, Color.Transparent, 0), "LineBefore_UP", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.iou, Me.BackColor, 0), "LineBefore_ON", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.iot, Color.Transparent, 0), "LineAfter_UP", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.iot, Me.BackColor, 0), "LineAfter_ON", Nothing, Nothing)

        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.iov, Color.Transparent, 0), "LinkReplace_UP", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.iov, Me.BackColor, 0), "LinkReplace_ON", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ios, Color.Transparent, 0), "MsoIgnoreTopMargin_UP", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ios, Me.BackColor, 0), "MsoIgnoreTopMargin_ON", Nothing, Nothing)

        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.iop, Color.Transparent, 0), "DisableSepStyling_UP", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.iop, Me.BackColor, 0), "DisableSepStyling_ON", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ioq, Color.Transparent, 0), "EnforceInText_UP", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ioq, Me.BackColor, 0), "EnforceInText_ON", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ioi, Color.Transparent, 0), "FinalBlankLine_UP", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ioi, Me.BackColor, 0), "FinalBlankLine_ON", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ior, Color.Transparent, 0), "TextLinesBefore_UP", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ior, Me.BackColor, 0), "TextLinesBefore_ON", Nothing, Nothing)

        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ipi, Color.Transparent, 0), "LinkReplaceS_UP", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ipi, Me.BackColor, 0), "LinkReplaceS_ON", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ipc, Color.Transparent, 0), "LinkReplaceH_UP", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ipc, Me.BackColor, 0), "LinkReplaceH_ON", Nothing, Nothing)

        ' -0.5 is used only for the _DSBL entries below; the other loaders use 0 or -1.
        Dim sLum As Single = -0.5
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.hyy, Color.Transparent, sLum), "InsQuoteHL_DSBL", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.hyy, Color.Transparent, 0), "InsQuoteHL_UP", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ilf, Color.Transparent, sLum), "OutLook2007QuoteHL_DSBL", Nothing, Nothing)

        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ilf, Color.Transparent, 0), "OutLook2007QuoteHL_UP", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ill, Color.Transparent, sLum), "OutLook2003QuoteHL_DSBL", Nothing, Nothing)
        Me.m_oOnOffBtnColl.Add(Me.CreateTintedBitmap(iSzIm, iSzIm, My.Resources.ill, Color.Transparent, 0), "OutLook2003QuoteHL_UP", Nothing, Nothing)
    End Sub

#End Region

End Class
