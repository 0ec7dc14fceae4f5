Option Explicit On
Option Strict Off

Partial Friend Class ColorPickerForm
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_oHSL As HslColor
    Private m_oRGB As Color
    ''' <summary>
    ''' Set in the constructor to True only when the starting colour had alpha 0; m_oRGB itself is
    ''' always kept opaque.
    ''' </summary>
    Private m_bInitTrans As Boolean

    ''' <summary>
    ''' Single holds fractional DPI values without rounding; it is zero until assigned.
    ''' </summary>
    Private m_snLastDpi As Single

    ''' <summary>
    ''' Re-entrancy guard: ShowColor sets it while it writes into the text boxes, so the TextChanged
    ''' handlers those writes raise return at once instead of rebuilding the colour from
    ''' half-updated boxes.
    ''' </summary>
    Private m_bEditHSL As Boolean

    ''' <summary>The colour that OK took, as HTML (#RRGGBB); empty until OK.</summary>
    Private m_sColorHtml As String = String.Empty

    ''' <summary>Picks a colour for the document oHtml, starting from clrInit.</summary>
    Public Sub New(ByVal oHtml As NewsletterEditor, ByVal clrInit As Color)
        InitializeComponent()
        m_bInitTrans = (clrInit.A = 0)
        ' Alpha is forced to 255, so ColorTranslator.ToHtml later yields #RRGGBB; whether the
        ' start was transparent is kept only in m_bInitTrans.
        m_oRGB = Color.FromArgb(255, clrInit)
    End Sub

    Public ReadOnly Property ColorHtml As String
        Get
            Return m_sColorHtml
        End Get
    End Property

    Private Sub ColorPickerForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        ' OriginalLabel keeps the opaque starting colour, and clicking it restores that colour.
        Me.OriginalLabel.BackColor = m_oRGB
        ShowColor(m_oRGB, Nothing)
    End Sub

    ''' <summary>Shows clr in the swatch and in every box but oSource, the one being typed in.</summary>
    Private Sub ShowColor(ByVal clr As Color, ByVal oSource As Control)
        m_oRGB = clr
        ' GetHue gives degrees from 0 to 360, while GetSaturation and GetBrightness give HSL
        ' saturation and lightness from 0 to 1.
        m_oHSL = New HslColor With {.Hue = clr.GetHue(), .Saturation = clr.GetSaturation(), .Lightness = clr.GetBrightness()}
        m_bEditHSL = True
        ' The box being typed in is skipped, so its text and caret are not replaced while the user
        ' is still typing.
        If oSource IsNot Me.RedTextBox Then Me.RedTextBox.Text = CStr(clr.R)
        If oSource IsNot Me.GreenTextBox Then Me.GreenTextBox.Text = CStr(clr.G)
        If oSource IsNot Me.BlueTextBox Then Me.BlueTextBox.Text = CStr(clr.B)
        If oSource IsNot Me.HueTextBox Then Me.HueTextBox.Text = CStr(CInt(m_oHSL.Hue))
        ' Saturation and lightness are shown as percentages, e.g. 0.5 becomes 50.
        If oSource IsNot Me.SaturationTextBox Then Me.SaturationTextBox.Text = CStr(CInt(m_oHSL.Saturation * 100))
        If oSource IsNot Me.BrightnessTextBox Then Me.BrightnessTextBox.Text = CStr(CInt(m_oHSL.Lightness * 100))
        If oSource IsNot Me.HtmlTextBox Then Me.HtmlTextBox.Text = ColorTranslator.ToHtml(clr)
        m_bEditHSL = False
        Me.ColorBox.BackColor = clr
    End Sub

    Private Shared Function Channel(ByVal oBox As TextBox, ByVal iMax As Integer) As Integer
        ' Val reads only a leading number and gives 0 for text with no number, so "abc" gives 0,
        ' "300" with iMax 255 gives 255 and "-5" gives 0; CInt then rounds any fraction to the
        ' nearest even integer.
        Return CInt(Math.Max(0, Math.Min(iMax, Val(oBox.Text))))
    End Function

    Private Sub Rgb_TextChanged(sender As Object, e As EventArgs) Handles RedTextBox.TextChanged, GreenTextBox.TextChanged, BlueTextBox.TextChanged
        If m_bEditHSL Then Return
        ' All three boxes are read again, not only the sender, so one edited channel keeps the
        ' other two.
        ShowColor(Color.FromArgb(Channel(Me.RedTextBox, 255), Channel(Me.GreenTextBox, 255), Channel(Me.BlueTextBox, 255)), DirectCast(sender, Control))
    End Sub

    Private Sub Hsl_TextChanged(sender As Object, e As EventArgs) Handles HueTextBox.TextChanged, SaturationTextBox.TextChanged, BrightnessTextBox.TextChanged
        If m_bEditHSL Then Return
        ' A hue of 360 lands in sector 6 Mod 6 = 0, the same as hue 0.
        ShowColor(FromHsl(Channel(Me.HueTextBox, 360), Channel(Me.SaturationTextBox, 100) / 100.0, Channel(Me.BrightnessTextBox, 100) / 100.0), DirectCast(sender, Control))
    End Sub

    Private Sub HtmlTextBox_TextChanged(sender As Object, e As EventArgs) Handles HtmlTextBox.TextChanged
        If m_bEditHSL Then Return
        Dim s As String = Me.HtmlTextBox.Text.Trim
        ' Only the full six-digit form is accepted, so half-typed text such as "#12" is ignored
        ' instead of reaching FromHtml.
        If Not System.Text.RegularExpressions.Regex.IsMatch(s, "^#[0-9A-Fa-f]{6}$") Then Return
        ShowColor(ColorTranslator.FromHtml(s), Me.HtmlTextBox)
    End Sub

    ''' <summary>The colour of hue dH (degrees), saturation dS and lightness dL (0 to 1).</summary>
    Private Shared Function FromHsl(ByVal dH As Double, ByVal dS As Double, ByVal dL As Double) As Color
        ' Worked example: H 120, S 1, L 0.5 gives C = 1, X = 1 * (1 - |2 Mod 2 - 1|) = 0 and M =
        ' 0; sector 2 sets g = 1, which gives (0, 255, 0).
        Dim dC As Double = (1 - Math.Abs(2 * dL - 1)) * dS
        Dim dX As Double = dC * (1 - Math.Abs((dH / 60) Mod 2 - 1))
        Dim dM As Double = dL - dC / 2
        Dim r, g, b As Double
        Select Case CInt(Math.Floor(dH / 60)) Mod 6
            Case 0 : r = dC : g = dX
            Case 1 : r = dX : g = dC
            Case 2 : g = dC : b = dX
            Case 3 : g = dX : b = dC
            Case 4 : r = dX : b = dC
            Case Else : r = dC : b = dX
        End Select
        ' The inputs are clamped by Channel, so each sum stays between 0 and 1 before scaling to 0
        ' to 255.
        Return Color.FromArgb(CInt((r + dM) * 255), CInt((g + dM) * 255), CInt((b + dM) * 255))
    End Function

    Private Sub OriginalLabel_Click(sender As Object, e As EventArgs) Handles OriginalLabel.Click
        ShowColor(Me.OriginalLabel.BackColor, Nothing)
    End Sub

    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        ' ColorHtml is filled only here, so a cancelled dialog leaves it empty.
        m_sColorHtml = ColorTranslator.ToHtml(m_oRGB)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
