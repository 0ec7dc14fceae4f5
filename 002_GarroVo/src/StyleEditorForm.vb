Imports easyHTML
Imports Microsoft.Office.Interop

Partial Class StyleEditorForm

    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    ''' <summary>
    ''' The button being edited. GetButton(False) writes the control values straight into this
    ''' object, and the Load handler reads its initial values from it.
    ''' </summary>
    Private m_oInitButton As ButtonElement

    ''' <summary>
    ''' The style used for a button whose Style is Nothing. It is only copied from, so edits never
    ''' reach the shared default object.
    ''' </summary>
    Private m_oDefaultStyle As BlockStyle

    Private m_tPreviewBackcolor As Color

    ''' <summary>
    ''' Set True only at the end of Load. The SizeModeCombo and RoundnessInput handlers stay
    ''' inactive until then, so filling the controls from the button does not trigger their syncing.
    ''' </summary>
    Private m_bLoaded As Boolean
    Private m_bShown As Boolean
    ''' <summary>
    ''' Guards against re-entry while RoundnessSlider and RoundnessInput copy values into each
    ''' other. Without it, each change would raise the other control's event and bounce back.
    ''' </summary>
    Private m_bRoundnessUpdating As Boolean
    ''' <summary>
    ''' Declared WithEvents so a method can handle its Tick event through a Handles clause.
    ''' </summary>
    Private WithEvents m_oTmrTextUpdate As System.Windows.Forms.Timer
    ''' <summary>
    ''' 0 means the text tab is shown and 1 means the general tab, as set by Tab_Click.
    ''' </summary>
    Private m_iSelTab As Integer
    Private m_sLastIconSearchTerms As String

    ''' <summary>
    ''' Edits the button oButton: its texts, link and look. oDefaultStyle is the style a button
    ''' without one takes; tPreviewBackcolor the colour behind it. The button changes only when the
    ''' caller takes GetButton(False) after OK.
    ''' </summary>
    Public Sub New(ByVal oButton As ButtonElement, ByVal oDefaultStyle As BlockStyle, ByVal tPreviewBackcolor As Color)
        InitializeComponent()
        m_oInitButton = oButton
        m_oDefaultStyle = oDefaultStyle
        m_tPreviewBackcolor = tPreviewBackcolor
    End Sub

    ''' <summary>
    ''' The button as the controls set it: bPreview gives a separate copy (for a preview), else the
    ''' button given takes the settings and is handed back. GetEditedButton reads the same.
    ''' </summary>
    Public Function GetButton(ByVal bPreview As Boolean) As ButtonElement
        ' Without a preview, the caller's own button is modified and returned, not a copy.
        Dim oButton As ButtonElement = m_oInitButton
        If bPreview Then
            ' A preview gets a new button with its own style copied from the initial or default
            ' style, so the edited button is left untouched. ReadControls then fills in the texts,
            ' link and sizing fields.
            oButton = New ButtonElement With {.Style = New BlockStyle}
            oButton.Style.CopyFrom(StyleOf(m_oInitButton))
        ElseIf oButton.Style Is Nothing Then
            oButton.Style = New BlockStyle
            oButton.Style.CopyFrom(m_oDefaultStyle)
        End If
        ' ReadControls needs oButton.Style to be set, which both branches above guarantee except
        ' for the plain case where the button already has a style.
        ReadControls(oButton)
        Return oButton
    End Function

    Public Function GetEditedButton(ByVal bPreview As Boolean) As ButtonElement
        Return GetButton(bPreview)
    End Function

    ''' <summary>
    ''' Returns Nothing only when both the button's style and the default style are Nothing.
    ''' </summary>
    Private Function StyleOf(ByVal oButton As ButtonElement) As BlockStyle
        Return If(oButton.Style, m_oDefaultStyle)
    End Function

    ''' <summary>
    ''' DropDownList limits the choice to the listed values. Items are appended, not replaced, so
    ''' calling this twice on the same box lists every value twice.
    ''' </summary>
    Friend Shared Sub Fill(ByVal oBox As ComboBox, ByVal oValues As IEnumerable)
        oBox.DropDownStyle = ComboBoxStyle.DropDownList
        For Each o As Object In oValues
            oBox.Items.Add(o)
        Next
    End Sub

    ''' <summary>
    ''' Keeps a value inside the control's range, because assigning an out-of-range Value to a
    ''' NumericUpDown throws. For example, with Maximum 200, a value of 350 becomes 200; with
    ''' Minimum 0, -5 becomes 0.
    ''' </summary>
    Friend Shared Function Clamp(ByVal oNud As NumericUpDown, ByVal iValue As Integer) As Decimal
        Return Math.Max(oNud.Minimum, Math.Min(oNud.Maximum, CDec(iValue)))
    End Function

    Private Sub StyleEditorForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        ' The maximums are raised before any value is assigned below, so Clamp trims against 200
        ' rather than the designer's limit.
        For Each oNud As NumericUpDown In {Me.BorderSizeInput, Me.RoundnessInput, Me.MarginTopInput, Me.MarginLeftInput, Me.MarginBottomInput, Me.MarginRightInput, Me.InnerMarginHorizontalInput, Me.InnerMarginVerticalInput, Me.IconMarginInput, Me.IconSizeInput, Me.TextSpacingInput}
            oNud.Maximum = 200
        Next
        Me.FixedWidthInput.Maximum = 2000
        ' Each entry shows the enum name and keeps the enum value in Tag, which Load and
        ' ReadControls compare and read back.
        For Each eStyle As BorderSettings.BorderLineStyle In {BorderSettings.BorderLineStyle.Hidden, BorderSettings.BorderLineStyle.Solid, BorderSettings.BorderLineStyle.Dotted, BorderSettings.BorderLineStyle.Dashed}
            Me.BorderStylePicker.Items.Add(New FontListItem(eStyle.ToString) With {.Tag = eStyle})
        Next
        Me.BorderStylePicker.DropDownStyle = ComboBoxStyle.DropDownList
        ' Range(8, 41) yields the 41 integers from 8 to 48 inclusive.
        Dim aiSizes As Integer() = Enumerable.Range(8, 41).ToArray
        Fill(Me.TitleSizeCombo, aiSizes) : Fill(Me.SubtitleSizeCombo, aiSizes)
        Fill(Me.EffectCombo, [Enum].GetValues(GetType(BlockStyle.TitleEffect)))
        Fill(Me.TitleAntiAliasCombo, [Enum].GetValues(GetType(BlockStyle.AntialiasMode)))
        Fill(Me.SubtitleAntiAliasCombo, [Enum].GetValues(GetType(BlockStyle.AntialiasMode)))
        Fill(Me.TextAlignCombo, [Enum].GetValues(GetType(BlockStyle.TextAlignment)))
        Fill(Me.IconPositionCombo, [Enum].GetValues(GetType(BlockStyle.IconSide)))
        Fill(Me.SizeModeCombo, [Enum].GetValues(GetType(ButtonElement.ContentSizeMode)))
        For Each oFamily As FontFamily In FontFamily.Families
            Me.TitleFontPicker.Items.Add(New FontListItem(oFamily.Name, True))
            Me.SubtitleFontPicker.Items.Add(New FontListItem(oFamily.Name, True))
        Next

        With m_oInitButton
            Me.TitleTextEditor.Text = .TextTitle
            Me.SubtitleTextEditor.Text = .TextSubtitle
            Me.LinkInput.LinkText = .Link
            Me.HtmlTitleInput.Text = .Title
            Me.chkNewWindow.Checked = .TargetBlank
            Me.chkEmbed.Checked = .Embed
            ' Setting this raises SelectedIndexChanged, but the handler returns while m_bLoaded is
            ' False. FixedWidthInput.Enabled is therefore set directly at the end of Load.
            Me.SizeModeCombo.SelectedItem = .SizeMode
            Me.FixedWidthInput.Value = Clamp(Me.FixedWidthInput, .FixedWidth)
        End With
        ' Border, margin, font and icon values are only loaded when some style exists. Otherwise
        ' the controls keep their designer values, and ReadControls later writes those values into
        ' the new style.
        Dim oStyle As BlockStyle = StyleOf(m_oInitButton)
        If oStyle IsNot Nothing Then
            With oStyle
                If .BorderStyle IsNot Nothing Then
                    ' Selects the entry whose Tag equals the stored line style. If nothing
                    ' matches, the selection stays empty and ReadControls keeps the existing line
                    ' style.
                    For Each oItem As FontListItem In Me.BorderStylePicker.Items
                        If CType(oItem.Tag, BorderSettings.BorderLineStyle) = .BorderStyle.BorderStyle Then Me.BorderStylePicker.SelectedItem = oItem
                    Next
                    Me.BorderColorPicker.SelectedColor = .BorderStyle.BorderColor
                    Me.BorderSizeInput.Value = Clamp(Me.BorderSizeInput, .BorderStyle.BorderSize)
                    ' The ValueChanged handler returns early here because m_bLoaded is still
                    ' False, so only the number box is set.
                    Me.RoundnessInput.Value = Clamp(Me.RoundnessInput, .BorderStyle.Roundness)
                    Me.InnerMarginHorizontalInput.Value = Clamp(Me.InnerMarginHorizontalInput, .BorderStyle.MarginHorizontal)
                    Me.InnerMarginVerticalInput.Value = Clamp(Me.InnerMarginVerticalInput, .BorderStyle.MarginVertical)
                End If
                Me.MarginTopInput.Value = Clamp(Me.MarginTopInput, .OuterMargins.Top)
                Me.MarginLeftInput.Value = Clamp(Me.MarginLeftInput, .OuterMargins.Left)
                Me.MarginBottomInput.Value = Clamp(Me.MarginBottomInput, .OuterMargins.Bottom)
                Me.MarginRightInput.Value = Clamp(Me.MarginRightInput, .OuterMargins.Right)
                If .TitleStyle IsNot Nothing Then
                    ' A Nothing family shows as empty text. ReadControls treats blank text as
                    ' "keep the current family".
                    Me.TitleFontPicker.Text = If(.TitleStyle.Family, String.Empty)
                    ' The list holds boxed Integers from 8 to 48, so only a stored size in that
                    ' range finds a matching entry to select.
                    Me.TitleSizeCombo.SelectedItem = .TitleStyle.Size
                    Me.TitleColorPicker.SelectedColor = .TitleStyle.Forecolor
                    ' This picker feeds TitleStyle.Backcolor, and ReadControls writes it back to
                    ' the same property.
                    Me.BackColorPicker.SelectedColor = .TitleStyle.Backcolor
                    Me.TitleStyleSelector.Effect = .TitleStyle.Effect
                End If
                If .SubtitleStyle IsNot Nothing Then
                    Me.SubtitleFontPicker.Text = If(.SubtitleStyle.Family, String.Empty)
                    Me.SubtitleSizeCombo.SelectedItem = .SubtitleStyle.Size
                    Me.SubtitleColorPicker.SelectedColor = .SubtitleStyle.Forecolor
                    Me.SubtitleStyleSelector.Effect = .SubtitleStyle.Effect
                End If
                Me.EffectCombo.SelectedItem = .Effect
                Me.TitleAntiAliasCombo.SelectedItem = .AntiAliasTitle
                Me.SubtitleAntiAliasCombo.SelectedItem = .AntiAliasSubtitle
                Me.TextAlignCombo.SelectedItem = .TextAlign
                Me.IconPositionCombo.SelectedItem = .IconPosition
                Me.IconColorPicker.SelectedColor = .IconColor
                Me.IconMarginInput.Value = Clamp(Me.IconMarginInput, .IconMargin)
                Me.IconSizeInput.Value = Clamp(Me.IconSizeInput, .IconSize)
                Me.TextSpacingInput.Value = Clamp(Me.TextSpacingInput, .TextSpacing)
                Me.ShadowColorPicker.SelectedColor = .ShadowColor
            End With
        End If
        Me.PreviewPanel.BackColor = m_tPreviewBackcolor
        Me.FixedWidthInput.Enabled = (m_oInitButton.SizeMode = ButtonElement.ContentSizeMode.Fixed)
        m_bLoaded = True
    End Sub

    ''' <summary>Writes the controls into oButton and its style.</summary>
    Private Sub ReadControls(ByVal oButton As ButtonElement)
        ' Every scalar field is overwritten from the controls. For example, a Nothing link becomes
        ' "" and surrounding spaces are trimmed.
        With oButton
            .TextTitle = Me.TitleTextEditor.Text
            .TextSubtitle = Me.SubtitleTextEditor.Text
            .Link = If(Me.LinkInput.LinkText, String.Empty).Trim
            .Title = Me.HtmlTitleInput.Text
            .TargetBlank = Me.chkNewWindow.Checked
            .Embed = Me.chkEmbed.Checked
            ' When no entry is selected, the button keeps its current size mode instead of being
            ' cast from Nothing. The same rule applies to the other combo boxes below.
            If Me.SizeModeCombo.SelectedItem IsNot Nothing Then .SizeMode = CType(Me.SizeModeCombo.SelectedItem, ButtonElement.ContentSizeMode)
            .FixedWidth = CInt(Me.FixedWidthInput.Value)
        End With
        With oButton.Style
            ' Missing sub-settings are created first, so the property assignments below never hit
            ' Nothing.
            If .BorderStyle Is Nothing Then .BorderStyle = New BorderSettings
            If .TitleStyle Is Nothing Then .TitleStyle = New FontSettings
            If .SubtitleStyle Is Nothing Then .SubtitleStyle = New FontSettings
            ' TryCast returns Nothing when no entry is selected, and the current line style is
            ' then kept.
            Dim oItem As FontListItem = TryCast(Me.BorderStylePicker.SelectedItem, FontListItem)
            If oItem IsNot Nothing Then .BorderStyle.BorderStyle = CType(oItem.Tag, BorderSettings.BorderLineStyle)
            .BorderStyle.BorderColor = Me.BorderColorPicker.SelectedColor
            .BorderStyle.BorderSize = CInt(Me.BorderSizeInput.Value)
            .BorderStyle.Roundness = CInt(Me.RoundnessInput.Value)
            .BorderStyle.MarginHorizontal = CInt(Me.InnerMarginHorizontalInput.Value)
            .BorderStyle.MarginVertical = CInt(Me.InnerMarginVerticalInput.Value)
            ' Padding takes its arguments in the order left, top, right, bottom, which is why the
            ' inputs appear in that order here.
            .OuterMargins = New Padding(CInt(Me.MarginLeftInput.Value), CInt(Me.MarginTopInput.Value), CInt(Me.MarginRightInput.Value), CInt(Me.MarginBottomInput.Value))
            ' Blank or whitespace-only font text leaves the stored family as it was.
            If Me.TitleFontPicker.Text.Trim <> String.Empty Then .TitleStyle.Family = Me.TitleFontPicker.Text.Trim
            If Me.TitleSizeCombo.SelectedItem IsNot Nothing Then .TitleStyle.Size = CInt(Me.TitleSizeCombo.SelectedItem)
            .TitleStyle.Forecolor = Me.TitleColorPicker.SelectedColor
            .TitleStyle.Backcolor = Me.BackColorPicker.SelectedColor
            .TitleStyle.Effect = Me.TitleStyleSelector.Effect
            If Me.SubtitleFontPicker.Text.Trim <> String.Empty Then .SubtitleStyle.Family = Me.SubtitleFontPicker.Text.Trim
            If Me.SubtitleSizeCombo.SelectedItem IsNot Nothing Then .SubtitleStyle.Size = CInt(Me.SubtitleSizeCombo.SelectedItem)
            .SubtitleStyle.Forecolor = Me.SubtitleColorPicker.SelectedColor
            .SubtitleStyle.Effect = Me.SubtitleStyleSelector.Effect
            If Me.EffectCombo.SelectedItem IsNot Nothing Then .Effect = CType(Me.EffectCombo.SelectedItem, BlockStyle.TitleEffect)
            If Me.TitleAntiAliasCombo.SelectedItem IsNot Nothing Then .AntiAliasTitle = CType(Me.TitleAntiAliasCombo.SelectedItem, BlockStyle.AntialiasMode)
            If Me.SubtitleAntiAliasCombo.SelectedItem IsNot Nothing Then .AntiAliasSubtitle = CType(Me.SubtitleAntiAliasCombo.SelectedItem, BlockStyle.AntialiasMode)
            If Me.TextAlignCombo.SelectedItem IsNot Nothing Then .TextAlign = CType(Me.TextAlignCombo.SelectedItem, BlockStyle.TextAlignment)
            If Me.IconPositionCombo.SelectedItem IsNot Nothing Then .IconPosition = CType(Me.IconPositionCombo.SelectedItem, BlockStyle.IconSide)
            .IconColor = Me.IconColorPicker.SelectedColor
            .IconMargin = CInt(Me.IconMarginInput.Value)
            .IconSize = CInt(Me.IconSizeInput.Value)
            .TextSpacing = CInt(Me.TextSpacingInput.Value)
            .ShadowColor = Me.ShadowColorPicker.SelectedColor
        End With
    End Sub

    Private Sub SizeModeCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SizeModeCombo.SelectedIndexChanged
        ' Fixed width can only be edited while the Fixed size mode is selected.
        If m_bLoaded Then Me.FixedWidthInput.Enabled = (CType(Me.SizeModeCombo.SelectedItem, ButtonElement.ContentSizeMode) = ButtonElement.ContentSizeMode.Fixed)
    End Sub

    Private Sub RoundnessSlider_Scroll(sender As Object, e As EventArgs) Handles RoundnessSlider.Scroll
        If m_bRoundnessUpdating Then Return
        m_bRoundnessUpdating = True
        ' Clamp keeps the slider's value inside the number box's range before it is assigned.
        Me.RoundnessInput.Value = Clamp(Me.RoundnessInput, Me.RoundnessSlider.Value)
        m_bRoundnessUpdating = False
    End Sub

    Private Sub RoundnessInput_ValueChanged(sender As Object, e As EventArgs) Handles RoundnessInput.ValueChanged
        If m_bRoundnessUpdating OrElse Not m_bLoaded Then Return
        m_bRoundnessUpdating = True
        ' The number box can allow values beyond the slider's range, so its value is clamped into
        ' the slider's Minimum to Maximum. For example, if the slider's Maximum were 50, an input
        ' of 120 would move the slider to 50 and leave the box at 120.
        Me.RoundnessSlider.Value = Math.Max(Me.RoundnessSlider.Minimum, Math.Min(Me.RoundnessSlider.Maximum, CInt(Me.RoundnessInput.Value)))
        m_bRoundnessUpdating = False
    End Sub

    Private Sub Tab_Click(sender As Object, e As EventArgs) Handles TextTabLabel.Click, GeneralTabLabel.Click
        ' Any sender other than TextTabLabel selects the general tab, and exactly one of the two
        ' panels is visible afterwards.
        m_iSelTab = If(sender Is Me.TextTabLabel, 0, 1)
        Me.tlpText.Visible = (m_iSelTab = 0)
        Me.tlpGeneral.Visible = (m_iSelTab = 1)
    End Sub

    Private Sub OkLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles OkLabel.MouseDown
        ' The caller checks for OK before calling GetButton(False). Closing happens on mouse
        ' press, not on click.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub EscLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles EscLabel.MouseDown, TitleClosePicture.MouseDown
        ' Both the Esc label and the title-bar picture cancel. The button is unchanged because
        ' only GetButton writes into it.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
