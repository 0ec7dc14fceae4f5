Imports System.Drawing.Imaging

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    Private m_oLastTextForeColor As Color
    Private m_oLastTextBackColor As Color

    Private WithEvents DropDownForeColorPicker As ColorPicker
    Private WithEvents DropDownBackColorPicker As ColorPicker


    ''' <summary>Scales an image, be it a Bitmap or a byte-array ( = PNG blob)</summary>
    Private Function CreateTintedBitmap(ScaledWidth As Integer, ScaledHeight As Integer, _ImageOrRawData As Object, BgColor As Color, grayScaleFactor As Single) As Image
        Dim BmpFile As Image = Nothing
        Try
            If _ImageOrRawData Is Nothing Then
                Return Nothing
            End If
            Dim _Image As Image = Nothing
            Select Case True
                Case TypeOf _ImageOrRawData Is Byte()
                    _Image = AppUtilities.RenderMenuIcon(_ImageOrRawData, RotateFlipType.RotateNoneFlipNone, New Size(ScaledWidth, ScaledHeight), Nothing, True, 0.0F)
                Case Else
                    _Image = CType(_ImageOrRawData, Image)
            End Select
            BmpFile = New Bitmap(ScaledWidth, ScaledHeight)
            Dim desRect As New Rectangle(0, 0, ScaledWidth, ScaledHeight)
            Using g As Graphics = Graphics.FromImage(BmpFile)
                g.Clear(BgColor)
                ' A factor of exactly zero skips the colour matrix and draws the source unchanged.
                If grayScaleFactor = 0 Then
                    g.DrawImage(_Image, desRect, New Rectangle(0, 0, _Image.Width, _Image.Height), GraphicsUnit.Pixel)
                Else
                    ' The identity matrix keeps each channel and alpha as they are, and its last
                    ' row adds grayScaleFactor to red, green and blue alike. With a factor of 0.5,
                    ' a channel at 0.2 becomes 0.7 and one at 0.8 is clipped to 1, so positive
                    ' factors wash the icon toward white and negative ones darken it.
                    Dim colorMatrixElements As Single()() = {New Single() {1, 0, 0, 0, 0}, New Single() {0, 1, 0, 0, 0}, New Single() {0, 0, 1, 0, 0}, New Single() {0, 0, 0, 1, 0}, New Single() {grayScaleFactor, grayScaleFactor, grayScaleFactor, 0, 1}}
                    Dim colorMatrix As New ColorMatrix(colorMatrixElements)
                    Using attr As New ImageAttributes()
                        attr.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)
                        g.DrawImage(_Image, desRect, 0, 0, _Image.Width, _Image.Height, GraphicsUnit.Pixel, attr)
                    End Using
                End If
            End Using
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 60817), "", False)
        End Try
        Return BmpFile
    End Function


    ''' <summary>
    ''' Runs each time the line-spacing drop-down opens, so the check marks always follow the
    ''' document's current step rather than the last click.
    ''' </summary>
    Private Sub UpdateDropDownChecks(sender As Object, e As EventArgs) Handles TextPanelButton5.DropDownOpening
        Try
            Dim scale As FontSettings.LineHeightStep = Document.GetLineSpacingStep()
            For Each itm As ToolStripDropDownItem In TextPanelButton5.DropDownItems
                Dim mnu As ToolStripMenuItem = TryCast(itm, ToolStripMenuItem)
                If mnu IsNot Nothing Then
                    ' Each menu item's Tag holds a number read with Val; only the item whose value
                    ' equals the current step is checked. A Tag of Nothing or non-numeric text
                    ' gives 0.
                    mnu.Checked = Val(mnu.Tag) = scale
                End If
            Next
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 62372), "", False)
        End Try
    End Sub


    ''' <summary>Applies the current enable-status of the sender to its image, based on the sender's Tag property.</summary>
    ''' <remarks>The menus and buttons that are handled by this method should have a tag that hints at the images that are associated with their state.</remarks>
    Private Sub RefreshToolItemState(sender As Object, e As EventArgs) Handles FontBoldButton.EnabledChanged, FontItalicButton.EnabledChanged, FontUnderlineButton.EnabledChanged, FontStrikeThroughButton.EnabledChanged, FontForeColorButton.EnabledChanged, FontBackColorButton.EnabledChanged, TextPanelButton1.EnabledChanged, TextPanelButton2.EnabledChanged, LinkButton.EnabledChanged, TextPanelButton3.EnabledChanged, TextPanelButton4.EnabledChanged, FontJustifyLeftButton.EnabledChanged, FontJustifyCenterButton.EnabledChanged, FontJustifyRightButton.EnabledChanged, FontIndentButton.EnabledChanged, FontOutdentButton.EnabledChanged, FontOrderListButton.EnabledChanged, FontUnorderListButton.EnabledChanged, TextPanelButton5.EnabledChanged, FontEraseButton.EnabledChanged, TextPanelButton6.EnabledChanged, TextPanelButton7.EnabledChanged, TextPanelButton8.EnabledChanged, TextPanelButton9.EnabledChanged
        Try
            Dim itm As ToolStripItem = TryCast(sender, ToolStripItem)
            If itm Is Nothing Then Exit Sub
            If itm.Tag Is Nothing Then Exit Sub
            If Not itm.Tag.ToString = String.Empty Then
                UpdateItemImage(itm)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 61884), "", False)
        End Try
    End Sub


    ''' <summary>
    ''' Enabled items keep their white or black fore colour and get the matching image through
    ''' ApplyItemForeColor. Disabled items get a suffixed image only if that key exists in
    ''' m_oOnOffBtnColl, and otherwise keep the image they had.
    ''' </summary>
    Private Sub UpdateItemImage(itm As ToolStripItem)
        Dim Enabled As Boolean = itm.Enabled
        If Enabled Then
            ApplyItemForeColor(itm, itm.ForeColor.Equals(Color.White))
        Else
            Dim TagName As String = itm.Tag & StringTable.GetText("", 60663)
            TagName = StringFormatter.StripTag(TagName)
            If m_oOnOffBtnColl.Contains(TagName) Then
                itm.Image = GetOnOffButtonImage(TagName)
            End If
        End If
    End Sub


    ''' <summary>
    ''' The undo, redo and zoom buttons take their image straight from their enabled state, not from
    ''' their fore colour as the formatting buttons do.
    ''' </summary>
    Private Sub OnItemEnabledChanged(sender As Object, e As EventArgs) Handles UndoButton.EnabledChanged, RedoButton.EnabledChanged, ZoomOutButton.EnabledChanged, ZoomInButton.EnabledChanged
        Try
            Dim itm As ToolStripItem = TryCast(sender, ToolStripItem)
            If itm Is Nothing Then Exit Sub
            UpdateItemImageForState(itm)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 59517), "", False)
        End Try
    End Sub


    ''' <summary>
    ''' The tag gets one suffix when the item is enabled and another when it is disabled. Membership
    ''' is tested on the full suffixed name, while the image is fetched by its StripTag form.
    ''' </summary>
    Private Sub UpdateItemImageForState(itm As ToolStripItem)
        Try
            If itm Is Nothing Then Exit Sub
            If itm.Tag Is Nothing Then Exit Sub
            If itm.Tag.ToString = String.Empty Then Exit Sub
            Dim TagName As String = CStr(itm.Tag)
            Dim Enabled As Boolean = itm.Enabled
            If Enabled Then
                TagName += StringTable.GetText("_Active", 58493)
            Else
                TagName += StringTable.GetText("", 62865)
            End If
            If m_oOnOffBtnColl.Contains(TagName) Then
                itm.Image = GetOnOffButtonImage(StringFormatter.StripTag(TagName))
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 59125), "", False)
        End Try
    End Sub


    ''' <summary>
    ''' Nothing happens while m_oOnOffBtnColl is empty. Only the two zoom buttons get new images,
    ''' both with the same fixed suffix, and tspUndo is invalidated so the change is repainted at
    ''' once.
    ''' </summary>
    Private Sub UpdateUndoRedoImages()
        Dim tspOnOffColl As Integer = m_oOnOffBtnColl.Count
        If tspOnOffColl = 0 Then Exit Sub
        Dim sSuffix As String = StringTable.GetText("", 62865)
        ZoomInButton.Image = GetOnOffButtonImage(ZoomInButton.Tag & sSuffix)
        ZoomOutButton.Image = GetOnOffButtonImage(ZoomOutButton.Tag & sSuffix)
        tspUndo.Invalidate()
    End Sub


    ''' <summary>
    ''' The fore colour and the image variant are changed together, so the text colour and the icon
    ''' stay paired: white goes with the suffixed variant passed with "_Active", and black with the
    ''' other suffix.
    ''' </summary>
    Private Sub ApplyItemForeColor(itm As ToolStripItem, useWhite As Boolean)
        If itm Is Nothing Then Exit Sub
        Dim TagName As String = String.Empty
        Select Case useWhite
            Case True
                itm.ForeColor = Color.White
                TagName = itm.Tag & StringTable.GetText("_Active", 58493)
            Case False
                itm.ForeColor = Color.Black
                TagName = itm.Tag & StringTable.GetText("", 62865)
        End Select
        itm.Image = GetOnOffButtonImage(StringFormatter.StripTag(TagName))
    End Sub


    ''' <summary>
    ''' Works like ApplyItemForeColor, but the image key is built as prefix, sColor, separator, tag,
    ''' then the state suffix. This lets one button choose among images for several colours.
    ''' </summary>
    Private Sub ApplyPrefixedItemForeColor(itm As ToolStripItem, flat As Boolean, sColor As String)
        If itm Is Nothing Then Exit Sub
        Dim TagName As String = String.Empty
        Select Case flat
            Case True
                itm.ForeColor = Color.White
                TagName = StringTable.GetText("", 58140) & sColor & StringTable.GetText("", 63279) & itm.Tag & StringTable.GetText("_Active", 58493)
            Case False
                itm.ForeColor = Color.Black
                TagName = StringTable.GetText("", 58140) & sColor & StringTable.GetText("", 63279) & itm.Tag & StringTable.GetText("", 62865)
        End Select
        itm.Image = GetOnOffButtonImage(StringFormatter.StripTag(TagName))
    End Sub


    ''' <summary>
    ''' m_bHoldComboEvents is raised for the whole call so that handlers which check it can ignore
    ''' the Text changes made here. Two fixed substrings are removed from txt before any matching.
    ''' </summary>
    Private Sub SelectComboItem(cmb As ComboBox, txt As String)
        m_bHoldComboEvents = True
        Dim sContents As String = txt.Replace(StringTable.GetText("", 60837), String.Empty)
        txt = sContents
        Dim sUpdatedContents As String = txt.Replace(StringTable.GetText("", 58613), String.Empty)
        txt = sUpdatedContents
        If cmb.DropDownStyle = ComboBoxStyle.DropDownList Then
            ' First try and find the exact entry we are being set to.
            ' That way, if we are told "Case", it will ALWAYS map to "Case", and not to "Lower Case".
            Dim bSet As Boolean = False
            For Each itm As String In cmb.Items
                ' The passes run in order: exact match, then prefix, then substring. With items
                ' "Lower Case" and "Upper Case" and txt "Upper", the exact pass fails and the
                ' prefix pass picks "Upper Case".
                If itm = txt Then
                    cmb.Text = itm
                    bSet = True
                    Exit For
                End If
            Next
            If Not bSet Then
                ' We didn't find the EXACT entry. Try finding something that STARTS with our entry.
                For Each itm As String In cmb.Items
                    If itm.StartsWith(txt) Then
                        cmb.Text = itm
                        bSet = True
                        Exit For
                    End If
                Next
            End If
            If Not bSet Then
                ' We didn't find a "starts with" entry either. Ok, search for something we can select at least.
                For Each itm As String In cmb.Items
                    If itm.Contains(txt) Then
                        cmb.Text = itm
                        bSet = True
                        Exit For
                    End If
                Next
            End If
            If Not bSet Then
                ' If no pass matches, the selection is cleared rather than left on the previous
                ' entry.
                cmb.SelectedIndex = -1
            End If
        Else
            ' Editable combos take the cleaned text as it is, even when it is not one of the
            ' items.
            cmb.Text = txt
        End If
        m_bHoldComboEvents = False
    End Sub


    ''' <summary>
    ''' The picker is wrapped in a ToolStripControlHost and becomes the drop-down's only added item;
    ''' the resize handlers below rely on that by reading Items(0).
    ''' </summary>
    Private Sub HostColorPickerInDropDown(cmb As ToolStripDropDownButton, ctrl As ColorPicker)
        Dim bBorder As Boolean = False
        ctrl.ShowBorder = bBorder
        ctrl.BackColor = AppUtilities.BackColorLightGray
        ctrl.ForeColor = Color.White
        ctrl.ShowHeader = False

        Dim hst As New ToolStripControlHost(ctrl)
        hst.Size = New Size(ctrl.Width, ctrl.Height)
        hst.Margin = Padding.Empty
        hst.Padding = Padding.Empty

        Dim mnu As ToolStripDropDownMenu = cmb.DropDown
        mnu.ShowCheckMargin = False
        mnu.ShowImageMargin = False
        ' With AutoClose off, clicks inside the picker do not dismiss the menu; it is closed
        ' explicitly when the picker raises HasLostFocus.
        mnu.AutoClose = False
        mnu.Padding = Padding.Empty
        mnu.Margin = Padding.Empty

        Dim top As ToolStripDropDown = cmb.DropDown
        ' AutoSize is turned off so the size computed below is not overwritten by the drop-down's
        ' own layout.
        top.AutoSize = False

        ' Step 2. Add control
        top.Items.Add(hst)

        ' Layout
        top.Size = New Size(hst.Size.Width + top.Padding.Left * 2, hst.Size.Height + top.Padding.Top + top.Padding.Bottom)
        top.BackColor = AppUtilities.BackColorLightGray
    End Sub


    ''' <summary>
    ''' When the picker reports a new size, the picker, its host and the drop-down are all resized
    ''' to match. The width adds twice the left padding, and the height adds top plus bottom
    ''' padding. The picker is then placed at a DPI-scaled x offset of 8 inside the host.
    ''' </summary>
    Private Sub OnForeColorPickerResized(sender As Object, e As ColorPicker.HostSizeChangedEventArgs) Handles DropDownForeColorPicker.HostSizeChanged
        Try
            ' Does nothing unless Items(0) of the drop-down is the control host.
            Dim th As ToolStripControlHost = TryCast(FontForeColorButton.DropDown.Items(0), ToolStripControlHost)
            If th IsNot Nothing Then
                DropDownForeColorPicker.Size = e.Size
                th.AutoSize = False
                th.Size = e.Size
                Dim top As ToolStripDropDown = FontForeColorButton.DropDown
                top.AutoSize = False
                top.Size = New Size(th.Size.Width + top.Padding.Left * 2, th.Size.Height + top.Padding.Top + top.Padding.Bottom)
                DropDownForeColorPicker.Location = New Point(CInt(AppUtilities.ScaleDpi(8.0F)), 0)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 58812), "", False)
        End Try
    End Sub


    ''' <summary>
    ''' Same as the fore-colour handler, but applied to the background-colour drop-down and its
    ''' picker.
    ''' </summary>
    Private Sub OnBackColorPickerResized(sender As Object, e As ColorPicker.HostSizeChangedEventArgs) Handles DropDownBackColorPicker.HostSizeChanged
        Try
            Dim th As ToolStripControlHost = TryCast(FontBackColorButton.DropDown.Items(0), ToolStripControlHost)
            If th IsNot Nothing Then
                DropDownBackColorPicker.Size = e.Size
                th.AutoSize = False
                th.Size = e.Size
                Dim top As ToolStripDropDown = FontBackColorButton.DropDown
                top.AutoSize = False
                top.Size = New Size(th.Size.Width + top.Padding.Left * 2, th.Size.Height + top.Padding.Top + top.Padding.Bottom)
                DropDownBackColorPicker.Location = New Point(CInt(AppUtilities.ScaleDpi(8.0F)), 0)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetText("", 58102), "", False)
        End Try
    End Sub


    ''' <summary>
    ''' When either picker's common dialog closes, the lightbox is hidden and the form is focused
    ''' and repainted, so it draws normally again.
    ''' </summary>
    Private Sub RefreshAfterLayout(sender As Object, e As EventArgs) Handles DropDownForeColorPicker.CommonDialogClose, DropDownBackColorPicker.CommonDialogClose
        SetLightboxVisible(False, True, 0)
        Me.Focus()
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Runs after the drop-down is shown. The picker takes focus here so that a later loss of focus
    ''' raises HasLostFocus and closes the menu.
    ''' </summary>
    Private Sub FocusBackColorPicker(sender As Object, e As EventArgs) Handles FontBackColorButton.DropDownOpened
        DropDownBackColorPicker.Focus()
        DropDownBackColorPicker.SelectedColor = m_oLastTextBackColor
    End Sub


    ''' <summary>
    ''' Runs before the drop-down is shown. It loads the document's colours and resets the picker to
    ''' the last background colour, so each opening starts from current data.
    ''' </summary>
    Private Sub ResetBackColorPicker(sender As Object, e As EventArgs) Handles FontBackColorButton.DropDownOpening
        DropDownBackColorPicker.DocumentColors = Document.GetDocumentColors()
        DropDownBackColorPicker.Reset(m_oLastTextBackColor)
    End Sub


    Private Sub FocusForeColorPicker(sender As Object, e As EventArgs) Handles FontForeColorButton.DropDownOpened
        DropDownForeColorPicker.Focus()
        DropDownForeColorPicker.SelectedColor = m_oLastTextForeColor
    End Sub


    Private Sub ResetForeColorPicker(sender As Object, e As EventArgs) Handles FontForeColorButton.DropDownOpening
        DropDownForeColorPicker.DocumentColors = Document.GetDocumentColors()
        DropDownForeColorPicker.Reset(m_oLastTextForeColor)
    End Sub


    ''' <summary>
    ''' AutoClose is off for these menus, so this handler is what closes them.
    ''' </summary>
    Private Sub CloseForeColorDropDown(sender As Object, e As EventArgs) Handles DropDownForeColorPicker.HasLostFocus
        DirectCast(FontForeColorButton.DropDown, ToolStripDropDownMenu).Close()
    End Sub


    Private Sub CloseBackColorDropDown(sender As Object, e As EventArgs) Handles DropDownBackColorPicker.HasLostFocus
        DirectCast(FontBackColorButton.DropDown, ToolStripDropDownMenu).Close()
    End Sub

End Class
