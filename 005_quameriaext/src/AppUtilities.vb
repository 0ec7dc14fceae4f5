' Draws custom tooltips and sizes them, and also provides some general helpers: EXIF orientation
' correction, a millisecond uptime counter, per-user data and cache folder paths, and two lookups
' from a language enum to string-table entries. SizeToolTip takes PopupEventArgs and
' DrawBalloonToolTip takes DrawToolTipEventArgs, so they fit a ToolTip's Popup and Draw events.
' DrawBalloonToolTip paints the grey background, an optional icon, a bold title and the body text,
' or falls back to DrawCenteredText when no ToolTip is passed. Every text draw goes through
' DrawFormattedText, which converts a StringFormat into TextRenderer flags. The title font (base
' size plus two, bold) is built the same way for sizing and for drawing, so the two must change
' together.
Imports System.IO
Imports System.Drawing.Imaging

Module AppUtilities

    ''' <summary>
    ''' Dichiarazione variabili
    ''' </summary>
    Public PendingMessages As List(Of String) = New List(Of String)
#Region "Condiviso"
#Region "Dichiarazioni"

    ''' <summary>
    ''' Costanti di default
    ''' </summary>
    Private Const clsDefaultTooltipWidth As Integer = 540
    ''' <summary>
    ''' Scaled through MediumWidth, despite the constant's name.
    ''' </summary>
    Private Const clsDefaultTooltipHeight As Integer = 280
    ''' <summary>
    ''' Scaled through NarrowWidth.
    ''' </summary>
    Private Const clsDefaultIconImportTooltip As Integer = 170

    ''' <summary>
    ''' Imported from kernel32; GetUptimeMilliseconds wraps the call in Try, so a missing entry
    ''' point falls back to the 32-bit counter.
    ''' </summary>
    Private Declare Function GetTickCount64 Lib "Kernel32.dll" () As ULong

    Private Enum ExifTagId As Integer
        ''' <summary>
        ''' 274 (0x0112) is the standard EXIF Orientation tag id, matched against PropertyItem.Id.
        ''' </summary>
        OrientationTag = 274
    End Enum

    Private Enum ExifOrientation As Integer
        ''' <summary>
        ''' Values 1 to 8 follow the EXIF orientation codes and are compared with the first byte of
        ''' the tag's value.
        ''' </summary>
        Normal = 1
        FlipHorizontal = 2
        Rotate180 = 3
        FlipVertical = 4
        Transpose = 5
        Rotate90 = 6
        Transverse = 7
        Rotate270 = 8
    End Enum

#End Region

#Region "Routine di condivisione"

    ''' <summary>
    ''' Lays out icon, title and body inside e.Bounds. The reading order is mirrored when
    ''' ExportHelpers.IsRightToLeft is set.
    ''' </summary>
    Public Sub DrawBalloonToolTip(ByVal e As System.Windows.Forms.DrawToolTipEventArgs, ByVal aFont As Font, Optional ByVal myOwner As ToolTip = Nothing)
        ' Any exception while painting is swallowed, so the tooltip keeps whatever was painted
        ' before the failure.
        Try
            ' Select Case True runs the first case that is True: with an owner it does the full
            ' layout, otherwise a single centered text.
            Select Case True
                Case myOwner IsNot Nothing
                    e.Graphics.PageUnit = GraphicsUnit.Pixel
                    'ridisegna tutto il bordo
                    Using a As New SolidBrush(ExportHelpers.HeadingGrey)
                        e.Graphics.FillRectangle(a, e.Bounds)
                    End Using

                    Using sf As New StringFormat
                        Dim myImage As Image = Nothing
                        ' The icon is drawn into a 16x16 box scaled through
                        ' ExportHelpers.ToScaledPixels.
                        Dim toolTipSize As Size = New Size(ExportHelpers.ToScaledPixels(16), ExportHelpers.ToScaledPixels(16))

                        'estrae l'icona piu' vicina 
                        Select Case myOwner.ToolTipIcon
                            ' ToolTipIcon.None matches no case, so myImage stays Nothing and no
                            ' icon is drawn. The layout code below also tests None to decide
                            ' whether to keep an icon column.
                            Case ToolTipIcon.Error
                                myImage = ExportHelpers.LoadImage(My.Resources.BinaryResource14, RotateFlipType.RotateNoneFlipNone, toolTipSize, Nothing, True, 0)
                            Case ToolTipIcon.Info
                                myImage = ExportHelpers.LoadImage(My.Resources.BinaryResource15, RotateFlipType.RotateNoneFlipNone, toolTipSize, Nothing, True, 0)
                            Case ToolTipIcon.Warning
                                myImage = ExportHelpers.LoadImage(My.Resources.BinaryResource16, RotateFlipType.RotateNoneFlipNone, toolTipSize, Nothing, True, 0)
                        End Select

                        ' Despite its name, myLeft is used as the top margin (the y coordinate)
                        ' for the icon and the title.
                        Dim myLeft As Integer = ExportHelpers.ToScaledPixels(4)
                        sf.LineAlignment = StringAlignment.Near
                        sf.Alignment = StringAlignment.Near
                        ' myWidth is the column reserved for the icon, 24 scaled pixels: the
                        ' 16-pixel icon plus margins.
                        Dim myWidth As Integer = ExportHelpers.ToScaledPixels(24)
                        Dim myTextBox As SizeF = SizeF.Empty
                        If ExportHelpers.IsRightToLeft Then
                            If myImage IsNot Nothing Then
                                ' In right-to-left mode the icon sits against the right edge, 4
                                ' scaled pixels in, so the text rectangles keep x = 0 and only
                                ' lose myWidth from their width.
                                e.Graphics.DrawImage(myImage, New Rectangle(e.Bounds.Width - myImage.Width - ExportHelpers.ToScaledPixels(4), myLeft, ExportHelpers.ToScaledPixels(16), ExportHelpers.ToScaledPixels(16)), New Rectangle(0, 0, myImage.Width, myImage.Height), GraphicsUnit.Pixel)
                            End If
                            sf.FormatFlags = StringFormatFlags.DirectionRightToLeft
                            ' Length is used as a Boolean, so any non-zero length draws the title.
                            ' With an empty title myTextBox stays SizeF.Empty and the body starts
                            ' at myLeft.
                            If myOwner.ToolTipTitle.Length Then
                                Using f As Font = New Font(aFont.FontFamily, aFont.Size + 2, FontStyle.Bold)
                                    Dim myTitleSize As Rectangle = Rectangle.Empty
                                    If (myOwner.ToolTipIcon = ToolTipIcon.None) Then
                                        myTitleSize = New Rectangle(0, myLeft, e.Bounds.Width, e.Bounds.Height)
                                    Else
                                        myTitleSize = New Rectangle(0, myLeft, e.Bounds.Width - myWidth, e.Bounds.Height)
                                    End If
                                    DrawFormattedText(e.Graphics, myOwner.ToolTipTitle, f, Color.White, myTitleSize, sf, System.Drawing.Text.TextRenderingHint.SystemDefault, Color.Empty)
                                    ' The title height is measured with Graphics.MeasureString and
                                    ' used only to place the body below the title.
                                    myTextBox = e.Graphics.MeasureString(myOwner.ToolTipTitle, f)
                                End Using
                            End If

                            ' Example: a title measuring 18.6 high plus myLeft 4 gives 22.6. CInt
                            ' rounds this to 23, so the body starts at y = 23 and its height is
                            ' Bounds.Height - 23.
                            myTextBox.Height += myLeft
                            Dim myTextBounds As Rectangle = Rectangle.Empty
                            Dim myBoxheight As Integer = CInt(myTextBox.Height)
                            If myOwner.ToolTipIcon = ToolTipIcon.None Then
                                myTextBounds = New Rectangle(0, myBoxheight, e.Bounds.Width, e.Bounds.Height - myBoxheight)
                            Else
                                myTextBounds = New Rectangle(0, myBoxheight, e.Bounds.Width - myWidth, e.Bounds.Height - myBoxheight)
                            End If
                            ' The body text comes from GetToolTip for the associated control, not
                            ' from e.ToolTipText.
                            DrawFormattedText(e.Graphics, myOwner.GetToolTip(e.AssociatedControl), aFont, Color.White, myTextBounds, sf, System.Drawing.Text.TextRenderingHint.SystemDefault, Color.Empty)
                        Else
                            ' Left-to-right layout: the icon is at the left edge, and the title
                            ' and body shift right by myWidth when an icon is present.
                            If myImage IsNot Nothing Then
                                e.Graphics.DrawImage(myImage, New Rectangle(ExportHelpers.ToScaledPixels(4), myLeft, ExportHelpers.ToScaledPixels(16), ExportHelpers.ToScaledPixels(16)), New Rectangle(0, 0, myImage.Width, myImage.Height), GraphicsUnit.Pixel)
                            End If
                            If myOwner.ToolTipTitle.Length Then
                                Using f As Font = New Font(aFont.FontFamily, aFont.Size + 2, FontStyle.Bold)
                                    Dim myTitleSize As Rectangle = Rectangle.Empty
                                    If (myOwner.ToolTipIcon = ToolTipIcon.None) Then
                                        myTitleSize = New Rectangle(0, myLeft, e.Bounds.Width, e.Bounds.Height)
                                    Else
                                        ' Starting at x = myWidth keeps the title clear of the
                                        ' icon column.
                                        myTitleSize = New Rectangle(myWidth, myLeft, e.Bounds.Width - myWidth, e.Bounds.Height)
                                    End If
                                    DrawFormattedText(e.Graphics, myOwner.ToolTipTitle, f, Color.White, myTitleSize, sf, System.Drawing.Text.TextRenderingHint.SystemDefault, Color.Empty)
                                    myTextBox = e.Graphics.MeasureString(myOwner.ToolTipTitle, f)
                                End Using
                            End If
                            ' Same offset rule as the right-to-left branch: measured title height
                            ' plus the top margin.
                            myTextBox.Height += myLeft
                            Dim myTextBounds As Rectangle = Rectangle.Empty
                            Dim myBoxheight As Integer = CInt(myTextBox.Height)
                            If myOwner.ToolTipIcon = ToolTipIcon.None Then
                                myTextBounds = New Rectangle(0, myBoxheight, e.Bounds.Width, e.Bounds.Height - myBoxheight)
                            Else
                                myTextBounds = New Rectangle(myWidth, myBoxheight, e.Bounds.Width - myWidth, e.Bounds.Height - myBoxheight)
                            End If
                            DrawFormattedText(e.Graphics, myOwner.GetToolTip(e.AssociatedControl), aFont, Color.White, myTextBounds, sf, System.Drawing.Text.TextRenderingHint.SystemDefault, Color.Empty)
                        End If
                    End Using
                Case Else
                    ' Without an owner ToolTip there is no title or icon information, so only
                    ' e.ToolTipText is drawn, centered on the grey background.
                    DrawCenteredText(e.Graphics, e.ToolTipText, aFont, e.Bounds)
            End Select
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Fills myBounds with the heading grey and draws testo in white on one line, centered both
    ''' ways. It sets PageUnit to Pixel so the bounds are read as pixels.
    ''' </summary>
    Public Sub DrawCenteredText(ByVal e As Graphics, ByVal testo As String, ByVal aFont As Font, ByVal myBounds As Rectangle)
        e.PageUnit = GraphicsUnit.Pixel
        'ridisegna tutto il bordo
        Using a As New SolidBrush(ExportHelpers.HeadingGrey)
            e.FillRectangle(a, myBounds)
        End Using
        Using sf As New StringFormat
            'imposto il formato del testo
            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            DrawFormattedText(e, testo, aFont, Color.White, myBounds, sf, System.Drawing.Text.TextRenderingHint.SystemDefault, Color.Empty)
        End Using
    End Sub

    ''' <summary>
    ''' Trova la dimensione del tooltip
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="myDefaultFont"></param>
    ''' <remarks></remarks>
    Public Sub SizeToolTip(ByVal e As ToolTip, ByVal o As System.Windows.Forms.PopupEventArgs, ByVal myDefaultFont As Font, Optional ByVal aShowTitle As Boolean = False)
        ' Failures are swallowed, leaving whatever size was last assigned to o.ToolTipSize.
        Try
            With o
                ' On the normal path this value is replaced by the assignment at the end. It
                ' remains only if a later step throws.
                o.ToolTipSize = o.ToolTipSize + New Size(3, 3)

                'Trova la dimensione del tooltip
                Dim myNewToolTipSize As Size = Size.Empty
                ' Measures the body with TextRenderer, the same engine DrawFormattedText draws
                ' with, so measured and drawn widths agree. Without line breaks in the text this
                ' is a single line.
                myNewToolTipSize = TextRenderer.MeasureText(e.GetToolTip(o.AssociatedControl), myDefaultFont)

                ' aShowTitle is independent of the ToolTip's title; passing True with an empty
                ' title still adds the title padding below.
                If aShowTitle Then
                    '    Trova la dimensione del tooltip
                    Dim myDimensionebox2 As SizeF = SizeF.Empty
                    ' This matches the bold, size-plus-two font DrawBalloonToolTip uses for the
                    ' title, so the reserved space matches what is drawn.
                    Using f As Font = New Font(myDefaultFont.FontFamily, myDefaultFont.Size + 2, FontStyle.Bold)
                        myDimensionebox2 = TextRenderer.MeasureText(e.ToolTipTitle, f)
                    End Using
                    ' Title and body are stacked vertically, so their heights add. The width
                    ' becomes the larger of the two.
                    myNewToolTipSize.Height = CInt(myNewToolTipSize.Height + myDimensionebox2.Height)
                    If myDimensionebox2.Width > myNewToolTipSize.Width Then
                        myNewToolTipSize.Width = CInt(myDimensionebox2.Width)
                    End If
                    myNewToolTipSize += New Size(ExportHelpers.ToScaledPixels(20), ExportHelpers.ToScaledPixels(8))
                End If
                ' Example, if ToScaledPixels returns its input: body 200x15 and title 180x19 give
                ' 200x34, then 220x42 with the title padding, then 228x46 as the final size.
                o.ToolTipSize = myNewToolTipSize + New Size(ExportHelpers.ToScaledPixels(8), ExportHelpers.ToScaledPixels(4))
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scaled version of the 540-pixel constant; MediumWidth and NarrowWidth do the same with 280
    ''' and 170.
    ''' </summary>
    Public ReadOnly Property WideWidth As Integer
        Get
            Return ExportHelpers.ToScaledPixels(clsDefaultTooltipWidth)
        End Get
    End Property

    Public ReadOnly Property MediumWidth As Integer
        Get
            Return ExportHelpers.ToScaledPixels(clsDefaultTooltipHeight)
        End Get
    End Property

    Public ReadOnly Property NarrowWidth As Integer
        Get
            Return ExportHelpers.ToScaledPixels(clsDefaultIconImportTooltip)
        End Get
    End Property

    ''' <summary>
    '''  Disegna un testo ambientalizzandolo correttamente nel nuovo dispositivo
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="aText"></param>
    ''' <param name="aFont">Font da utilizzare</param>
    ''' <param name="aFore">Colore</param>
    ''' <param name="aBounds"></param>
    ''' <param name="aSf"></param>
    ''' <param name="aRigor">Qualita grafica</param>
    ''' <param name="aBack">Colore di sfondo</param>
    ''' <remarks></remarks>
    Public Sub DrawFormattedText(ByVal e As Graphics, ByVal aText As String, ByVal aFont As Font, ByVal aFore As Color, ByVal aBounds As Rectangle, ByVal aSf As StringFormat, Optional ByVal aRigor As System.Drawing.Text.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault, Optional ByVal aBack As Color = Nothing)
        ' Converts the StringFormat into TextFormatFlags so GDI text drawn by TextRenderer honors
        ' the same direction, wrapping, trimming and alignment. myFmFlag starts at Default (zero).
        Dim myFmFlag As TextFormatFlags
        If (aSf.FormatFlags And StringFormatFlags.DirectionRightToLeft) = StringFormatFlags.DirectionRightToLeft Then
            myFmFlag = myFmFlag Or TextFormatFlags.RightToLeft
        End If
        If (aSf.FormatFlags And StringFormatFlags.NoWrap) <> StringFormatFlags.NoWrap Then
            ' myFmFlag cannot contain WordBreak yet at this point, so Xor acts as setting it. Any
            ' format without NoWrap therefore wraps on word boundaries.
            myFmFlag = myFmFlag Xor TextFormatFlags.WordBreak
        End If
        ' None and Character add no flag. Word adds WordBreak even when NoWrap is set.
        Select Case aSf.Trimming
            Case StringTrimming.EllipsisCharacter
                myFmFlag = myFmFlag Or TextFormatFlags.EndEllipsis
            Case StringTrimming.EllipsisPath
                myFmFlag = myFmFlag Or TextFormatFlags.PathEllipsis
            Case StringTrimming.EllipsisWord
                myFmFlag = myFmFlag Or TextFormatFlags.WordEllipsis
            Case StringTrimming.Word
                myFmFlag = myFmFlag Or TextFormatFlags.WordBreak
            Case StringTrimming.None
            Case StringTrimming.Character
        End Select
        Select Case aSf.Alignment
            Case StringAlignment.Near
                ' TextFormatFlags.Default is zero, so Near adds nothing and leaves left (or top)
                ' alignment.
                myFmFlag = myFmFlag Or TextFormatFlags.Default
            Case StringAlignment.Center
                myFmFlag = myFmFlag Or TextFormatFlags.HorizontalCenter
            Case StringAlignment.Far
                myFmFlag = myFmFlag Or TextFormatFlags.Right
        End Select
        Select Case aSf.LineAlignment
            Case StringAlignment.Near
                myFmFlag = myFmFlag Or TextFormatFlags.Default
            Case StringAlignment.Center
                myFmFlag = myFmFlag Or TextFormatFlags.VerticalCenter
            Case StringAlignment.Far
                myFmFlag = myFmFlag Or TextFormatFlags.Bottom
        End Select
        Dim myCurrentRigor As System.Drawing.Text.TextRenderingHint = e.TextRenderingHint
        ' SystemDefault is 0, so the default argument leaves the Graphics hint untouched. Any
        ' other value is applied only for this draw.
        If aRigor <> 0 Then : e.TextRenderingHint = aRigor : End If
        ' Passing Nothing for a Color gives a value equal to Color.Empty, which selects the
        ' overload without a background color.
        Select Case aBack
            Case Color.Empty
                TextRenderer.DrawText(e, aText, aFont, aBounds, aFore, myFmFlag)
            Case Else
                TextRenderer.DrawText(e, aText, aFont, aBounds, aFore, aBack, myFmFlag)
        End Select
        ' Restores the caller's hint so later drawing on the same Graphics is unaffected.
        If aRigor <> 0 Then : e.TextRenderingHint = myCurrentRigor : End If
    End Sub

#End Region

#End Region

#Region "Rotates image according to it's exif data"

    ''' <summary>
    ''' Rotates the image according to exif data.
    ''' </summary>
    ''' <param name="image">Image object which needs to rotate</param>
    Public Sub ApplyExifOrientation(ByVal image As Image)
        ' A missing image, missing property list or empty property list leaves the image
        ' unchanged.
        If image Is Nothing Then Exit Sub
        If image.PropertyItems Is Nothing Then Exit Sub
        If image.PropertyItems.Length = 0 Then Exit Sub
        For Each prop As PropertyItem In image.PropertyItems
            If prop.Id = ExifTagId.OrientationTag Then
                ' EXIF Orientation is a 2-byte SHORT; any other length is left untouched, tag
                ' included.
                If prop.Value.Length <> 2 Then Exit For
                ' Only the first byte is read. Codes 1 to 8 fit in that byte when the two bytes
                ' are stored low byte first.
                Select Case CType(prop.Value(0), ExifOrientation)
                    Case ExifOrientation.FlipHorizontal
                        image.RotateFlip(RotateFlipType.RotateNoneFlipX)
                    Case ExifOrientation.Rotate180
                        image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    Case ExifOrientation.FlipVertical
                        ' Rotate180 combined with a horizontal flip is the same as a vertical
                        ' flip.
                        image.RotateFlip(RotateFlipType.Rotate180FlipX)
                    Case ExifOrientation.Transpose
                        ' Transpose (5) and Transverse (7) combine a quarter turn with a mirror,
                        ' hence Rotate90FlipX and Rotate270FlipX.
                        image.RotateFlip(RotateFlipType.Rotate90FlipX)
                    Case ExifOrientation.Rotate90
                        image.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    Case ExifOrientation.Transverse
                        image.RotateFlip(RotateFlipType.Rotate270FlipX)
                    Case ExifOrientation.Rotate270
                        image.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    Case ExifOrientation.Normal
                    Case Else
                End Select
                ' The tag is removed after applying it, so a second call does not rotate the image
                ' again. It is also removed for Normal and for unknown codes.
                image.RemovePropertyItem(ExifTagId.OrientationTag)
                Exit For
            End If
        Next prop
    End Sub

#End Region

#Region "Tick count 64"
    ''' <summary>
    ''' Returns milliseconds since system start, preferring the 64-bit counter. Returns 0 only if
    ''' both counters fail.
    ''' </summary>
    Public Function GetUptimeMilliseconds() As ULong

        Dim HiresTimer As ULong = 0
        Try
            ' The call is guarded on its own. If it throws, or returns 0, the 32-bit fallback
            ' runs.
            Try : HiresTimer = GetTickCount64() : Catch : End Try

            ' when GetTickCount64 fails we have to use the 32-bit tick count
            If HiresTimer = 0 Then
                ' Environment.TickCount returns the milliseconds that have elapsed since the system was started. This is a signed value
                Dim LoResTimer As Integer = Environment.TickCount
                ' Environment.TickCount turns negative after about 24.9 days. Adding 2^32 reads it
                ' as unsigned, for example -1 becomes 4294967295, but the fallback still wraps
                ' after about 49.7 days.
                If LoResTimer < 0 Then
                    HiresTimer = CULng(CLng(LoResTimer) + &H100000000L)
                Else
                    HiresTimer = CULng(LoResTimer)
                End If
            End If
        Catch
        End Try
        Return HiresTimer

    End Function
#End Region


#Region "Calcolo cartella utente"

    ''' <summary>
    ''' Trova cartelle utente
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AppDataFolder As String
        Get
            ' Builds the roaming ApplicationData path, then CompanyName with underscores removed,
            ' then ProductName. Each level is created if missing, so every read touches the file
            ' system.
            Dim myUserSettingsDir As String = String.Empty
            With My.Computer.FileSystem
                myUserSettingsDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                ' Underscores are stripped from the company segment, for example "A_B" becomes
                ' "AB".
                myUserSettingsDir = .CombinePath(myUserSettingsDir, My.Application.Info.CompanyName.Replace("_", String.Empty))
                If .DirectoryExists(myUserSettingsDir) = False Then
                    .CreateDirectory(myUserSettingsDir)
                End If
                'Create the new source => document directory
                myUserSettingsDir = .CombinePath(myUserSettingsDir, My.Application.Info.ProductName)

                ' The empty Then branch means the directory is created only when it does not exist
                ' yet.
                If .DirectoryExists(myUserSettingsDir) Then
                Else
                    .CreateDirectory(myUserSettingsDir)
                End If
            End With
            Return myUserSettingsDir
        End Get
    End Property

    ''' <summary>
    ''' Returns the "Cache" subfolder of AppDataFolder as an Object holding a String. Reading it
    ''' creates the whole folder chain if needed.
    ''' </summary>
    Public ReadOnly Property CacheFolderPath As Object
        Get
            Dim myChacheFolder As String = Path.Combine(AppDataFolder, "Cache")
            If Directory.Exists(myChacheFolder) = False Then
                Directory.CreateDirectory(myChacheFolder)
            End If

            Return myChacheFolder
        End Get
    End Property
#End Region



#Region "Enumeratori"

    ''' <summary>
    '''  Restituisce il codice linguistico per Windows partendo dalla lingua impostata su Melrolia
    ''' </summary>
    ''' <param name="melroliaOutputBaseName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLocaleName(ByVal melroliaOutputBaseName As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum) As String
        ' Maps each language enum value to a fixed StringTable.wy entry. The cases compare the
        ' enum against integer literals, so the mapping follows the enum's numeric values, not its
        ' member names.
        Dim strTarget As String
        Select Case melroliaOutputBaseName
            Case 1
                strTarget = StringTable.wy(15277)
            Case 2
                strTarget = StringTable.wy(15272)
            Case 3
                strTarget = StringTable.wy(15287)
            Case 4
                strTarget = StringTable.wy(15282)
            Case 5
                strTarget = StringTable.wy(15281)
            Case 6
                strTarget = StringTable.wy(15292)
            Case 7
                strTarget = StringTable.wy(15291)
            Case 8
                strTarget = StringTable.wy(15174)
            Case 9
                strTarget = StringTable.wy(15173)
            Case 10
                strTarget = StringTable.wy(15168)
            Case 11
                strTarget = StringTable.wy(15183)
            Case 12
                strTarget = StringTable.wy(15178)
            Case 13
                strTarget = StringTable.wy(15177)
            Case 14
                strTarget = StringTable.wy(15188)
            Case 15
                strTarget = StringTable.wy(15187)
            Case 16
                strTarget = StringTable.wy(15198)
            Case 17
                strTarget = StringTable.wy(15197)
            Case 18
                strTarget = StringTable.wy(15192)
            Case 19
                strTarget = StringTable.wy(15207)
            Case 20
                strTarget = StringTable.wy(15202)
            Case 21
                strTarget = StringTable.wy(15201)
            Case 22
                strTarget = StringTable.wy(15212)
            Case 23
                strTarget = StringTable.wy(15211)
            Case 24
                strTarget = StringTable.wy(15222)
            ' Any value outside 1 to 24, including 0, gets the default entry.
            Case Else
                strTarget = StringTable.wy(15221)
        End Select
        Return strTarget
    End Function

    ''' <summary>
    ''' Restituisce l'identificativo della lingua partendo dalla lingua impostata su Melrolia
    ''' </summary>
    ''' <param name="windowsOutputBaseName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLocaleIdentifier(ByVal windowsOutputBaseName As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum) As String
        ' Same numeric mapping scheme as GetLocaleName, with different StringTable.wy entries for
        ' each value from 1 to 24.
        Dim strTarget As String
        Select Case windowsOutputBaseName
            Case 1
                strTarget = StringTable.wy(15216)
            Case 2
                strTarget = StringTable.wy(15226)
            Case 3
                strTarget = StringTable.wy(15108)
            Case 4
                strTarget = StringTable.wy(15118)
            Case 5
                strTarget = StringTable.wy(15112)
            Case 6
                strTarget = StringTable.wy(15122)
            Case 7
                strTarget = StringTable.wy(15132)
            Case 8
                strTarget = StringTable.wy(15142)
            Case 9
                strTarget = StringTable.wy(15136)
            Case 10
                strTarget = StringTable.wy(15146)
            Case 11
                strTarget = StringTable.wy(15156)
            Case 12
                strTarget = StringTable.wy(15166)
            Case 13
                strTarget = StringTable.wy(15160)
            Case 14
                strTarget = StringTable.wy(15042)
            Case 15
                strTarget = StringTable.wy(15052)
            Case 16
                strTarget = StringTable.wy(15062)
            Case 17
                strTarget = StringTable.wy(15056)
            Case 18
                strTarget = StringTable.wy(15066)
            Case 19
                strTarget = StringTable.wy(15076)
            Case 20
                strTarget = StringTable.wy(15086)
            Case 21
                strTarget = StringTable.wy(15080)
            Case 22
                strTarget = StringTable.wy(15090)
            Case 23
                strTarget = StringTable.wy(15100)
            Case 24
                strTarget = StringTable.wy(14982)
            ' Values outside 1 to 24 get this default entry.
            Case Else
                strTarget = StringTable.wy(15252)
        End Select
        Return strTarget
    End Function

#End Region
End Module
