Partial Class LayoutSettingsForm

    ''' <summary>
    ''' Set while Load fills the controls; the change handlers return early until then, since
    ''' setting SelectedItem, Value and Checked in code fires the same events a user edit would.
    ''' </summary>
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_oSocialStyle As IconSettings
    ''' <summary>
    ''' Starts False when the form is created and stays False until set.
    ''' </summary>
    Private m_bLoaded As Boolean
    Private m_iRowHgtCtl As Integer
    Private m_iRowHgtSpc As Integer
    Private m_snLastDpi As Single
    Private m_ePreviewPanelbackground As AppUtilities.ThemeShade
    ''' <summary>
    ''' These three rectangles start as Rectangle.Empty until assigned.
    ''' </summary>
    Private m_tRcPanelBackgroundDark As Rectangle
    Private m_tRcPanelBackgroundNorm As Rectangle
    Private m_tRcPanelBackgroundLite As Rectangle

    ''' <summary>
    ''' Edits the social icons' style oSocialStyle: size, colour scheme and overlay, spacing,
    ''' roundness and margins. OK writes the changes into oSocialStyle; Cancel leaves it as it was.
    ''' </summary>
    Public Sub New(ByVal oSocialStyle As IconSettings)
        InitializeComponent()
        m_oSocialStyle = oSocialStyle
    End Sub

    Private Sub LayoutSettingsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        Me.SizeCombo.DropDownStyle = ComboBoxStyle.DropDownList
        For Each eSize As IconSettings.IconSizeOption In [Enum].GetValues(GetType(IconSettings.IconSizeOption))
            Me.SizeCombo.Items.Add(eSize)
        Next
        Me.SchemeCombo.DropDownStyle = ComboBoxStyle.DropDownList
        For Each eScheme As IconSettings.IconColorScheme In [Enum].GetValues(GetType(IconSettings.IconColorScheme))
            Me.SchemeCombo.Items.Add(eScheme)
        Next
        Me.RoundnessTrackBar.Minimum = 0
        Me.RoundnessTrackBar.Maximum = 50
        ' The maxima are raised before any value is assigned, because NumericUpDown throws when
        ' Value goes above Maximum, which is 100 by default.
        For Each oNud As NumericUpDown In {Me.GapUpDown, Me.MarginTopUpDown, Me.MarginLeftUpDown, Me.MarginBottomUpDown, Me.MarginRightUpDown}
            oNud.Maximum = 200
        Next
        With m_oSocialStyle
            Me.SizeCombo.SelectedItem = .Size
            Me.SchemeCombo.SelectedItem = .ColorScheme
            Me.OverlayColorPicker.SelectedColor = .ColorOverlay
            ' Stored values are clamped into each control's range so that assigning them cannot
            ' throw. For example, a Spacing of 250 shows as 200 and one of -5 shows as 0, and
            ' saving with OK then writes the clamped number.
            Me.GapUpDown.Value = Math.Max(0, Math.Min(200, .Spacing))
            Me.RoundnessTrackBar.Value = Math.Max(0, Math.Min(50, .Roundness))
            Me.MarginTopUpDown.Value = Math.Max(0, Math.Min(200, .OuterMargins.Top))
            Me.MarginLeftUpDown.Value = Math.Max(0, Math.Min(200, .OuterMargins.Left))
            Me.MarginBottomUpDown.Value = Math.Max(0, Math.Min(200, .OuterMargins.Bottom))
            Me.MarginRightUpDown.Value = Math.Max(0, Math.Min(200, .OuterMargins.Right))
            ' Padding.All returns -1 when the four sides differ, so the box starts ticked only
            ' when all margins are equal.
            Me.MarginCheck.Checked = (.OuterMargins.All >= 0)
        End With
        ' Set directly because SchemeCombo_SelectedIndexChanged is still blocked by m_bLoaded at
        ' this point.
        Me.OverlayColorPicker.Enabled = (m_oSocialStyle.ColorScheme = IconSettings.IconColorScheme.Monochrome)
        m_bLoaded = True
    End Sub

    ''' <summary>The overlay colour applies to monochrome icons.</summary>
    Private Sub SchemeCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SchemeCombo.SelectedIndexChanged
        If m_bLoaded Then Me.OverlayColorPicker.Enabled = (CType(Me.SchemeCombo.SelectedItem, IconSettings.IconColorScheme) = IconSettings.IconColorScheme.Monochrome)
    End Sub

    ''' <summary>With one margin for all sides, the top margin sets the others.</summary>
    Private Sub MarginTopUpDown_ValueChanged(sender As Object, e As EventArgs) Handles MarginTopUpDown.ValueChanged, MarginCheck.CheckedChanged
        ' Also handles MarginCheck.CheckedChanged, so ticking the box copies the current top
        ' margin at once. Unticking it changes nothing.
        If Not m_bLoaded OrElse Not Me.MarginCheck.Checked Then Return
        AppUtilities.CopyValue(Me.MarginTopUpDown, Me.MarginLeftUpDown, Me.MarginBottomUpDown, Me.MarginRightUpDown)
    End Sub

    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        With m_oSocialStyle
            ' The Nothing checks keep the old value when the combo has no selection, as happens
            ' when the stored value was not among the listed enum values.
            If Me.SizeCombo.SelectedItem IsNot Nothing Then .Size = CType(Me.SizeCombo.SelectedItem, IconSettings.IconSizeOption)
            If Me.SchemeCombo.SelectedItem IsNot Nothing Then .ColorScheme = CType(Me.SchemeCombo.SelectedItem, IconSettings.IconColorScheme)
            .ColorOverlay = Me.OverlayColorPicker.SelectedColor
            .Spacing = CInt(Me.GapUpDown.Value)
            .Roundness = Me.RoundnessTrackBar.Value
            ' The Padding constructor takes left, top, right, bottom in that order. The
            ' single-margin box itself is not stored; only the four sides are.
            .OuterMargins = New Padding(CInt(Me.MarginLeftUpDown.Value), CInt(Me.MarginTopUpDown.Value), CInt(Me.MarginRightUpDown.Value), CInt(Me.MarginBottomUpDown.Value))
        End With
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' The title-bar close picture also cancels. Only lblOk_MouseDown writes to m_oSocialStyle, so
    ''' every other exit leaves it unchanged.
    ''' </summary>
    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
