' Owner-draws WinForms tooltips as white text on a dark grey fill, sizes their popups to match,
' and offers one image helper. DrawBalloonTip, for a ToolTip's Draw event, paints plain centered
' text when no ToolTip is given, otherwise an optional icon, a bold title two points larger than
' the body font, and the body, mirrored for right-to-left. MeasurePopupSize, for the Popup event,
' measures with the same title font so the drawn parts fit. All text goes through
' DrawFormattedText, which maps StringFormat settings to TextRenderer flags; ApplyExifOrientation
' rotates an image from its EXIF tag.
Imports System.Windows.Forms, System.Drawing, System.Drawing.Imaging

Friend Module ToolTipRenderer

    Private Const BaseTipWidth As Integer = 540
    Private Const BaseTipMaxWidth As Integer = 280
    Private Const BaseTipHeight As Integer = 170

    Public Tips As New List(Of String)

    ''' <summary>
    ''' Paints from the outside in: fill e.Bounds, pick the icon, draw icon and title at the top
    ''' margin, then the body below the measured title height. Any exception is caught and dropped,
    ''' so a failure leaves whatever was already painted.
    ''' </summary>
    Public Sub DrawBalloonTip(ByVal e As DrawToolTipEventArgs, _
                              ByVal textFont As Font, Optional ByVal tip As ToolTip = Nothing)
        ' Never assigned, so it keeps the default Color, which equals Color.Empty;
        ' DrawFormattedText then draws without a background and the grey fill shows through.
        Dim backColor As Color
        Try
            Select Case True
                Case tip Is Nothing
                    FillAndDrawCenteredText(e.Graphics, e.ToolTipText, textFont, e.Bounds)
                Case Else
                    ' Pixel units so e.Bounds and the DPI-scaled offsets share one unit.
                    e.Graphics.PageUnit = GraphicsUnit.Pixel

                    Using backBrush = New SolidBrush(AppHelpers.DarkGreyColor)
                        e.Graphics.FillRectangle(backBrush, e.Bounds)
                    End Using

                    Using textFormat = New StringFormat
                        Dim icon As Image = Nothing
                        ' ToolTipIcon.None matches no case and leaves icon as Nothing; the layout
                        ' below also checks None to give title and body the full width.
                        Select Case tip.ToolTipIcon
                            Case ToolTipIcon.Error : icon = My.Resources.Resources.ErrorIcon
                            Case ToolTipIcon.Info : icon = My.Resources.Resources.InfoIcon
                            Case ToolTipIcon.Warning : icon = My.Resources.Resources.WarningIcon
                        End Select

                        Dim margin As Integer = AppHelpers.ScaleYToDpi(4)
                        textFormat.LineAlignment = StringAlignment.Near
                        textFormat.Alignment = StringAlignment.Near
                        Dim iconSpace As Integer = AppHelpers.ScaleXToDpi(24)
                        Dim titleSize As SizeF = SizeF.Empty

                        Dim rtlTextTop, textTop As Integer
                        ' Right-to-left layout puts the icon at the right edge and narrows the
                        ' text rectangles on the right; it ends with Exit Sub so the left-to-right
                        ' code below never runs for it.
                        If AppHelpers.IsRightToLeft Then
                            If icon IsNot Nothing Then _
                                e.Graphics.DrawImage(icon, New Rectangle((e.Bounds.Width - icon.Width + AppHelpers.ScaleXToDpi(4)), margin, AppHelpers.ScaleXToDpi(16), AppHelpers.ScaleYToDpi(16)), _
                                                     New Rectangle(0, 0, icon.Width, icon.Height), GraphicsUnit.Pixel)
                            ' DrawFormattedText reads this flag, bit value 1, and adds
                            ' TextFormatFlags.RightToLeft.
                            textFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft

                            ' Length is an Integer used as a condition, so only a non-empty title
                            ' is drawn; an empty one leaves titleSize at SizeF.Empty.
                            If tip.ToolTipTitle.Length Then
                                Using titleFont = New Font(textFont.FontFamily, textFont.Size + 2, FontStyle.Bold)
                                    Dim titleRect As Rectangle
                                    If tip.ToolTipIcon = ToolTipIcon.None Then
                                        titleRect = New Rectangle(0, margin, e.Bounds.Width, e.Bounds.Height)
                                    Else
                                        titleRect = New Rectangle(0, margin, e.Bounds.Width - iconSpace, e.Bounds.Height)
                                    End If
                                    DrawFormattedText(e.Graphics, tip.ToolTipTitle, titleFont, Color.White, titleRect, textFormat, , backColor)
                                    titleSize = e.Graphics.MeasureString(tip.ToolTipTitle, titleFont)
                                End Using
                            End If

                            ' Margin is added even without a title. Example: title height 18.4 and
                            ' margin 4 give 22.4, which the assignment to the Integer rtlTextTop
                            ' rounds to 22.
                            titleSize.Height += margin
                            Dim rtlTextRect As Rectangle = Rectangle.Empty
                            rtlTextTop = titleSize.Height
                            If tip.ToolTipIcon = ToolTipIcon.None Then
                                rtlTextRect = New Rectangle(0, rtlTextTop, e.Bounds.Width, e.Bounds.Height - rtlTextTop)
                            Else
                                rtlTextRect = New Rectangle(0, rtlTextTop, e.Bounds.Width - iconSpace, e.Bounds.Height - rtlTextTop)
                            End If
                            ' Body text comes from tip.GetToolTip for the associated control, not
                            ' from e.ToolTipText.
                            DrawFormattedText(e.Graphics, tip.GetToolTip(e.AssociatedControl), textFont, Color.White, rtlTextRect, textFormat, , backColor)
                            Exit Sub
                        End If
                        ' Mirrors the branch above: icon at scaled x = 4, title and body shifted
                        ' right by iconSpace.
                        If icon IsNot Nothing Then _
                                e.Graphics.DrawImage(icon, New Rectangle(AppHelpers.ScaleXToDpi(4), margin, AppHelpers.ScaleXToDpi(16), AppHelpers.ScaleYToDpi(16)), _
                                                     New Rectangle(0, 0, icon.Width, icon.Height), GraphicsUnit.Pixel)
                        If tip.ToolTipTitle.Length Then
                            Using titleFont = New Font(textFont.FontFamily, textFont.Size + 2, FontStyle.Bold)
                                Dim titleRect As Rectangle
                                If tip.ToolTipIcon = ToolTipIcon.None Then
                                    titleRect = New Rectangle(0, margin, e.Bounds.Width, e.Bounds.Height)
                                Else
                                    titleRect = New Rectangle(iconSpace, margin, e.Bounds.Width - iconSpace, e.Bounds.Height)
                                End If
                                DrawFormattedText(e.Graphics, tip.ToolTipTitle, titleFont, Color.White, titleRect, textFormat, , backColor)
                                titleSize = e.Graphics.MeasureString(tip.ToolTipTitle, titleFont)
                            End Using
                        End If

                        titleSize.Height += margin
                        Dim textRect As Rectangle = Rectangle.Empty
                        textTop = CInt(titleSize.Height)
                        If tip.ToolTipIcon = ToolTipIcon.None Then
                            textRect = New Rectangle(0, textTop, e.Bounds.Width, e.Bounds.Height - textTop)
                        Else
                            textRect = New Rectangle(iconSpace, textTop, e.Bounds.Width - iconSpace, e.Bounds.Height - textTop)
                        End If
                        DrawFormattedText(e.Graphics, tip.GetToolTip(e.AssociatedControl), textFont, Color.White, textRect, textFormat, , backColor)
                    End Using
            End Select
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Fallback painter when no ToolTip is passed: same dark grey fill, text on one line centered
    ''' both ways; emptyColor keeps DrawFormattedText on the overload without a background.
    ''' </summary>
    Public Sub FillAndDrawCenteredText(ByVal gfx As Graphics, ByVal text As String, _
                          ByVal textFont As Font, ByVal bounds As Rectangle)
        Dim emptyColor As Color = Color.Empty

        gfx.PageUnit = GraphicsUnit.Pixel
        Using backBrush As New SolidBrush(AppHelpers.DarkGreyColor)
            gfx.FillRectangle(backBrush, bounds)
        End Using

        Using textFormat As New StringFormat
            textFormat.FormatFlags = textFormat.FormatFlags Or StringFormatFlags.NoWrap
            textFormat.Alignment = StringAlignment.Center
            textFormat.LineAlignment = StringAlignment.Center
            DrawFormattedText(gfx, text, textFont, Color.White, bounds, textFormat, , emptyColor)
        End Using
    End Sub

    ''' <summary>
    ''' Sets e.ToolTipSize so the Draw handler's layout fits; the title font must stay identical to
    ''' DrawBalloonTip's. Example, with the scale helpers returning their input: body 100×15 and
    ''' title 120×20 give 120×35, plus 20×8 gives 140×43, plus 8×4 gives 148×47. Exceptions are
    ''' swallowed.
    ''' </summary>
    Public Sub MeasurePopupSize(ByVal tip As ToolTip, _
                ByVal e As PopupEventArgs, _
                ByVal textFont As Font, Optional ByVal hasTitle As Boolean = False)
        Try
            e.ToolTipSize += New Size(3, 3)
            Dim measured As Size = Size.Empty
            measured = TextRenderer.MeasureText(tip.GetToolTip(e.AssociatedControl), textFont)
            If hasTitle Then
                Dim titleSize As SizeF = SizeF.Empty
                Using titleFont = New Font(textFont.FontFamily, textFont.Size + 2, FontStyle.Bold)
                    titleSize = TextRenderer.MeasureText(tip.ToolTipTitle, titleFont)
                End Using
                ' The Single title height is added to an Integer and converted back on assignment.
                measured.Height += titleSize.Height
                If titleSize.Width > measured.Width Then measured.Width = titleSize.Width
                measured += New Size(AppHelpers.ScaleXToDpi(20), AppHelpers.ScaleYToDpi(8))
            End If
            e.ToolTipSize = measured + New Size(AppHelpers.ScaleXToDpi(8), AppHelpers.ScaleYToDpi(4))

        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property ScaledWidth As Integer
        Get
            Return AppHelpers.ScaleXToDpi(BaseTipWidth)
        End Get
    End Property
    ''' <summary>
    ''' Returns BaseTipMaxWidth scaled on the horizontal axis, like ScaledWidth.
    ''' </summary>
    Public ReadOnly Property ScaledHeight As Integer
        Get
            Return AppHelpers.ScaleXToDpi(BaseTipMaxWidth)
        End Get
    End Property
    ''' <summary>
    ''' Returns BaseTipHeight scaled on the vertical axis.
    ''' </summary>
    Public ReadOnly Property ScaledSpacing As Integer
        Get
            Return AppHelpers.ScaleYToDpi(BaseTipHeight)
        End Get
    End Property

    ''' <summary>
    ''' Draws with TextRenderer instead of Graphics.DrawString. flags starts at zero,
    ''' TextFormatFlags.Default, meaning top-left without wrapping. Example:
    ''' FillAndDrawCenteredText's format (NoWrap, centered) becomes HorizontalCenter Or
    ''' VerticalCenter; DrawBalloonTip's (near, wrapping) becomes WordBreak, plus RightToLeft in its
    ''' right-to-left branch.
    ''' </summary>
    Public Sub DrawFormattedText(ByVal gfx As Graphics, ByVal text As String, ByVal textFont As Font, _
                       ByVal foreColor As Color, ByVal bounds As Rectangle, _
                       ByVal textFormat As StringFormat, _
                       Optional ByVal hint As System.Drawing.Text.TextRenderingHint = _
                       Drawing.Text.TextRenderingHint.SystemDefault, _
                       Optional ByVal backColor As Color = Nothing)

        Dim flags As TextFormatFlags

        If (CInt(textFormat.FormatFlags) And 1) = 1 Then _
        flags = CInt(flags) Or 131072 'TextFormatFlags.RightToLeft
        ' WordBreak is not yet set here, so Xor sets it; wrapping is on unless NoWrap was
        ' requested.
        If (CInt(textFormat.FormatFlags) And StringFormatFlags.NoWrap) <> StringFormatFlags.NoWrap Then _
        flags = flags Xor TextFormatFlags.WordBreak
        Select Case textFormat.Trimming
            Case StringTrimming.EllipsisCharacter
                flags = flags Or TextFormatFlags.EndEllipsis
            Case StringTrimming.EllipsisPath
                flags = flags Or TextFormatFlags.PathEllipsis
            Case StringTrimming.EllipsisWord
                flags = flags Or TextFormatFlags.WordEllipsis
            Case StringTrimming.Word
                flags = flags Or TextFormatFlags.WordBreak
        End Select

        Select Case textFormat.Alignment
            Case StringAlignment.Center
                flags = flags Or TextFormatFlags.HorizontalCenter
            Case StringAlignment.Far
                flags = flags Or TextFormatFlags.Right
            Case StringAlignment.Near
                flags = flags Or TextFormatFlags.Default
        End Select
        Select Case textFormat.LineAlignment
            Case StringAlignment.Center
                flags = flags Or TextFormatFlags.VerticalCenter
            Case StringAlignment.Far
                flags = flags Or TextFormatFlags.Bottom
            Case StringAlignment.Near
                flags = flags Or TextFormatFlags.Default
        End Select

        ' The hint is swapped in, and restored afterwards, only when a non-default one is passed;
        ' the callers in this module leave it at SystemDefault.
        Dim savedHint As System.Drawing.Text.TextRenderingHint = gfx.TextRenderingHint
        If hint <> Drawing.Text.TextRenderingHint.SystemDefault Then
            gfx.TextRenderingHint = hint
        End If
        ' Color.Empty selects the overload without a background; any other color is painted behind
        ' the text.
        If backColor = Color.Empty Then _
            TextRenderer.DrawText(gfx, text, textFont, bounds, foreColor, flags) Else _
            TextRenderer.DrawText(gfx, text, textFont, bounds, foreColor, backColor, flags)

        If hint = Drawing.Text.TextRenderingHint.SystemDefault Then Exit Sub
        gfx.TextRenderingHint = savedHint
    End Sub

    Private Enum ExifTag As Integer
        ''' <summary>
        ''' 0x112 is the standard EXIF Orientation tag; the Orientation values below are its eight
        ''' defined values.
        ''' </summary>
        OrientationTag = &H112 'EXIF orientation meta-data tag
    End Enum
    Private Enum Orientation As Integer
        Normal = 1
        FlipHorizontal = 2
        Rotate180 = 3
        FlipVertical = 4
        Transpose = 5
        Rotate90 = 6
        Transverse = 7
        Rotate270 = 8
    End Enum

    ''' <summary>
    ''' Rotates or flips the image in place, then removes the tag so a second call finds none and
    ''' changes nothing. Only the first orientation item is used.
    ''' </summary>
    Public Sub ApplyExifOrientation(ByVal picture As Image)
        If picture Is Nothing Then Exit Sub
        If picture.PropertyItems Is Nothing OrElse picture.PropertyItems.Length = 0 Then Exit Sub

        For Each item As PropertyItem In picture.PropertyItems
            If item.Id = CInt(ExifTag.OrientationTag) Then
                Dim value As Byte() = item.Value
                ' The tag holds a 16-bit value; any other length ends the search with image and
                ' tag unchanged.
                If value.Length <> 2 Then Exit For
                ' Only the first byte is read, which holds values 1 to 8 when the two bytes are
                ' little-endian.
                Dim newOrient As Orientation = CType(value(0), Orientation)
                Select Case newOrient
                    ' Normal and unknown values change nothing but still reach the tag removal.
                    Case Orientation.Normal
                    Case Orientation.FlipHorizontal : picture.RotateFlip(RotateFlipType.RotateNoneFlipX) : Exit Select
                    Case Orientation.Rotate180 : picture.RotateFlip(RotateFlipType.Rotate180FlipNone) : Exit Select
                    Case Orientation.FlipVertical : picture.RotateFlip(RotateFlipType.Rotate180FlipX) : Exit Select
                    Case Orientation.Transpose : picture.RotateFlip(RotateFlipType.Rotate90FlipX) : Exit Select
                    Case Orientation.Rotate90 : picture.RotateFlip(RotateFlipType.Rotate90FlipNone) : Exit Select
                    Case Orientation.Transverse : picture.RotateFlip(RotateFlipType.Rotate270FlipX) : Exit Select
                    Case Orientation.Rotate270 : picture.RotateFlip(RotateFlipType.Rotate270FlipNone) : Exit Select
                    Case Else : Exit Select
                End Select
                picture.RemovePropertyItem(CInt(ExifTag.OrientationTag))
                Exit Sub
            End If
        Next
    End Sub
End Module
