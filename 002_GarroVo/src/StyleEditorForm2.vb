''' <summary>
''' Dialog that lets the user edit a copy of a button block style and hand the copy back on OK. The
''' constructor copies the style and fills in any missing border, title or subtitle settings, so the
''' later steps can read them without checking for Nothing. Load sets up the control ranges and
''' lists, then copies the working style into the controls. The OK handler reads every control back
''' into that copy and publishes it as ResultStyle. Cancel and the title-bar close button leave the
''' result empty. The roundness track bar and numeric box mirror each other, and a shared flag stops
''' each one from updating the other again.
''' </summary>
Friend Class StyleEditorForm2
    ''' <summary>
    ''' Width of CurrentAutoScaleDimensions, recorded when the form loads.
    ''' </summary>
    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    ''' <summary>
    ''' Same reference as InitialStyle: the caller's style, which the dialog never writes to.
    ''' </summary>
    Private m_oInitStyle As BlockStyle
    ''' <summary>
    ''' Set only at the end of Load; until then RoundnessBox_ValueChanged ignores changes, so
    ''' loading values does not move the track bar.
    ''' </summary>
    Private m_bLoaded As Boolean
    ''' <summary>
    ''' Guard held during one roundness sync so the other control's handler returns instead of
    ''' writing back.
    ''' </summary>
    Private m_bRoundnessUpdating As Boolean
    ''' <summary>
    ''' WithEvents lets methods handle this timer's events through Handles clauses.
    ''' </summary>
    Private WithEvents m_oTmrPreviewUpdate As System.Windows.Forms.Timer
    Private m_ePreviewPanelbackground As AppUtilities.ThemeShade
    Private m_tRcPanelBackgroundDark As Rectangle
    Private m_tRcPanelBackgroundNorm As Rectangle
    Private m_tRcPanelBackgroundLite As Rectangle

    ''' <summary>
    ''' Read-only auto-property, so it can be assigned only in the constructor or an initializer.
    ''' </summary>
    Public ReadOnly Property InitialStyle As BlockStyle

    Private ReadOnly Property PreviewContent As ButtonElement

    ''' <summary>The working copy that the controls edit; OK hands it back (ResultStyle).</summary>
    Private m_oStyle As BlockStyle
    ''' <summary>
    ''' Stays Nothing unless OK is pressed; it then points at the working copy itself.
    ''' </summary>
    Private m_oResult As BlockStyle

    ''' <summary>Edits a copy of the button style oStyle; the style given stays as it is.</summary>
    Public Sub New(ByVal oStyle As BlockStyle)
        InitializeComponent()
        ' Both fields keep the caller's reference; edits go only to the new object built below.
        InitialStyle = oStyle
        m_oInitStyle = oStyle
        m_oStyle = New BlockStyle
        m_oStyle.CopyFrom(oStyle)
        ' Filled in after the copy because Load and OK dereference BorderStyle, TitleStyle and
        ' SubtitleStyle with no Nothing checks.
        If m_oStyle.BorderStyle Is Nothing Then m_oStyle.BorderStyle = New BorderSettings
        If m_oStyle.TitleStyle Is Nothing Then m_oStyle.TitleStyle = New FontSettings
        If m_oStyle.SubtitleStyle Is Nothing Then m_oStyle.SubtitleStyle = New FontSettings
    End Sub

    ''' <summary>The button style OK took; Nothing after Cancel.</summary>
    Public ReadOnly Property ResultStyle As BlockStyle
        Get
            ' The edited working copy after OK, never the caller's original; Nothing after Cancel.
            Return m_oResult
        End Get
    End Property

    Private Sub StyleEditorForm2_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        ' The maximums are raised before any value is assigned, so each Clamp call below already
        ' sees the limit of 200.
        For Each oNud As NumericUpDown In {Me.BorderSizeBox, Me.RoundnessBox, Me.MarginTopBox, Me.MarginLeftBox, Me.MarginBottomBox, Me.MarginRightBox, Me.InnerMarginHBox, Me.InnerMarginVBox, Me.IconDistanceBox, Me.IconSizeBox, Me.TextSpacingBox}
            oNud.Maximum = 200
        Next
        For Each eStyle As BorderSettings.BorderLineStyle In {BorderSettings.BorderLineStyle.Hidden, BorderSettings.BorderLineStyle.Solid, BorderSettings.BorderLineStyle.Dotted, BorderSettings.BorderLineStyle.Dashed}
            ' The text is the enum name and the Tag holds the enum value; Load selects and OK
            ' reads the item by that Tag.
            Me.BorderStyleCombo.Items.Add(New FontListItem(eStyle.ToString) With {.Tag = eStyle})
        Next
        ' DropDownList allows only the four listed styles, never typed text.
        Me.BorderStyleCombo.DropDownStyle = ComboBoxStyle.DropDownList
        ' Range(8, 41) yields 41 sizes, 8 through 48 inclusive, shared by both size lists.
        Dim aiSizes As Integer() = Enumerable.Range(8, 41).ToArray
        StyleEditorForm.Fill(Me.TitleFontSizeBox, aiSizes) : StyleEditorForm.Fill(Me.SubtitleFontSizeBox, aiSizes)
        StyleEditorForm.Fill(Me.EffectBox, [Enum].GetValues(GetType(BlockStyle.TitleEffect)))
        StyleEditorForm.Fill(Me.TitleAntiAliasBox, [Enum].GetValues(GetType(BlockStyle.AntialiasMode)))
        StyleEditorForm.Fill(Me.SubtitleAntiAliasBox, [Enum].GetValues(GetType(BlockStyle.AntialiasMode)))
        StyleEditorForm.Fill(Me.TextAlignBox, [Enum].GetValues(GetType(BlockStyle.TextAlignment)))
        StyleEditorForm.Fill(Me.IconPositionBox, [Enum].GetValues(GetType(BlockStyle.IconSide)))
        For Each oFamily As FontFamily In FontFamily.Families
            Me.TitleFontCombo.Items.Add(New FontListItem(oFamily.Name, True))
            Me.SubtitleFontCombo.Items.Add(New FontListItem(oFamily.Name, True))
        Next

        With m_oStyle
            For Each oItem As FontListItem In Me.BorderStyleCombo.Items
                ' If no Tag matches, nothing is selected, and OK then keeps the style's existing
                ' border style.
                If CType(oItem.Tag, BorderSettings.BorderLineStyle) = .BorderStyle.BorderStyle Then Me.BorderStyleCombo.SelectedItem = oItem
            Next
            Me.BorderColorPicker.SelectedColor = .BorderStyle.BorderColor
            Me.BorderSizeBox.Value = StyleEditorForm.Clamp(Me.BorderSizeBox, .BorderStyle.BorderSize)
            Me.RoundnessBox.Value = StyleEditorForm.Clamp(Me.RoundnessBox, .BorderStyle.Roundness)
            Me.InnerMarginHBox.Value = StyleEditorForm.Clamp(Me.InnerMarginHBox, .BorderStyle.MarginHorizontal)
            Me.InnerMarginVBox.Value = StyleEditorForm.Clamp(Me.InnerMarginVBox, .BorderStyle.MarginVertical)
            Me.MarginTopBox.Value = StyleEditorForm.Clamp(Me.MarginTopBox, .OuterMargins.Top)
            Me.MarginLeftBox.Value = StyleEditorForm.Clamp(Me.MarginLeftBox, .OuterMargins.Left)
            Me.MarginBottomBox.Value = StyleEditorForm.Clamp(Me.MarginBottomBox, .OuterMargins.Bottom)
            Me.MarginRightBox.Value = StyleEditorForm.Clamp(Me.MarginRightBox, .OuterMargins.Right)
            ' A Nothing family shows as empty text, and OK leaves the family unchanged when the
            ' text is blank.
            Me.TitleFontCombo.Text = If(.TitleStyle.Family, String.Empty)
            ' The size is matched against the listed sizes; OK writes a size back only when an
            ' item is selected.
            Me.TitleFontSizeBox.SelectedItem = .TitleStyle.Size
            Me.TitleColorPicker.SelectedColor = .TitleStyle.Forecolor
            Me.BackColorPicker.SelectedColor = .TitleStyle.Backcolor
            Me.TitleFontStyleSelector.Effect = .TitleStyle.Effect
            Me.SubtitleFontCombo.Text = If(.SubtitleStyle.Family, String.Empty)
            Me.SubtitleFontSizeBox.SelectedItem = .SubtitleStyle.Size
            Me.SubtitleColorPicker.SelectedColor = .SubtitleStyle.Forecolor
            Me.SubtitleFontStyleSelector.Effect = .SubtitleStyle.Effect
            Me.EffectBox.SelectedItem = .Effect
            Me.TitleAntiAliasBox.SelectedItem = .AntiAliasTitle
            Me.SubtitleAntiAliasBox.SelectedItem = .AntiAliasSubtitle
            Me.TextAlignBox.SelectedItem = .TextAlign
            Me.IconPositionBox.SelectedItem = .IconPosition
            Me.IconColorPicker.SelectedColor = .IconColor
            Me.IconDistanceBox.Value = StyleEditorForm.Clamp(Me.IconDistanceBox, .IconMargin)
            Me.IconSizeBox.Value = StyleEditorForm.Clamp(Me.IconSizeBox, .IconSize)
            Me.TextSpacingBox.Value = StyleEditorForm.Clamp(Me.TextSpacingBox, .TextSpacing)
            Me.ShadowColorPicker.SelectedColor = .ShadowColor
        End With
        ' Set last, so the RoundnessBox change made during loading does not reach the track bar.
        m_bLoaded = True
    End Sub

    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        With m_oStyle
            Dim oItem As FontListItem = TryCast(Me.BorderStyleCombo.SelectedItem, FontListItem)
            ' An empty selection keeps the border style the copy already had.
            If oItem IsNot Nothing Then .BorderStyle.BorderStyle = CType(oItem.Tag, BorderSettings.BorderLineStyle)
            .BorderStyle.BorderColor = Me.BorderColorPicker.SelectedColor
            .BorderStyle.BorderSize = CInt(Me.BorderSizeBox.Value)
            .BorderStyle.Roundness = CInt(Me.RoundnessBox.Value)
            .BorderStyle.MarginHorizontal = CInt(Me.InnerMarginHBox.Value)
            .BorderStyle.MarginVertical = CInt(Me.InnerMarginVBox.Value)
            ' The Padding constructor takes left, top, right, bottom, hence this order of boxes.
            .OuterMargins = New Padding(CInt(Me.MarginLeftBox.Value), CInt(Me.MarginTopBox.Value), CInt(Me.MarginRightBox.Value), CInt(Me.MarginBottomBox.Value))
            ' Blank or whitespace-only text keeps the previous family rather than storing an empty
            ' name.
            If Me.TitleFontCombo.Text.Trim <> String.Empty Then .TitleStyle.Family = Me.TitleFontCombo.Text.Trim
            If Me.TitleFontSizeBox.SelectedItem IsNot Nothing Then .TitleStyle.Size = CInt(Me.TitleFontSizeBox.SelectedItem)
            .TitleStyle.Forecolor = Me.TitleColorPicker.SelectedColor
            .TitleStyle.Backcolor = Me.BackColorPicker.SelectedColor
            .TitleStyle.Effect = Me.TitleFontStyleSelector.Effect
            If Me.SubtitleFontCombo.Text.Trim <> String.Empty Then .SubtitleStyle.Family = Me.SubtitleFontCombo.Text.Trim
            If Me.SubtitleFontSizeBox.SelectedItem IsNot Nothing Then .SubtitleStyle.Size = CInt(Me.SubtitleFontSizeBox.SelectedItem)
            .SubtitleStyle.Forecolor = Me.SubtitleColorPicker.SelectedColor
            .SubtitleStyle.Effect = Me.SubtitleFontStyleSelector.Effect
            ' Here and in the next four lines, a combo with no selection leaves the copied value
            ' as it was.
            If Me.EffectBox.SelectedItem IsNot Nothing Then .Effect = CType(Me.EffectBox.SelectedItem, BlockStyle.TitleEffect)
            If Me.TitleAntiAliasBox.SelectedItem IsNot Nothing Then .AntiAliasTitle = CType(Me.TitleAntiAliasBox.SelectedItem, BlockStyle.AntialiasMode)
            If Me.SubtitleAntiAliasBox.SelectedItem IsNot Nothing Then .AntiAliasSubtitle = CType(Me.SubtitleAntiAliasBox.SelectedItem, BlockStyle.AntialiasMode)
            If Me.TextAlignBox.SelectedItem IsNot Nothing Then .TextAlign = CType(Me.TextAlignBox.SelectedItem, BlockStyle.TextAlignment)
            If Me.IconPositionBox.SelectedItem IsNot Nothing Then .IconPosition = CType(Me.IconPositionBox.SelectedItem, BlockStyle.IconSide)
            .IconColor = Me.IconColorPicker.SelectedColor
            .IconMargin = CInt(Me.IconDistanceBox.Value)
            .IconSize = CInt(Me.IconSizeBox.Value)
            .TextSpacing = CInt(Me.TextSpacingBox.Value)
            .ShadowColor = Me.ShadowColorPicker.SelectedColor
        End With
        ' Hands out the working copy itself; the caller's original stays as it was.
        m_oResult = m_oStyle
        ' The result is set before Close, so ShowDialog returns OK.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by the Cancel label and the title-bar close picture; m_oResult stays Nothing.
    ''' </summary>
    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub RoundnessTrackBar_Scroll(sender As Object, e As EventArgs) Handles RoundnessTrackBar.Scroll
        ' Returns when the box is already pushing its value into this bar.
        If m_bRoundnessUpdating Then Return
        m_bRoundnessUpdating = True
        ' The flag is raised first, so the box's ValueChanged returns at once. For example,
        ' scrolling to 30 sets the box to 30 with no write back to the bar.
        Me.RoundnessBox.Value = StyleEditorForm.Clamp(Me.RoundnessBox, Me.RoundnessTrackBar.Value)
        m_bRoundnessUpdating = False
    End Sub

    Private Sub RoundnessBox_ValueChanged(sender As Object, e As EventArgs) Handles RoundnessBox.ValueChanged
        ' Skips changes made during Load as well as changes caused by the bar's own Scroll
        ' handler.
        If m_bRoundnessUpdating OrElse Not m_bLoaded Then Return
        m_bRoundnessUpdating = True
        ' The box allows up to 200, so its value is fitted to the bar's range. For example, 120
        ' against a Maximum of 50 puts the bar at 50 while the box keeps 120.
        Me.RoundnessTrackBar.Value = Math.Max(Me.RoundnessTrackBar.Minimum, Math.Min(Me.RoundnessTrackBar.Maximum, CInt(Me.RoundnessBox.Value)))
        m_bRoundnessUpdating = False
    End Sub
End Class
